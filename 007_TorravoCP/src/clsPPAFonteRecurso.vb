' Looks up PPA funding-source records and their code mask, and ties them to the form controls it
' gets from the linked-object registry, as an IContainerObjeto implementation. The Carrega methods
' set up glfServicosDB on first use, select one source's rows up to a reference date and leave the
' cursor on the latest vigência. The read-only properties read from that current row.
' AssociaObjetosVinculados must run before ValidaMascaraVigencia, because it resolves the controls
' and applies the mask. Most interface hooks just return True.
Imports SULibrary
Imports SUControls
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class clsPPAFonteRecurso
	Implements IContainerObjeto

	''' <summary>
	''' Holds the table setup, the selected rows and the cursor shared by every Carrega method and
	''' property.
	''' </summary>
	Private glfServicosDB As clsContainerDB
	Private glfObjetosVinculados As clsObjetosVinculados
	Private glfNoLock As Boolean

#Region "auxiliares customizados"

	''' <summary>
	''' Control references stay Nothing until subAssociaObjetos resolves them from
	''' glfObjetosVinculados.
	''' </summary>
	Private glfMskCdFonteRecurso As SUMask
	Private glfMskDtVigencia As SUMask
	Private glfcmdBuscaFR As SUFocusButton
	Private glfCboSituacao As VB6ComboBox
	Private glftxtDsFonteRecurso As SUMask

#End Region


	Public Sub New()
		glfServicosDB = New clsContainerDB
		glfObjetosVinculados = New clsObjetosVinculados
		glfNoLock = False
	End Sub

	''' <summary>
	''' Recupera tamanho da mascara da fonte de recurso conforme vigência do PPA
	''' </summary>
	''' <returns>tamanho da mascara</returns>
	Public Function RetornaTamanhoMascaraFR(ByVal parDtVigencia As String) As Int16

		Dim rs As RecordSetFinanceira = New RecordSetFinanceira
		Dim ShTamanhoMascara As Int16

		' glbSQL is shared state, so it is reset before the query is built by concatenation.
		glbSQL = Nothing
		glbSQL = glbSQL & " SELECT * FROM ParametrosPPA"

		glbSQL = glbSQL & " WHERE " & "dsMascaraFR <> ''"
		' The subquery finds the latest parameter vigência on or before the date, and the outer
		' filter then needs that row's mask to be non-empty. If that latest row has an empty mask,
		' no row comes back and the function returns 0.
		glbSQL = glbSQL & "       AND dtvigencia = (SELECT MAX(dtvigencia)"
		glbSQL = glbSQL & "                         FROM ParametrosPPA"
		glbSQL = glbSQL & "                         WHERE dtVigencia <= " & funSQLAjustaData(parDtVigencia) & ")"

		rs.setSQL(glbSQL, enuBancoFinanceira.orcamento)
		rs.Exec()

		If rs.EOF = False Then
			' The mask's character count is the allowed code length, so a mask "9999" yields 4.
			ShTamanhoMascara = VB6Methods.Len6(rs("dsMascaraFR"))
		End If

		rs = Nothing

		Return ShTamanhoMascara

	End Function

	''' <summary>
	''' Verifica se as mascaras estão no tamanho da vigência do PPA
	''' </summary>
	Public Function ValidaMascaraVigencia() As Boolean
		Dim booValidaMascara As Boolean = False

		' Compares the typed code length with the mask length for the typed vigência date. Text
		' "12345" against a length-4 mask gives False, and equal or shorter text gives True.
		If VB6Methods.Len6(glfMskCdFonteRecurso.Text) > RetornaTamanhoMascaraFR(glfMskDtVigencia.Text) Then
			booValidaMascara = False
		Else
			booValidaMascara = True
		End If

		Return booValidaMascara

	End Function

	''' <summary>
	''' Carrega o registro da fonte de recurso.
	''' </summary>
	''' <param name="parCdFonteRecurso">Identificador da fonte de recurso que será localizado.</param>
	Public Function CarregaFonteVigenciaMovimento(ByVal parCdFonteRecurso As Integer) As Boolean
		CarregaFonteVigenciaMovimento = False


		Using rs As RecordSetFinanceira = New RecordSetFinanceira
			' Reads from the FonteRecurso table in the contabilidade database, not from
			' PPAFonteRecurso.
			rs.setSQL("SELECT TOP 1 * FROM FonteRecurso WHERE cdFonteRecurso = " & parCdFonteRecurso, enuBancoFinanceira.contabilidade)
			rs.Exec()
			' Rebuilds the container's field list from this recordset before loading rows, so its
			' columns match FonteRecurso. The function returns True even when no row matched.
			glfServicosDB.Data.DeleteFields()
			glfServicosDB.Data.LoadFieldsFromRecordset(rs.snapShot)
			glfServicosDB.Data.LoadFromRecordset(rs.snapShot, False)
		End Using
		CarregaFonteVigenciaMovimento = True
	End Function
	''' <summary>
	''' Uso exclusivo de tela PPA/Exercício.
	''' </summary>
	Public Function CarregaFonteAtivaVigencia(ByVal parCdFonteRecurso As Integer, ByVal parDtVigencia As String) As Boolean

		Dim where As String = ""

		CarregaFonteAtivaVigencia = False
		' An empty CamposChave means subInicializarBD has not yet run, so the table is initialised
		' against orcamento.
		If glfServicosDB.CamposChave = "" Then
			InicializarTabelas()
			subInicializarBD(enuBancoFinanceira.orcamento)
		End If
		glfServicosDB.Servico = enumContainerDBServico.enuSelect
		where = PPAFonteRecurso.cdFonteRecurso & "=" & parCdFonteRecurso
		' Only years are compared, so a vigência later in the same year as the reference date
		' still matches.
		where = where & " AND YEAR(" & PPAFonteRecurso.dtVigencia & ") <= YEAR(" & funSQLAjustaData(parDtVigencia) & ") "
		glfServicosDB.Selecionar(where, "")
		' Sorting by vigência and moving to the last row puts the cursor on the newest matching
		' vigência.
		glfServicosDB.Data.OrderBy(PPAFonteRecurso.dtVigencia)
		glfServicosDB.Data.MoveLast()

		' When the newest row has idSituacao 1, every row is removed. The properties then see
		' Count = 0 and return their defaults.
		If glfServicosDB.Data.FieldByName(PPAFonteRecurso.idSituacao).AsInteger = 1 Then
			glfServicosDB.Data.DeleteAll()
		End If
		CarregaFonteAtivaVigencia = True
	End Function
	''' <summary>
	''' Same selection as CarregaFonteAtivaVigencia, but it keeps the newest row whatever its
	''' idSituacao.
	''' </summary>
	Public Function CarregaStatusFonteRecurso(ByVal parCdFonteRecurso As Integer, ByVal parDtVigencia As String) As Boolean

		Dim where As String = ""

		CarregaStatusFonteRecurso = False
		If glfServicosDB.CamposChave = "" Then
			InicializarTabelas()
			subInicializarBD(enuBancoFinanceira.orcamento)
		End If
		glfServicosDB.Servico = enumContainerDBServico.enuSelect
		where = PPAFonteRecurso.cdFonteRecurso & "=" & parCdFonteRecurso
		where = where & " AND YEAR(" & PPAFonteRecurso.dtVigencia & ") <= YEAR(" & funSQLAjustaData(parDtVigencia) & ") "
		glfServicosDB.Selecionar(where, "")
		glfServicosDB.Data.OrderBy(PPAFonteRecurso.dtVigencia)
		glfServicosDB.Data.MoveLast()

		CarregaStatusFonteRecurso = True
	End Function

	Public Function CarregaFonteVigencia(ByVal parCdFonteRecurso As Integer, ByVal parDtVigencia As Date) As Boolean

		If glfServicosDB.CamposChave = "" Then
			InicializarTabelas()
			subInicializarBD(enuBancoFinanceira.orcamento)
		End If
		glfServicosDB.Servico = enumContainerDBServico.enuSelect

		' Compares full dates rather than years, and the ordering is handed to Selecionar instead
		' of sorting afterwards.
		Dim where As String = $"{PPAFonteRecurso.cdFonteRecurso} = {parCdFonteRecurso} AND {PPAFonteRecurso.dtVigencia} <= {parDtVigencia.ToSqlComData}"

		glfServicosDB.Selecionar(where, "dtVigencia")
		glfServicosDB.Data.MoveLast()

		CarregaFonteVigencia = True

	End Function

	''' <summary>
	''' Returns 0 when nothing is loaded, otherwise the value on the current row.
	''' </summary>
	Public ReadOnly Property idSituacao As Int16
		Get
			idSituacao = 0
			If glfServicosDB.Data.Count = 0 Then
			Else
				idSituacao = glfServicosDB.Data.FieldByName(PPAFonteRecurso.idSituacao).AsInteger
			End If

		End Get
	End Property

	Public ReadOnly Property dsFonteRecurso As String
		Get
			dsFonteRecurso = ""
			If glfServicosDB.Data.Count = 0 Then
			Else
				dsFonteRecurso = glfServicosDB.Data.FieldByName(PPAFonteRecurso.dsFonteRecurso).AsString
			End If
		End Get
	End Property

	''' <summary>
	''' With no rows the getter assigns nothing, so callers get Date's default value.
	''' </summary>
	Public ReadOnly Property dtVigencia As Date
		Get
			If glfServicosDB.Data.Count = 0 Then
			Else
				dtVigencia = glfServicosDB.Data.FieldByName(PPAFonteRecurso.dtVigencia).AsDate
			End If
		End Get
	End Property

	Private Sub subAssociaObjetos()
		glfMskCdFonteRecurso = glfObjetosVinculados.Objeto(PPAFonteRecurso.cdFonteRecurso)
		glfMskDtVigencia = glfObjetosVinculados.Objeto(PPAFonteRecurso.dtVigencia)
		' The search button is looked up by a literal name, since it has no PPAFonteRecurso field
		' constant.
		glfcmdBuscaFR = glfObjetosVinculados.Objeto("cmdBuscaFR")
		glfCboSituacao = glfObjetosVinculados.Objeto(PPAFonteRecurso.idSituacao)
		glftxtDsFonteRecurso = glfObjetosVinculados.Objeto(PPAFonteRecurso.dsFonteRecurso)
	End Sub
	Private Sub subInicializarBD(ByVal parDataBase As enuBancoFinanceira)
		glfServicosDB.Inicializar("PPAFonteRecurso", parDataBase, enumTipoEstrutura.enuEstruturaPPA)
		' The key is composite, so one source can have one row per vigência date.
		glfServicosDB.CamposChave = "cdFonteRecurso,dtVigencia"
		glfServicosDB.GeraId = False
	End Sub
	Private Sub subLimpaCamposVinculados()
		subLimpaCampo(PPAFonteRecurso.cdFonteRecurso)
		subLimpaCampo(PPAFonteRecurso.dtVigencia)
		subLimpaCampo(PPAFonteRecurso.idSituacao)
		subLimpaCampo(PPAFonteRecurso.dsFonteRecurso)
	End Sub
	''' <summary>
	''' Resets a control according to its type, and controls of any other type are left unchanged.
	''' </summary>
	Private Sub subLimpaCampo(ByVal parCampo As String)
		Dim Campo As Object
		Campo = glfObjetosVinculados.Objeto(parCampo)
		If TypeOf Campo Is SUMask Then
			CType(Campo, SUMask).Text = ""
		ElseIf TypeOf Campo Is VB6CheckBox Then
			Campo.Value = CheckBoxConstants.vbUnchecked
		ElseIf TypeOf Campo Is VB6ComboBox Then
			Campo.ListIndex = -1
		End If
	End Sub
	Private Sub subConfiguraMascaraFR()
		Dim objParametrosPL As clsParametrosPL = New clsParametrosPL
		Dim strMascara As String = ""
		Try
			' Uses the parameters in force on the first day of the movement year. The last mask
			' character is then replaced with "0", so "99.99" becomes "99.90".
			objParametrosPL.CarregaVigencia("01/01/" & Year(glbDtMovimento))
			strMascara = objParametrosPL.MascaraFonteRecursos
			If VB6Methods.Len6(strMascara) > 1 Then
				strMascara = Left(strMascara, VB6Methods.Len6(strMascara) - 1) & "0"
			End If
			glfMskCdFonteRecurso.Mask = strMascara
			' Width comes from the unmodified mask length: a 5-character mask gives 465 + 5 × 80 =
			' 865.
			CType(glfMskCdFonteRecurso, VB6UserControl).Width = 465 + VB6Methods.Len6(objParametrosPL.MascaraFonteRecursos) * 80
			objParametrosPL = Nothing
		Catch ex As Exception
			' Errors are shown in a message box and not rethrown, so the control keeps its
			' previous mask.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	End Sub
#Region "MODULO"
	Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
		Return True
	End Function
	Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
		Return True
	End Function
	Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
		Return True
	End Function
	''' <summary>
	''' Association must come first, because subConfiguraMascaraFR writes to glfMskCdFonteRecurso.
	''' </summary>
	Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
		subAssociaObjetos()
		subConfiguraMascaraFR()
	End Sub
	''' <summary>
	''' Returns True only when Selecionar succeeds, and the rows stay in glfServicosDB.Data.
	''' </summary>
	Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
		IContainerObjeto_CarregaRegistro = False
		glfServicosDB.Servico = enumContainerDBServico.enuSelect
		If glfServicosDB.Selecionar(parWhere, "") Then
			Dim intQtdeRegistro As Integer = glfServicosDB.Data.Count
			IContainerObjeto_CarregaRegistro = True
		End If
	End Function
	Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
		Return True
	End Function
	Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
		Return True
	End Function
	''' <summary>
	''' Hands the framework the same data container that the Carrega methods fill.
	''' </summary>
	Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
		Get
			Return glfServicosDB.Data
		End Get
	End Property
	Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
		Get

		End Get
	End Property
	Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
		Get
			Return glfNoLock
		End Get
		Set(ByVal Value As Boolean)
			glfNoLock = Value
		End Set
	End Property
	Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
		Return True
	End Function
	Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
		Return True
	End Function
	Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
		Return True
	End Function
	Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
		Return True
	End Function
	''' <summary>
	''' After this runs, any member that touches glfServicosDB or glfObjetosVinculados would meet
	''' Nothing.
	''' </summary>
	Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
		glfServicosDB = Nothing
		glfObjetosVinculados = Nothing
	End Sub
	''' <summary>
	''' Uses the caller's database, whereas the Carrega methods initialise themselves against
	''' orcamento.
	''' </summary>
	Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar
		subInicializarBD(parDataBase)
	End Sub
	''' <summary>
	''' Clears the bound controls, then the loaded rows. There is no Return, so the caller receives
	''' False.
	''' </summary>
	Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
		subLimpaCamposVinculados()
		glfServicosDB.Data.DeleteAll()
	End Function
	''' <summary>
	''' This is the only hook here that reports False.
	''' </summary>
	Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
		Return False
	End Function
	Private ReadOnly Property IContainerObjeto_ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
		Get
			Return glfObjetosVinculados
		End Get
	End Property
	Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
		Get
			Return glfServicosDB
		End Get
	End Property
	Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
		Return True
	End Function
	Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
		Return True
	End Function
#End Region
End Class

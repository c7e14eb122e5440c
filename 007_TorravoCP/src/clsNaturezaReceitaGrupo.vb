' Maintains one record of PPANaturezaReceitaGrupos, which places a subject group under a validity
' period, together with its child rows in PPANATUREZARECEITAGRUPOSREC. A host drives it through
' IContainerObjeto: Inicializar, then AssociaObjetosVinculados to pick up the form controls, then
' LostFocus and ClickButton events, then ValidarDados, AntesGravar and DepoisGravar around the
' save, then Finalizar. The main row lives in glfServicosDB. The child rows go through
' glfGrupoNatRecBD, which the constructor binds to clsNaturezaRecGruposRec. Leaving the validity
' date stores glfIdVigencia and enables the other fields. AntesGravar writes that id into the row,
' and DepoisGravar copies the saved key into every child row before saving them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio


Public Class clsNaturezaReceitaGrupo
	Implements IContainerObjeto
	
	
	''' <summary>
	''' Points at glfServicosDB.Data from construction on, so the Container property and the service
	''' hand out the same data.
	''' </summary>
	Private glfDados As SULibrary.clsContainer
	Private glfServicosDB As New clsContainerDB
	Private glfDataView As New SULibrary.clsGridData
	
	''' <summary>
	''' Filled by the host with the form's controls. Several methods treat Count &gt; 0 as meaning a
	''' form is attached, and only then touch or require control values.
	''' </summary>
	Private glfObjetosVinculados As New clsObjetosVinculados 
	
	'Objetos de Controle do Grupo das Contas ...
	Private glfGrupoNatRecBD As New clsObjBancoDados 
	Private glfGrupoNatRecNegocio As New clsNaturezaRecGruposRec
	
	Private glfDescricaoCodigo As SUControls.SUMask 
	Private glfGrupo As SUControls.SUMask
	Private glfDtVigencia As SUControls.SUMask 
	Private glfChkSomenteVinculados As VBLibrary.VB6CheckBox
	Private glfChkPadrao As VBLibrary.VB6CheckBox
	Private glfCodigo As VBLibrary.VB6OptionButton 
	Private glfDescricao As VBLibrary.VB6OptionButton 
	''' <summary>
	''' Set only in LostFocus_dtVigencia and written into the record in AntesGravar; it stays 0 if
	''' the validity date never lost focus.
	''' </summary>
	Private glfIdVigencia As Integer
	Private glfMskDtAlteracao As SUControls.SUMask 
	Private glfcboSituacaoNaturezaGrupo As VBLibrary.VB6ComboBox 
	
	''' <summary>
	''' Checks the alteration date against the validity date and, when a matching row already
	''' exists, loads its situation and default flag into the form.
	''' </summary>
	Private Function LostFocus_dtAlteracao() As Boolean 
		
		
		Dim lcSQL As String = ""
		
		On Error GoTo Trata_Erro
		
		LostFocus_dtAlteracao = False
		
		If Not supValidaCampo(glfMskDtAlteracao) Then
			Exit Function
		End If
		
		If Not supCampoPreenchido(glfMskDtAlteracao) Then
			Exit Function
		End If
		
		' Rejects an alteration date earlier than the validity date and clears the field so the
		' user must retype it.
		If VBLibrary.VB6Methods.CDate6(glfMskDtAlteracao.Text) < VBLibrary.VB6Methods.CDate6(glfDtVigencia.Text) Then
			supSMsgBox("Data de Alteração não pode ser menor que a data de vigência.", vbExclamation + vbOKOnly)
			glfMskDtAlteracao.Clear()
			subVoltaCampo(glfMskDtAlteracao)
			Exit Function
		End If
		
		' Only day 1 of month 1 passes: day 1 of month 2 or day 2 of month 1 is refused. Unlike
		' the check above, the typed value is kept.
		If Not ((Day(VBLibrary.VB6Methods.CDate6(glfMskDtAlteracao.Text)) = 1) And (Month(VBLibrary.VB6Methods.CDate6(glfMskDtAlteracao.Text)) = 1)) Then
			supSMsgBox("A data de alteração deverá ser obrigatoriamente o primeiro dia do ano.", vbExclamation + vbOKOnly)
			subVoltaCampo(glfMskDtAlteracao)
			Exit Function
		End If
		
		' Looks for an existing row with the same validity period, group and alteration date. The
		' group subquery uses subject type 1, the same type funBuscaDescricaoGrupo and the search
		' button use.
		lcSQL = "SELECT TOP 1 idSituacao, inPadrao FROM PPANaturezaReceitaGrupos "
		lcSQL = lcSQL & "WHERE idNaturezaReceitaVigencia = (SELECT TOP 1 idNaturezaReceitaVigencia FROM PPAnaturezareceitavigencia WHERE dtReferencia = " & funSQLAjustaData(glfDtVigencia.Text) & ") "
		lcSQL = lcSQL & " AND idGrupoAssunto = (SELECT TOP 1 idGrupoAssunto FROM PPAGrupoassunto WHERE idTipoGrupoAssunto = 1 AND cdGrupoAssunto = " & funCodigoNumericoSQL(glfGrupo.Text) & ") "
		lcSQL = lcSQL & " AND dtAlteracao = " & funSQLAjustaData(glfMskDtAlteracao.FormattedText)
		
		Dim RsLocal As New RecordSetFinanceira 
		
		RsLocal.setSQL(lcSQL, enuBancoFinanceira.Financeiro)
		
		RsLocal.Exec()
		' With no match the combo and the default checkbox keep whatever they already show.
		If Not RsLocal.EOF Then 
			sugPosicionaCombo(glfcboSituacaoNaturezaGrupo, CInt(RsLocal.Fields(PPANaturezaReceitaGrupos.idSituacao).Value))
			' Only the value "S" checks the default box; any other value unchecks it.
			If RsLocal.Fields("inPadrao").Value = "S" Then
				glfChkPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
			Else
				glfChkPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
			End If
		End If
		
		RsLocal = Nothing
		
		LostFocus_dtAlteracao = True
		
		Exit Function
		
' Shows the translated error message, then Resume runs the failing statement again.
Trata_Erro: 
		supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical + vbOKOnly)
		Resume
	End Function
	
	
	''' <summary>
	''' Runs from the constructor, so the child data object is bound to its business object on the
	''' Financeiro database before the host calls anything.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		glfDados = glfServicosDB.Data
		
		glfGrupoNatRecBD.Inicializar(glfGrupoNatRecNegocio, enuBancoFinanceira.Financeiro)
	End Sub
	
	''' <summary>
	''' Kept only so the host can read it back; nothing else in the class reads it.
	''' </summary>
	Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
		Get
			NoLock = glfNoLock
		End Get
		Set(ByVal Value As Boolean)
			glfNoLock = Value
		End Set
	End Property
	Private glfNoLock As Boolean
	
	''' <summary>
	''' Returns the same object as NatRecBD.
	''' </summary>
	Public ReadOnly Property GrupoContasBD() As clsObjBancoDados
		Get
			GrupoContasBD = glfGrupoNatRecBD
		End Get
	End Property
	
	Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
		IContainerObjeto_ValidarDadosObrigatorio = True
	End Function
	
	Private ReadOnly Property IContainerObjeto_DataView() As SULibrary.clsGridData Implements IContainerObjeto.DataView
		Get
			
		End Get
	End Property
	
	Private ReadOnly Property IContainerObjeto_Container() As SULibrary.clsContainer Implements IContainerObjeto.Container
		Get
			IContainerObjeto_Container = glfDados
		End Get
	End Property
	
	''' <summary>
	''' Runs after the main row is saved. If there are no child rows it inserts one, then stamps the
	''' saved key on every row before saving them. For example, with three child rows and key 57,
	''' all three get 57.
	''' </summary>
	Private Function IContainerObjeto_DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
		
		If glfGrupoNatRecBD.Dados.Count = 0 Then
			glfGrupoNatRecBD.Dados.Insert()
		End If
		
		' Rewinds first, because the cursor may have been left at any position by earlier code.
		glfGrupoNatRecBD.Dados.MoveFirst()
		
		Do While Not glfGrupoNatRecBD.Dados.EOF
			
			glfGrupoNatRecBD.Dados.FieldByName("idNaturezaReceitaGrupos").AsInteger = glfServicosDB.Data.FieldByName("idNaturezaReceitaGrupos").AsInteger
			
			glfGrupoNatRecBD.Dados.MoveNext()
			
		Loop 
		
		IContainerObjeto_DepoisGravar = glfGrupoNatRecBD.Grava(True, parMensagemErro)
		
	End Function
	
	Private ReadOnly Property IContainerObjeto_ServicoDB() As clsContainerDB Implements IContainerObjeto.ServicoDB
		Get
			IContainerObjeto_ServicoDB = glfServicosDB
		End Get
	End Property
	
	
	Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
		Get
			ObjetosVinculados = glfObjetosVinculados
		End Get
	End Property
	
	''' <summary>
	''' Sets the table, the numeric key field and id generation. DepoisGravar later reads that key
	''' back from the same data.
	''' </summary>
	Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As enuBancoFinanceira) Implements IContainerObjeto.Inicializar
		glfServicosDB.Inicializar("PPANaturezaReceitaGrupos", parDataBase, SULibrary.TipoParametro.Numerico)
		glfServicosDB.CamposChave = "idNaturezaReceitaGrupos"
		glfServicosDB.GeraId = True
		
	End Sub
	
	Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
		IContainerObjeto_ValidarDadosExclusao = True
	End Function
	
	
	Public ReadOnly Property NatRecBD() As clsObjBancoDados
		Get
			NatRecBD = glfGrupoNatRecBD
		End Get
	End Property
	
	Public ReadOnly Property NatRec() As clsNaturezaRecGruposRec
		Get
			NatRec = glfGrupoNatRecNegocio
		End Get
	End Property
	
	''' <summary>
	''' With a form attached, the save is refused unless the validity date is filled. Without one it
	''' always passes.
	''' </summary>
	Private Function IContainerObjeto_ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
		Dim lcValidaDados As Boolean = False 
		
		If (glfObjetosVinculados.Count > 0) Then
			If supCampoPreenchido(glfDtVigencia) Then
				lcValidaDados = True
			End If
		Else
			lcValidaDados = True
		End If
		
		IContainerObjeto_ValidarDados = lcValidaDados
	End Function
	
	''' <summary>
	''' Removes the child rows stored under the current key, so DepoisGravar rewrites the full set
	''' and no stale rows remain. It then fills the validity id, plus the alteration date and
	''' situation when controls are linked. Only the first data row is written.
	''' </summary>
	Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
		
		IContainerObjeto_AntesGravar = False
		
		Call funExcluiRegistros("idNaturezaReceitaGrupos = " & glfServicosDB.Data.FieldByName("idNaturezaReceitaGrupos").AsInteger, "PPANATUREZARECEITAGRUPOSREC")
		
		glfServicosDB.Data.MoveFirst()
		
		glfServicosDB.Data.FieldByName(PPANaturezaReceitaGrupos.idNaturezaReceitaVigencia).AsInteger = glfIdVigencia
		If glfObjetosVinculados.Count > 0 Then
			glfServicosDB.Data.FieldByName(PPANaturezaReceitaGrupos.dtAlteracao).AsString = glfMskDtAlteracao.FormattedText
			glfServicosDB.Data.FieldByName(PPANaturezaReceitaGrupos.idSituacao).AsString = CStr(fugRetornaValorCombo(glfcboSituacaoNaturezaGrupo))
		End If
		glfServicosDB.Data.MoveNext()
		
	End Function
	
	''' <summary>
	''' Ignores parWhere and only reports whether the service data holds any row.
	''' </summary>
	Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
		IContainerObjeto_CarregaRegistro = glfServicosDB.Data.Count > 0
	End Function
	
	''' <summary>
	''' Puts the form back to its starting state: search by code, dates cleared, combo on its first
	''' item. After subHabilitaCampos(False), the validity date is the only one of these inputs left
	''' enabled, so it must be filled first.
	''' </summary>
	Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
		If (glfObjetosVinculados.Count > 0) Then
			glfChkSomenteVinculados.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
			glfChkPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
			glfDescricao.Value = False
			glfCodigo.Value = True
			glfDescricaoCodigo.Clear()
			glfDescricaoCodigo.Enabled = False
			glfGrupo.Clear()
			glfDtVigencia.Enabled = True
			glfDtVigencia.Clear()
			glfcboSituacaoNaturezaGrupo.ListIndex = 0
			glfcboSituacaoNaturezaGrupo.Enabled = False
			glfMskDtAlteracao.Clear()
			glfMskDtAlteracao.Enabled = False
			
			Call subHabilitaCampos(False)
		End If
		
		IContainerObjeto_Limpa = True
	End Function
	
	''' <summary>
	''' Deletes from PPANATUREZARECEITAGRUPOS using the caller's where clause as given.
	''' </summary>
	Private Function IContainerObjeto_Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
		IContainerObjeto_Exclui = funExcluiRegistros(parWhere, "PPANATUREZARECEITAGRUPOS")
	End Function
	
	Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
		IContainerObjeto_AntesExcluir = True
	End Function
	
	Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
		IContainerObjeto_DepoisExcluir = True
	End Function
	
	Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta
		
	End Function
	
	''' <summary>
	''' Sends each field to its own handler. Fields not listed return True, so focus leaves them
	''' freely.
	''' </summary>
	Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
		
		Dim lcValidaFoco As Boolean = True
		
		Select Case parCampo
			Case PPANaturezaReceitaVigencia.DtReferencia
				lcValidaFoco = LostFocus_dtVigencia()
			Case PPANaturezaReceitaGrupos.idGrupoAssunto
				lcValidaFoco = LostFocus_cdGrupoAssunto()
			Case PPANaturezaReceitaGrupos.dtAlteracao
				lcValidaFoco = LostFocus_dtAlteracao()
			Case PPANaturezaReceitaGrupos.idSituacao
				lcValidaFoco = LostFocus_idSituacao()
		End Select
		
		IContainerObjeto_LostFocus = lcValidaFoco
	End Function
	
	''' <summary>
	''' The situation must be a valid and filled combo choice.
	''' </summary>
	Private Function LostFocus_idSituacao() As Boolean 
		
		LostFocus_idSituacao = False
		
		If Not supValidaCampo(glfcboSituacaoNaturezaGrupo) Then
			Exit Function
		End If
		
		If Not supCampoPreenchido(glfcboSituacaoNaturezaGrupo) Then
			Exit Function
		End If
		
		LostFocus_idSituacao = True
	End Function
	
	''' <summary>
	''' Turns the typed validity date into its period id for AntesGravar and unlocks the dependent
	''' fields. It always returns True.
	''' </summary>
	Private Function LostFocus_dtVigencia() As Boolean 
		glfIdVigencia = fugBuscaVigenciaNaturezaReceita(VBLibrary.VB6Methods.CDate6(glfDtVigencia.Text))
		
		Call subHabilitaCampos(True)
		
		LostFocus_dtVigencia = True
	End Function
	
	''' <summary>
	''' Resolves the typed group code (type 1). When found, it shows the description, locks the code
	''' field and stores idGrupoAssunto in the main record. Otherwise it warns and sends focus back
	''' to the code field.
	''' </summary>
	Private Function LostFocus_cdGrupoAssunto() As Boolean 
		
		Dim lcdsGrupoLocal As String 
		Dim lcidGrupoAssunto As Integer 
		
		lcdsGrupoLocal = funBuscaDescricaoGrupo("1", glfGrupo.Text, lcidGrupoAssunto)
		
		LostFocus_cdGrupoAssunto = False
		
		If Not supValidaCampo(glfGrupo) Then
			Exit Function
		End If
		
		If Not supCampoPreenchido(glfGrupo) Then
			Exit Function
		End If
		
		If lcdsGrupoLocal <> "" Then
			glfGrupo.Description = lcdsGrupoLocal
			glfGrupo.Enabled = False
			glfServicosDB.Data.FieldByName("idGrupoAssunto").AsInteger = lcidGrupoAssunto
		Else
			glfGrupo.Description = ""
			supSMsgBox("Grupo não cadastrado.", vbExclamation + vbOKOnly)
			supVoltaCampo(glfGrupo)
			
			LostFocus_cdGrupoAssunto = False
			Exit Function
		End If
		
		LostFocus_cdGrupoAssunto = True
	End Function
	
	
	''' <summary>
	''' Returns the group description and passes its id back through paridGrupo. With no match it
	''' returns Nothing, which compares equal to "", and paridGrupo keeps its prior value.
	''' </summary>
	Private Function funBuscaDescricaoGrupo(ByVal parTipoGrupoAssunto As String, ByVal parcdtipoGrupo As String, ByRef paridGrupo As Integer) As String 
		
		'-------------------------------------------------------------------
		' Rotina de pesquisa e carregamento do GRUPO ASSUNTO
		'-------------------------------------------------------------------
		
		Dim lcSQL As String 
		Dim lcclsContainerLocal As New SULibrary.clsContainer
		
		lcSQL = "SELECT idGrupoAssunto,dsGrupoAssunto "
		
		lcSQL = lcSQL & " FROM PPAGrupoAssunto "
		lcSQL = lcSQL & " WHERE idTipoGrupoAssunto = " & funCodigoNumericoSQL(parTipoGrupoAssunto) & " AND cdGrupoAssunto = " & funCodigoNumericoSQL(parcdtipoGrupo)
		
		Call CarregaSQL_PA(lcSQL, lcclsContainerLocal, False)
		
		If Not lcclsContainerLocal.EOF Then
			funBuscaDescricaoGrupo = lcclsContainerLocal.FieldByName("dsGrupoAssunto").AsString
			paridGrupo = lcclsContainerLocal.FieldByName("idGrupoAssunto").AsInteger
		End If
		
	End Function
	
	''' <summary>
	''' Turns text into a numeric SQL literal using invariant culture. For example, " 12 " gives
	''' "12", "1,000" gives "1000", and "abc" gives NULL. Under standard SQL semantics an = NULL
	''' comparison matches no row, so non-numeric input finds nothing.
	''' </summary>
	Private Function funCodigoNumericoSQL(ByVal parTexto As String) As String
		Dim lcValor As Decimal
		If Decimal.TryParse(Trim(parTexto), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, lcValor) Then
			Return lcValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
		End If
		Return "NULL"
	End Function
	
	''' <summary>
	''' Releases the service and the control map; UI methods need both, so none of them can run
	''' afterwards.
	''' </summary>
	Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
		glfServicosDB = Nothing
		glfObjetosVinculados = Nothing
	End Sub
	
	''' <summary>
	''' Fetches each control from the host's map by its field-name key and casts it to its control
	''' type. This must run before any method that reads or enables controls, because those fields
	''' stay Nothing until then.
	''' </summary>
	Private Sub subAssociaObjetos()
		
		glfDtVigencia = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaVigencia.DtReferencia)), SUControls.SUMask)
		glfDescricaoCodigo = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.descricaoCodigo)), SUControls.SUMask)
		
		glfGrupo = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.cdNaturezaReceitaGrupo)), SUControls.SUMask)
		glfChkSomenteVinculados = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.chkSomenteVinculados)), VBLibrary.VB6CheckBox)
		glfChkPadrao = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.chkPadrao)), VBLibrary.VB6CheckBox)
		glfCodigo = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.optCodigo)), VBLibrary.VB6OptionButton)
		glfDescricao = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.optDescricao)), VBLibrary.VB6OptionButton)
		
		glfMskDtAlteracao = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.dtAlteracao)), SUControls.SUMask)
		glfcboSituacaoNaturezaGrupo = CType((glfObjetosVinculados.Objeto(PPANaturezaReceitaGrupos.idSituacao)), VBLibrary.VB6ComboBox)
		
	End Sub
	
	Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
		subAssociaObjetos()
	End Sub
	
	''' <summary>
	''' Opens the type 1 group search, then loads that group as of day 1 of month 1 of the year of
	''' glbDtMovimento.
	''' </summary>
	Private Function ClickButton_BtnConsultaTpGrupo() As Boolean 
		
		Dim lccodTipoGrupo As Object 
		Dim lcclsContainerLocal As New SULibrary.clsContainer
		
		lccodTipoGrupo = fugConsultaTipoGrupo("1")
		
		ClickButton_BtnConsultaTpGrupo = False
		
		' The lookup runs before the zero check, so it also runs when the search returns 0. Val
		' turns any non-numeric result into 0.
		lcclsContainerLocal = fugConsultaTipoGrupoAssunto(CShort((Val(lccodTipoGrupo))), "1", VBLibrary.VB6Methods.CDate6("01/01/" & Year(glbDtMovimento)))
		
		' A result of 0 clears the description and sends focus back to the code field. Both
		' branches still return True.
		If lccodTipoGrupo = 0 Then
			glfGrupo.Description = ""
			subVoltaCampo(glfGrupo)
		Else
			glfGrupo.Text = lccodTipoGrupo
			If Not lcclsContainerLocal.EOF Then
				glfGrupo.Description = lcclsContainerLocal.FieldByName("dsGrupoAssunto").AsString
				' Writes the group id into the main record, as LostFocus_cdGrupoAssunto does, so
				' either entry path feeds the save.
				glfServicosDB.Data.FieldByName("idGrupoAssunto").AsInteger = lcclsContainerLocal.FieldByName("idGrupoAssunto").AsInteger
			End If
			glfGrupo.Enabled = False
			' Locks the code and moves focus to the alteration date, the next field to fill.
			Call subVoltaCampo(glfMskDtAlteracao)
		End If
		
		lcclsContainerLocal = Nothing
		
		ClickButton_BtnConsultaTpGrupo = True
		
	End Function
	
	''' <summary>
	''' Only the group field has a button; any other field returns True.
	''' </summary>
	Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton
		
		Dim lcValidaLocal As Boolean = True
		
		Select Case parCampo
			Case PPANaturezaReceitaGrupos.idGrupoAssunto
				lcValidaLocal = ClickButton_BtnConsultaTpGrupo()
		End Select
		
		IContainerObjeto_ClickButton = lcValidaLocal
		
	End Function
	
	''' <summary>
	''' Toggles every input except the validity date, which Limpa keeps enabled so the user enters
	''' it first.
	''' </summary>
	Private Sub subHabilitaCampos(ByVal parHabilita As Boolean)
		
		glfGrupo.Enabled = parHabilita
		glfChkSomenteVinculados.Enabled = parHabilita
		glfDescricao.Enabled = parHabilita
		glfDescricaoCodigo.Enabled = parHabilita
		glfCodigo.Enabled = parHabilita
		
		glfMskDtAlteracao.Enabled = parHabilita
		glfcboSituacaoNaturezaGrupo.Enabled = parHabilita
	End Sub
	
	Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento
		
	End Function
	
	''' <summary>
	''' Calls the setup routine so the child data binding exists as soon as the object is created.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
End Class

' Maintains one account-plan group record (table PPAPlanoContaGrupos) behind a form, and owns both
' the child business object for the group's accounts and the database helper that saves that
' child. The form controls are fetched by key in subAssociaObjetos, so that step must run before
' Limpa, the focus handlers or saving. Entry moves from the vigência date to the subject-group
' code (typed or picked) and then to the change date, and each step enables the next controls or
' loads flags. On save, AntesGravar deletes the group's stored account rows and copies control
' state into the record. DepoisGravar then stamps the group key on every child row and saves those
' rows.
Imports SULibrary

Public Class clsPlanoContaGrupo
	Implements IContainerObjeto

	''' <summary>
	''' Alias of glfServicosDB.Data, set in the constructor, so the Container property exposes the
	''' same rows that the save path writes.
	''' </summary>
	Private glfDados As SULibrary.clsContainer
	Private glfServicosDB As New clsContainerDB
	Private glfDataView As New SULibrary.clsGridData
	Private glfObjetosVinculados As New clsObjetosVinculados
	''' <summary>
	''' Saves the child account rows; the constructor initializes it with glfGrupoContasNegocio as
	''' its business object.
	''' </summary>
	Private glfGrupoContasBD As New clsObjBancoDados
	Private glfGrupoContasNegocio As New clsPlanoContaGrupoConta
	Private glfDescricaoCodigo As SUControls.SUMask
	Private glfGrupo As SUControls.SUMask
	Private glfDtVigencia As SUControls.SUMask
	Private glfChkSomenteVinculados As VBLibrary.VB6CheckBox
	Private glfChkTodasAnaliticas As VBLibrary.VB6CheckBox
	Private glfChkTodasaSinteticas As VBLibrary.VB6CheckBox
	Private glfChkPadrao As VBLibrary.VB6CheckBox
	Private glfChkReplicarFilhas As VBLibrary.VB6CheckBox
	Private glfCodigo As VBLibrary.VB6OptionButton

	Private glfDescricao As VBLibrary.VB6OptionButton

	''' <summary>
	''' Vigência id resolved from the date in LostFocus_dtVigencia; it is written into the record
	''' only in AntesGravar.
	''' </summary>
	Private glfIdVigencia As Integer

	Private glfcboIdSituacao As VBLibrary.VB6ComboBox
	Private glflblIdSituacao As VBLibrary.VB6Label
	Private glfMskDtAlteracao As SUControls.SUMask
	Private glfCmdBuscaVigencias As SUControls.SUFocusButton

	''' <summary>
	''' Subject-group id found by code lookup; both the typed-code path and the picker path set it,
	''' and AntesGravar copies it to the record.
	''' </summary>
	Private glfIdGrupoAssunto As Integer

	Private glfNoLock As Boolean

	Private Function IContainerObjeto_ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.ValidarDadosObrigatorio
		Return True
	End Function

	Private ReadOnly Property IContainerObjeto_DataView As SULibrary.clsGridData Implements IContainerObjeto.DataView
		Get
		End Get
	End Property

	Private ReadOnly Property IContainerObjeto_Container As SULibrary.clsContainer Implements IContainerObjeto.Container
		Get
			Return glfDados
		End Get
	End Property

	Public ReadOnly Property GrupoContasBD() As clsObjBancoDados
		Get
			Return glfGrupoContasBD
		End Get
	End Property

	Public ReadOnly Property GrupoContas() As clsPlanoContaGrupoConta
		Get
			Return glfGrupoContasNegocio
		End Get
	End Property

	Private ReadOnly Property IContainerObjeto_ServicoDB As clsContainerDB Implements IContainerObjeto.ServicoDB
		Get
			Return glfServicosDB
		End Get
	End Property

	Public ReadOnly Property ObjetosVinculados() As clsObjetosVinculados Implements IContainerObjeto.ObjetosVinculados
		Get
			Return glfObjetosVinculados
		End Get
	End Property

	Public Property NoLock() As Boolean Implements IContainerObjeto.NoLock
		Get
			Return glfNoLock
		End Get
		Set
			glfNoLock = value
		End Set
	End Property

	''' <summary>
	''' Binds the services to PPAPlanoContaGrupos with idPlanoContaGrupos as the key, and GeraId
	''' asks the service layer to generate that key; DepoisGravar later copies it to the child rows.
	''' </summary>
	Private Sub IContainerObjeto_Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira) Implements IContainerObjeto.Inicializar
		glfServicosDB.Inicializar("PPAPlanoContaGrupos", parDataBase)
		glfServicosDB.CamposChave = "idPlanoContaGrupos"
		glfServicosDB.GeraId = True
	End Sub

	Private Function IContainerObjeto_ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.ValidarDadosExclusao
		Return True
	End Function

	''' <summary>
	''' Every failure path returns False, but only the second branch fills parMsgRetorno.
	''' </summary>
	Private Function IContainerObjeto_ValidarDados(parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean Implements IContainerObjeto.ValidarDados
		Dim funValidarDados As Boolean

		funValidarDados = False

		' When linked controls are present, only the vigência date is required, and an empty one
		' fails without a message; without linked controls, the ids already in the record are
		' checked instead.
		If glfObjetosVinculados.Count > 0 Then
			If Not supCampoPreenchido(glfDtVigencia) Then
				Exit Function
			End If
		Else
			If glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaVigencia.IdplanoContaVigencia).AsInteger = 0 Then
				parMsgRetorno = "Preencha o campo de vigência do grupo de assunto."
				Exit Function
			ElseIf glfServicosDB.Data.FieldByName(modTabelas.PPAGrupoAssunto.idGrupoAssunto).AsInteger = 0 Then
				parMsgRetorno = "Preencha o campo Grupo Assunto."
				Exit Function
			Else
				' Passing validation here also deletes the group's stored account rows, so this
				' has a side effect even if saving stops later.
				funExcluiRegistros("idPlanoContaGrupos = " & glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger, modTabelas.PPAPlanoContaGruposContas.Table)
			End If
		End If
		funValidarDados = True

		Return funValidarDados
	End Function

	Private Function IContainerObjeto_AntesGravar() As Boolean Implements IContainerObjeto.AntesGravar
		Dim funAntesGravar As Boolean

		funAntesGravar = False

		' The result reports only this delete; the field copies below run whatever it returns, and
		' DepoisGravar re-creates the deleted rows from the child object.
		funAntesGravar = funExcluiRegistros("idPlanoContaGrupos = " & glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger, modTabelas.PPAPlanoContaGruposContas.Table)

		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaVigencia.IdplanoContaVigencia).AsInteger = glfIdVigencia
		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idGrupoAssunto).AsInteger = glfIdGrupoAssunto
		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.dtAlteracao).AsString = glfMskDtAlteracao.Text
		' The combo's list position is stored as the situation id, so entry 0 saves 0 and
		' reordering the combo list changes the stored ids.
		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaSituacao.idSituacao).AsInteger = glfcboIdSituacao.ListIndex
		' Checkbox value 1 (checked) becomes "S" and anything else becomes "N";
		' LostFocus_dtAlteracao reads these flags back the same way.
		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.todasAnaliticas).AsString = IIf(glfChkTodasAnaliticas.Value = 1, "S", "N")
		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.todasSinteticas).AsString = IIf(glfChkTodasaSinteticas.Value = 1, "S", "N")
		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.inPadrao).AsString = IIf(glfChkPadrao.Value = 1, "S", "N")
		glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.replicarFilhas).AsString = IIf(glfChkReplicarFilhas.Value = 1, "S", "N")

		Return funAntesGravar

	End Function

	Private Function IContainerObjeto_DepoisGravar(parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean Implements IContainerObjeto.DepoisGravar
		' If no child rows are loaded, one blank row is inserted so the loop below has a row to
		' stamp.
		If glfGrupoContasBD.Dados.Count = 0 Then
			glfGrupoContasBD.Dados.Insert
		End If

		glfGrupoContasBD.Dados.MoveFirst
		' Every child row receives the parent's key as it stands in the record container at this
		' point.
		Do Until glfGrupoContasBD.Dados.EOF
			glfGrupoContasBD.Dados.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger = glfServicosDB.Data.FieldByName(modTabelas.PPAPlanoContaGrupos.idPlanoContaGrupos).AsInteger
			glfGrupoContasBD.Dados.MoveNext
		Loop
		glfGrupoContasBD.Dados.MoveFirst

		' The result of saving the child rows through glfGrupoContasBD becomes this method's
		' result, and parMensagemErro is passed through.
		Return glfGrupoContasBD.Grava(parValidarDados, parMensagemErro)

	End Function

	Private Function IContainerObjeto_CarregaRegistro(ByRef parWhere As String) As Boolean Implements IContainerObjeto.CarregaRegistro
		' Reports success only when the record container already holds a row; parWhere is not
		' used.
		Return glfServicosDB.Data.Count > 0
	End Function

	''' <summary>
	''' Resets the form to its entry state, leaving only the vigência date enabled, so the user must
	''' start there.
	''' </summary>
	Private Function IContainerObjeto_Limpa() As Boolean Implements IContainerObjeto.Limpa
		glfChkSomenteVinculados.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		glfChkTodasAnaliticas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		glfChkTodasaSinteticas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		glfChkPadrao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		' Replicar filhas defaults to checked, matching LostFocus_dtAlteracao, which also treats a
		' blank stored flag as checked.
		glfChkReplicarFilhas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked

		glfDescricao.Value = False
		glfCodigo.Value = True
		glfDescricaoCodigo.Clear
		glfDescricaoCodigo.Enabled = False

		glfGrupo.Clear
		glfDtVigencia.Enabled = True
		glfMskDtAlteracao.Clear
		glfcboIdSituacao.ListIndex = 0

		glfDtVigencia.Clear
		' Disables the group code, the filter checkbox and the search-mode controls until
		' LostFocus_dtVigencia enables them again.
		subHabilitaCampos(False)
		glfcboIdSituacao.Enabled = False
		glflblIdSituacao.Enabled = False
		glfMskDtAlteracao.Enabled = False
		glfCmdBuscaVigencias.Enabled = False

		' Empties the record rows, so the next code entry inserts a fresh one.
		glfServicosDB.Data.DeleteAll()

		Return True
	End Function

	Private Function IContainerObjeto_Exclui(parWhere As String, ByRef parMensagemRetorno As String) As Boolean Implements IContainerObjeto.Exclui
		' Deletes the group rows matching parWhere; the child account rows are not removed here.
		Return funExcluiRegistros(parWhere, "PPAPlanoContaGRUPOS")
	End Function

	Private Function IContainerObjeto_AntesExcluir() As Boolean Implements IContainerObjeto.AntesExcluir
		Return True
	End Function

	Private Function IContainerObjeto_DepoisExcluir() As Boolean Implements IContainerObjeto.DepoisExcluir
		Return True
	End Function

	Private Function IContainerObjeto_Consulta(ByRef parWhere As String) As Boolean Implements IContainerObjeto.Consulta

	End Function

	''' <summary>
	''' Dispatches by field key; any other field returns True so focus can leave it.
	''' </summary>
	Private Function IContainerObjeto_LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus
		Dim funLostFocus As Boolean

		funLostFocus = True

		If parCampo = modTabelas.PPAPlanoContaVigencia.DtReferencia Then
			funLostFocus = LostFocus_dtVigencia
		ElseIf parCampo = modTabelas.PPAPlanoContaGrupos.idGrupoAssunto Then
			funLostFocus = LostFocus_cdGrupoAssunto
		ElseIf parCampo = modTabelas.PPAPlanoContaGrupos.dtAlteracao Then
			funLostFocus = LostFocus_dtAlteracao
		End If

		Return funLostFocus
	End Function

	''' <summary>
	''' Loads the four flag checkboxes from the group's stored settings at the entered change date.
	''' It returns False and leaves the boxes unchanged when the date is invalid or empty.
	''' </summary>
	Private Function LostFocus_dtAlteracao() As Boolean

		Dim dtrConsultaTpGrupo As New clsContainer
		Dim funLostFocus_dtAlteracao As Boolean

		funLostFocus_dtAlteracao = False

		If supValidaCampo(glfMskDtAlteracao) Then

			If supCampoPreenchido(glfMskDtAlteracao) Then

				' Uses the group code as typed and the fixed subject type TipoAssunto3; CDate on
				' the text relies on supValidaCampo having accepted the date.
				dtrConsultaTpGrupo = fugConsultaTipoGrupoAssunto(glfGrupo.Text, clsLCPAConstantes.TipoAssunto3, CDate(glfMskDtAlteracao.Text))

				glfChkTodasAnaliticas.Value = IIf(dtrConsultaTpGrupo.FieldByName(modTabelas.PPAPlanoContaGrupos.todasAnaliticas).AsString = "S", VBLibrary.VBRUN.CheckBoxConstants.vbChecked, VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked)
				glfChkTodasaSinteticas.Value = IIf(dtrConsultaTpGrupo.FieldByName(modTabelas.PPAPlanoContaGrupos.todasSinteticas).AsString = "S", VBLibrary.VBRUN.CheckBoxConstants.vbChecked, VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked)
				glfChkPadrao.Value = IIf(dtrConsultaTpGrupo.FieldByName(modTabelas.PPAPlanoContaGrupos.inPadrao).AsString = "S", VBLibrary.VBRUN.CheckBoxConstants.vbChecked, VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked)
				' An empty stored flag counts as checked: "" or "S" gives checked, and "N" gives
				' unchecked.
				glfChkReplicarFilhas.Value = IIf((dtrConsultaTpGrupo.FieldByName(modTabelas.PPAPlanoContaGrupos.replicarFilhas).AsString = "S") Or (dtrConsultaTpGrupo.FieldByName(modTabelas.PPAPlanoContaGrupos.replicarFilhas).AsString = ""), VBLibrary.VBRUN.CheckBoxConstants.vbChecked, VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked)

				funLostFocus_dtAlteracao = True

			End If

		End If

		Return funLostFocus_dtAlteracao

	End Function

	''' <summary>
	''' Always returns True, even when no vigência matches; the id found is kept for AntesGravar,
	''' and the group controls are enabled.
	''' </summary>
	Private Function LostFocus_dtVigencia() As Boolean

		Dim funLostFocus_dtVigencia As Boolean

		funLostFocus_dtVigencia = False

		glfIdVigencia = fugBuscaVigenciaPlanoConta(VBLibrary.VB6Methods.CDate6(glfDtVigencia.Text))

		subHabilitaCampos(True)

		funLostFocus_dtVigencia = True

		Return funLostFocus_dtVigencia

	End Function

	''' <summary>
	''' Looks up a subject group by type and code, returns its description and sets paridGrupo to
	''' its id. With no match, the result is the String default and paridGrupo keeps its prior
	''' value; callers compare the result with "" to detect this.
	''' </summary>
	Private Function funBuscaDescricaoGrupo(parTipoGrupoAssunto As String, parcdtipoGrupo As String, ByRef paridGrupo As Integer) As String

		Dim strComando As String
		Dim dtrTipoGrupoAssunto As New SULibrary.clsContainer

		strComando = "SELECT idGrupoAssunto,dsGrupoAssunto "
		strComando = strComando & " FROM PPAGrupoAssunto "
		' The code is reduced to a number before it is joined into the SQL: Val("12A") is 12 and
		' Val("abc") is 0.
		strComando = strComando & " WHERE idTipoGrupoAssunto = " & parTipoGrupoAssunto & " AND " & _
					"cdGrupoAssunto = " & CLng(Val(parcdtipoGrupo))

		CarregaSQL_PA(strComando, dtrTipoGrupoAssunto)

		If Not dtrTipoGrupoAssunto.EOF Then
			funBuscaDescricaoGrupo = dtrTipoGrupoAssunto.FieldByName("dsGrupoAssunto").AsString
			paridGrupo = dtrTipoGrupoAssunto.FieldByName("idGrupoAssunto").AsInteger
		End If
	End Function

	''' <summary>
	''' Validates the typed group code when the field loses focus; returns False when the code is
	''' invalid, empty or unknown.
	''' </summary>
	Private Function LostFocus_cdGrupoAssunto() As Boolean

		Dim strDescricaoGrupo As String
		Dim intIdGrupoAssunto As Integer
		Dim funLostFocus_cdGrupoAssunto As Boolean

		strDescricaoGrupo = ""
		funLostFocus_cdGrupoAssunto = False

		If supValidaCampo(glfGrupo) Then

			If supCampoPreenchido(glfGrupo) Then

				strDescricaoGrupo = funBuscaDescricaoGrupo(clsLCPAConstantes.TipoAssunto3, glfGrupo.Text, intIdGrupoAssunto)

				' A found group locks the code field, so the code cannot change after its id is
				' stored.
				If strDescricaoGrupo <> "" Then
					glfGrupo.Description = strDescricaoGrupo
					glfGrupo.Enabled = False
					' FieldByName needs a current row, so one is inserted when the record is still
					' empty after Limpa.
					If glfServicosDB.Data.Count = 0 Then glfServicosDB.Data.Insert

					glfIdGrupoAssunto = intIdGrupoAssunto
					glfServicosDB.Data.FieldByName(modTabelas.PPAGrupoAssunto.idGrupoAssunto).AsInteger = glfIdGrupoAssunto
				Else
					glfGrupo.Description = ""
					supSMsgBox("Grupo não cadastrado.", vbExclamation)
					' An unknown code returns focus to the field and leaves glfIdGrupoAssunto
					' unchanged.
					supVoltaCampo(glfGrupo)
					Exit Function
				End If

				funLostFocus_cdGrupoAssunto = True
			End If

		End If

		Return funLostFocus_cdGrupoAssunto

	End Function

	''' <summary>
	''' Releases the services and linked objects; any later call that touches them would fail, so
	''' this must be the last call.
	''' </summary>
	Private Sub IContainerObjeto_Finalizar() Implements IContainerObjeto.Finalizar
		glfServicosDB = Nothing
		glfObjetosVinculados = Nothing
	End Sub

	''' <summary>
	''' The keys here must match those the form registered, because Limpa, the focus handlers and
	''' AntesGravar use these fields directly.
	''' </summary>
	Private Sub subAssociaObjetos()

		glfDtVigencia = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaVigencia.DtReferencia)
		glfDescricaoCodigo = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.descricaoCodigo)
		glfGrupo = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.cdPlanoContaGrupos)
		glfChkSomenteVinculados = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.chkSomenteVinculados)
		glfChkTodasAnaliticas = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.chkTodasAnaliticas)
		glfChkTodasaSinteticas = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.chkTodasSinteticas)
		glfChkPadrao = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.chkPadrao)
		glfChkReplicarFilhas = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.chkReplicarFilhas)
		glfCodigo = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.optCodigo)
		glfDescricao = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.optDescricao)
		glfcboIdSituacao = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.idSituacao)
		glflblIdSituacao = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.lblSituacao)
		glfMskDtAlteracao = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.dtAlteracao)
		glfCmdBuscaVigencias = glfObjetosVinculados.Objeto(modTabelas.PPAPlanoContaGrupos.cmdBuscaVigencias)

	End Sub

	Private Sub IContainerObjeto_AssociaObjetosVinculados() Implements IContainerObjeto.AssociaObjetosVinculados
		subAssociaObjetos()
	End Sub

	''' <summary>
	''' Opens the group picker; a returned code of 0 means nothing was chosen, so the description is
	''' cleared and focus goes back to the code field.
	''' </summary>
	Private Function ClickButton_BtnConsultaTpGrupo() As Boolean

		Dim strTipoGrupoAssunto As String = clsLCPAConstantes.TipoAssunto3
		Dim intPos As Integer
		Dim intIdGrupoAssunto As Integer
		Dim strDescricaoGrupo As String = ""
		Dim funClickButton_BtnConsultaTpGrupo As Boolean

		funClickButton_BtnConsultaTpGrupo = False

		intPos = fugConsultaTipoGrupo(strTipoGrupoAssunto)

		If intPos = 0 Then
			glfGrupo.Description = ""
			subVoltaCampo(glfGrupo)
		Else
			' The picked code is written to the field and looked up again to obtain its
			' description and id.
			glfGrupo.Text = CStr(intPos)

			strDescricaoGrupo = funBuscaDescricaoGrupo(clsLCPAConstantes.TipoAssunto3, glfGrupo.Text, intIdGrupoAssunto)

			glfGrupo.Description = strDescricaoGrupo

			glfIdGrupoAssunto = intIdGrupoAssunto
			glfServicosDB.Data.FieldByName(modTabelas.PPAGrupoAssunto.idGrupoAssunto).AsInteger = glfIdGrupoAssunto
			glfGrupo.Enabled = False

			' Unlike the typed-code path, picking also enables the change date and the vigência
			' search, then moves focus to the change date.
			glfMskDtAlteracao.Enabled = True
			glfCmdBuscaVigencias.Enabled = True
			subVoltaCampo(glfMskDtAlteracao)

			funClickButton_BtnConsultaTpGrupo = True

		End If

		Return funClickButton_BtnConsultaTpGrupo

	End Function


	Private Function IContainerObjeto_ClickButton(ByRef parCampo As String) As Boolean Implements IContainerObjeto.ClickButton

		Dim funClickButton As Boolean

		funClickButton = True

		' Only the subject-group button has an action; other buttons report True.
		If parCampo = modTabelas.PPAPlanoContaGrupos.idGrupoAssunto Then
			funClickButton = ClickButton_BtnConsultaTpGrupo()
		End If
		Return funClickButton
	End Function

	''' <summary>
	''' Enables or disables the group code, the filter checkbox and the search-mode controls
	''' together; the vigência date is not touched.
	''' </summary>
	Private Sub subHabilitaCampos(parHabilita As Boolean)

		glfGrupo.Enabled = parHabilita
		glfChkSomenteVinculados.Enabled = parHabilita
		glfDescricao.Enabled = parHabilita
		glfDescricaoCodigo.Enabled = parHabilita
		glfCodigo.Enabled = parHabilita

	End Sub

	Private Function IContainerObjeto_Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As clsContainer = Nothing) As Boolean Implements IContainerObjeto.Evento

	End Function

	Public Sub New()
		Class_Initialize_VB6()
	End Sub

    ''' <summary>
    ''' Links glfDados to the record container and prepares the child saver against the single
    ''' financial database before any interface call.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        glfDados = glfServicosDB.Data

		glfGrupoContasBD.Inicializar(glfGrupoContasNegocio, GARMETIX.Financeira.Dominio.enuBancoFinanceira.BancoUnico)

	End Sub

End Class

' Runs a form where the user filters subjects (assuntos), loads them into a grid, generates their
' JSON payloads and criticisms, transmits, cancels or retransmits them, and inspects their history
' and returned JSON. MontaFiltros copies the form fields into _filtro, Consulta loads
' _listaAssuntos from it, and InicializaGrid binds that list and refreshes the counters. Gera and
' Transmite walk the selected subjects: each is turned into generation input by
' MontaAssuntoGeracao and generated by _geracaoController, then sent through a
' clsFENRETEC_TransmissaoController, and AtualizaRetornoTransmissao copies the outcome back onto
' the view-model. _listaCriticas collects the criticisms of every subject, and RemoveCriticas and
' AtualizaAssuntoGeracao keep it in step with each regeneration. Most Friend members act on the
' grid's current row through AssuntoSelecionado or HistoricoSelecionado, so a row must be selected
' before they are called.
Imports System.IO
Imports [AS].Comum
Imports [AS].GridPaginada
Imports [AS].PainelProcesso
Imports Newtonsoft.Json
Imports Torravo.[AS]
Imports Torravo.LC.clsESfingeEnumerator
Imports SULibrary

''' <summary>
''' Form controller that holds the query state (_filtro, _listaAssuntos, _listaCriticas) between
''' button clicks; each action reads the current grid row and writes results back into the same
''' view-model objects the grid displays.
''' </summary>
Public Class clsESfingeController
	Inherits clsControllerBase(Of frmESfinge)

	''' <summary>
	''' Set to True by InicializaFiltrado when the form is opened with a ready-made filter rather
	''' than one typed into the filter tab.
	''' </summary>
	Public Property ConsultaDireta As Boolean

	''' <summary>
	''' Replaced with a new instance by Limpar (through MontaFiltros) and by InicializaFiltrado;
	''' AtualizaParametrosDispensa reads its UG and dispensa settings after every successful query.
	''' </summary>
	Private _filtro As New clsFiltroEsfinge
	''' <summary>
	''' Replaced as a whole by each Consulta; its Count drives HabilitaBotoes, and its Selecionados
	''' subset is what Gera, Transmite and AtualizaStatusTransmissao act on.
	''' </summary>
	Private _listaAssuntos As New clsESfingeViewModel.clsListaAssuntosConsultados
	''' <summary>
	''' One generation controller is kept for the controller's lifetime and reused by every
	''' GeraAssunto and GeraAssuntoTransmissao call.
	''' </summary>
	Private _geracaoController As New clsFENRETEC_Controller
    ''' <summary>
    ''' Union of the criticisms of all loaded subjects, shown by the parameterless
    ''' ChamarFormularioCriticas. RemoveCriticas takes a subject's entries out before it is
    ''' regenerated and AtualizaAssuntoGeracao adds the new ones, so each subject contributes only
    ''' its latest generation.
    ''' </summary>
    Private _listaCriticas As New clsPC_ListaCriticasBase
	''' <summary>
	''' Built lazily once by MontaListaInfoHistorico and then reused for every history grid
	''' initialisation, so the image columns are configured a single time.
	''' </summary>
	Private _listaInfoHistorico As List(Of clsASInfoColuna)

	''' <summary>
	''' Returns the grid's current record; ExibirCriticasDoAssunto checks it for Nothing, while the
	''' other members dereference it directly and therefore need a selected row.
	''' </summary>
	Public ReadOnly Property AssuntoSelecionado() As clsESfingeViewModel.clsAssunto
		Get
			Return Me.Form.trgAssunto.RegistroSelecionado
		End Get
	End Property

	Public ReadOnly Property HistoricoSelecionado() As clsESfingeViewModel.clsAssuntoHistorico
		Get
			Return Me.Form.trgHistorico.RegistroSelecionado
		End Get
	End Property

	''' <summary>
	''' Only the three contract-based subjects enable the contract filter; the fields are cleared on
	''' every change so values typed for an earlier subject do not reach MontaFiltros.
	''' </summary>
	Friend Sub HabilitaFrameContrato()
		Me.Form.ucConsultaCon.Enabled = Me.AssuntoSelecionadoUsaFiltroContrato
		Me.Form.ucConsultaCon.LimpaCampos()
	End Sub

	Friend Sub HabilitaFiltrosSituacao()
		' SITUACAO_OBRA_SERV_ENG is filtered by a single month instead of a date range, and the
		' process, dispensa and responsible-user filters do not apply to it; MontaFiltros mirrors
		' this by taking both dates from mskMesSituacao.
		Dim blnDesabilitaFiltros As Boolean = (clsComboBoxService.ValorSelecionado(Of enuAssuntoTCE)(Me.Form.cboAssunto) = enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG)

		Me.Form.mskdtInicio.Visible = Not blnDesabilitaFiltros
		Me.Form.mskdtFinal.Visible = Not blnDesabilitaFiltros
		Me.Form.mskMesSituacao.Visible = blnDesabilitaFiltros

		Me.Form.ucConsultaProc.Enabled = Not blnDesabilitaFiltros
		Me.Form.fraDispensas.Enabled = Not blnDesabilitaFiltros
		Me.Form.chkDispInexAPartir4000.Enabled = Not blnDesabilitaFiltros
		Me.Form.mskUsuarioResponsavel.Enabled = Not blnDesabilitaFiltros

	End Sub

	Public Sub New(form As frmESfinge)
		MyBase.New(form, True)
	End Sub

	''' <summary>
	''' Base load runs first so the form is ready before combos and grids are filled; any exception
	''' here goes to ExibeException instead of stopping the form from opening.
	''' </summary>
	Protected Overrides Sub Form_Load()
		MyBase.Form_Load()
		Try
			' Lets the process lookup control ask this controller to compare the process UG with
			' the UG code that ValidaUG placed in mskUGTCE.
			AddHandler Me.Form.ucConsultaProc.Controller.ValidaUG, AddressOf ValidaUGProcesso

			Call clsComboBoxService.LoadFromList(Me.Form.cboAssunto, clsFENRETEC_AssuntoRepository.RetornaListaAssuntos)

			Call SelecionaAssuntoTodos()

			Call clsComboBoxService.LoadFromList(Me.Form.cboSituacaoTransmissao, clsFENRETEC_SituacaoTransmissaoRepository.RetornaListaSituacaoTransmissaoConsulta)
			Call clsComboBoxService.SelecionaValor(Me.Form.cboSituacaoTransmissao, enuSituacaoTransmissaoConsulta.TODOS)

			Call SugereDataReferencia()

			' The grid is bound to an empty list before HabilitaBotoes runs, so on load the action
			' buttons start disabled and the filter panel enabled.
			Call InicializaGridAssuntosEmBranco()
			Call HabilitaBotoes()

			Call Me.Form.ucTextoJustificativa.Inicializa("Justificativa", 255)

		Catch ex As Exception
			Call ExibeException()
		End Try
	End Sub

	Friend Sub SelecionaAssuntoTodos()
		clsComboBoxService.SelecionaValor(Me.Form.cboAssunto, enuAssuntoTCE.TODOS)
	End Sub

	''' <summary>
	''' True for CONTRATOS, MEDICAO_CONTRATO and NOVA_PUBLICACAO_CONTRATO; the combo value is read
	''' once per comparison, and Or evaluates all three.
	''' </summary>
	Friend Function AssuntoSelecionadoUsaFiltroContrato() As Boolean
		Return clsComboBoxService.ValorSelecionado(Of enuAssuntoTCE)(Me.Form.cboAssunto) = enuAssuntoTCE.CONTRATOS _
			Or clsComboBoxService.ValorSelecionado(Of enuAssuntoTCE)(Me.Form.cboAssunto) = enuAssuntoTCE.MEDICAO_CONTRATO _
			Or clsComboBoxService.ValorSelecionado(Of enuAssuntoTCE)(Me.Form.cboAssunto) = enuAssuntoTCE.NOVA_PUBLICACAO_CONTRATO
	End Function

	Private Sub ValidaUGProcesso()
		If Not Me.Form.mskUG.Equals(String.Empty) Then
			' CInt expects mskUGTCE to hold a number; ValidaUG fills it with the zero-padded code
			' of the chosen UG.
			Call clsUnidadeGestoraService.ValidaUnidadeGestoraVersusUnidadeGestoraFENRETEC(Me.Form.ucConsultaProc.UnidadeGestora.Value, CInt(Me.Form.mskUGTCE.Text))
		End If
	End Sub

	''' <summary>
	''' Resets the in-memory state only; the grids, browser and filter panel are reset by
	''' RefazConsulta, which calls this first.
	''' </summary>
	Friend Sub Limpar()
		_filtro = New clsFiltroEsfinge()
		_listaAssuntos.Clear()
		_listaCriticas.Clear()

		Me.Form.tabAuxiliar.TabVisible(clsESfingeController.enuTabAuxiliar.Justificativa) = False
	End Sub

	Friend Sub HabilitaBotoes()
		' Every action button depends on having a loaded result, while the filter panel is
		' disabled for as long as one is loaded, so the filters cannot drift from the list on
		' screen until RefazConsulta re-enables them.
		Dim blnPossuiAssuntos As Boolean = _listaAssuntos.Count > 0

		Me.Form.sbbButtonBar.ButtonEnabled(clsESfingeController.enuBotoes.Criticas) = blnPossuiAssuntos
		Me.Form.sbbButtonBar.ButtonEnabled(clsESfingeController.enuBotoes.Transmite) = blnPossuiAssuntos
		Me.Form.sbbButtonBar.ButtonEnabled(clsESfingeController.enuBotoes.Valida) = blnPossuiAssuntos
		Me.Form.sbbButtonBar.ButtonEnabled(clsESfingeController.enuBotoes.EditaFiltros) = blnPossuiAssuntos
		Me.Form.sbbButtonBar.ButtonEnabled(clsESfingeController.enuBotoes.AtualizaStatusTransmissao) = blnPossuiAssuntos
		' Manual reordering is offered only when subjects are loaded and supModoDesenvolvimento
		' returns True.
		Me.Form.sbbButtonBar.ButtonEnabled(clsESfingeController.enuBotoes.AplicaOrdenacaoTransmissao) = blnPossuiAssuntos AndAlso supModoDesenvolvimento()
		Me.Form.pngFiltros.Enabled = Not blnPossuiAssuntos

	End Sub

	''' <summary>
	''' True only for a CANCELARALTERACAO subject that is neither transmitted nor still processing;
	''' And (not AndAlso) evaluates every comparison, so a selected row is required.
	''' </summary>
	Friend Function PermiteCancelarAlteracao() As Boolean
		Return (Me.AssuntoSelecionado.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO) And
				(Not (Me.AssuntoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_OK) And
				Not (Me.AssuntoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO))
	End Function

	''' <summary>
	''' Retransmission needs a successful transmission of an ENVIAR or ALTERAR operation that
	''' already has a register code; e.g. TRANSMISSAO_OK, ENVIAR and an empty code gives False,
	''' which is exactly the case AssuntoOkSemCodigo reports.
	''' </summary>
	Friend Function AssuntoPermiteRetransmitir() As Boolean
		If Me.AssuntoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_OK Then
			If Me.AssuntoSelecionado.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.ENVIAR OrElse
					Me.AssuntoSelecionado.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.ALTERAR Then
				Return Not String.IsNullOrEmpty(Me.AssuntoSelecionado.CodigoRegistroInformacao)
			End If
		End If

		Return False
	End Function

	''' <summary>
	''' True for a successful ENVIAR whose register code is empty, the one ENVIAR case that
	''' AssuntoPermiteRetransmitir turns down.
	''' </summary>
	Friend Function AssuntoOkSemCodigo() As Boolean
		Return (Me.AssuntoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_OK) _
				AndAlso
					(Me.AssuntoSelecionado.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.ENVIAR) _
				AndAlso String.IsNullOrEmpty(Me.AssuntoSelecionado.CodigoRegistroInformacao)
	End Function

	Friend Function AssuntoAptoParaTransmissao() As Boolean
		Return Me.AssuntoSelecionado.AptoParaTransmissao
	End Function

	Friend Function AssuntoPossuiCriticas() As Boolean
		Return Me.AssuntoPossuiCriticas(Me.AssuntoSelecionado)
	End Function

	''' <summary>
	''' A generation with warnings counts as having criticisms just like one with errors;
	''' ValidarStatusAssunto and MarcarValidadosCritica use the same pair of statuses.
	''' </summary>
	Friend Function AssuntoPossuiCriticas(assunto As clsESfingeViewModel.clsAssunto) As Boolean
		Return (assunto.Status = enuStatusAssunto.GERACAO_CRITICA) OrElse (assunto.Status = enuStatusAssunto.GERACAO_AVISO)
	End Function

	Friend Sub ValidaSelecao()
		' The selection flag flips only after the service call returns, so a rejected subject
		' keeps its previous checkbox state.
		Call clsESfingeService.ValidaSelecao(Me.AssuntoSelecionado)

		Me.AssuntoSelecionado.Selecionado = Not Me.AssuntoSelecionado.Selecionado
	End Sub

	Private Sub SugereDataReferencia()

		' Final date is today in dd/MM/yyyy and the start date is a fixed literal; MontaFiltros
		' also calls this when the final date field is empty.
		Me.Form.mskdtFinal.Text = Today.ToString("dd/MM/yyyy")
		Me.Form.mskdtInicio.Text = "01/01/2021"

	End Sub

	''' <summary>
	''' Entry point for a query. inMontaFiltros is False when the caller has already set _filtro
	''' (InicializaFiltrado, or a requery after status polling) and True to rebuild it from the
	''' form.
	''' </summary>
	Public Sub Consulta(inMontaFiltros As Boolean)
		' Generated but untransmitted payloads live only in the current list, so reloading would
		' discard them; declining the question leads to LancaSilentAbort before any filter or
		' query work.
		If Me.PossuiAssuntosGerados Then
			If clsMsg.PerguntaNao("Assuntos gerados e não transmitidos deverão ser gerados novamente. Confirma a nova consulta?") Then
				Call LancaSilentAbort()
			End If
		End If

		If inMontaFiltros Then
			Call MontaFiltros()
		End If

		_listaAssuntos = clsESfingeService.RetornaListaAssuntos(_filtro)

		' An empty result is reported and ends the action through LancaSilentAbort, so the steps
		' below that switch tabs and enable buttons do not run.
		If _listaAssuntos.Count = 0 Then
			clsMsg.Informacao("Não foram encontrados assuntos com base dos filtros selecionados.")
			Call LancaSilentAbort()
		End If

		Call InicializaGridAssuntos()

		Me.Form.tabPrincipal.Tab = enuAbaPrincipal.Assuntos
		Call HabilitaBotoes()
		' The dispensa settings are stored per UG only after a query returns subjects, and
		' CarregaChecksDispensa reads them back the next time that UG is validated.
		Call AtualizaParametrosDispensa()
		Call supVoltaCampo(Me.Form.trgAssunto)
	End Sub

	''' <summary>
	''' Returns the form to the filter tab with empty subject and history grids and a blank info
	''' browser, leaving the UG field as it is.
	''' </summary>
	Friend Sub RefazConsulta()
		Call Limpar()
		Me.Form.pngFiltros.Enabled = True
		Me.Form.trgAssunto.AtualizaDados(New clsESfingeViewModel.clsListaAssuntosConsultados())
		Me.Form.trgHistorico.AtualizaDados(New clsESfingeViewModel.clsListaHistoricoAssunto())

		Me.Form.tabPrincipal.Tab = enuAbaPrincipal.Filtro
		Me.Form.browser.DocumentText = String.Empty
		Call HabilitaBotoes()

	End Sub

	''' <summary>
	''' Stores the dispensa type and the from-4000 flag for _filtro.UG so CarregaChecksDispensa can
	''' restore them later.
	''' </summary>
	Private Sub AtualizaParametrosDispensa()
		Call clsESfingeWSRepository.AtualizaConsideraDispensa(_filtro.UG, _filtro.TipoConsultaDispensa)
		Call clsESfingeWSRepository.AtualizaConsideraDispesaAbaixo4000(_filtro.UG, _filtro.DispensaInexigibilidadeAPartir4000)
	End Sub

	Private Function PossuiAssuntosGerados() As Boolean
		' True when the list holds at least one subject in GERACAO_CRITICA, GERACAO_AVISO or
		' GERACAO_OK; QuantidadeRegistros returns text, hence CInt. E.g. statuses [PENDENTE,
		' GERACAO_OK] give "1", 1 > 0, so True.
		Return If(IsNothing(Me._listaAssuntos) OrElse Me._listaAssuntos.Count = 0,
					False, CInt(QuantidadeRegistros(Me._listaAssuntos, Function(x) x.Status = enuStatusAssunto.GERACAO_CRITICA _
									Or x.Status = enuStatusAssunto.GERACAO_AVISO _
									Or x.Status = enuStatusAssunto.GERACAO_OK)) > 0
				 )
	End Function

	''' <summary>
	''' Starts from a new filter through Limpar, so a field left empty keeps the filter's default
	''' instead of the value from the previous query.
	''' </summary>
	Private Sub MontaFiltros()
		Call Limpar()

		If String.IsNullOrEmpty(Me.Form.mskdtFinal.Text) Then
			Call SugereDataReferencia()
		End If

		With _filtro
			.CodigoRegistroInformacao = Me.Form.mskCodRegistroInfo.Text
			.CodigoAssunto = clsComboBoxService.ValorSelecionado(Of enuAssuntoTCE)(Me.Form.cboAssunto)
			.CodigoSituacaoTransmissao = clsComboBoxService.ValorSelecionado(Of enuSituacaoTransmissaoConsulta)(Me.Form.cboSituacaoTransmissao)
			' Dates and the main UG are converted unconditionally with CDate and CInt; the
			' optional numeric fields below are converted only when their text is non-empty.
			.DataFinal = CDate(Me.Form.mskdtFinal.Text)
			.DataInicial = CDate(Me.Form.mskdtInicio.Text)
			.UG = CInt(Me.Form.mskUG.Text)

			' For this subject the month field replaces both ends of the range, so DataInicial and
			' DataFinal become the same date.
			If .CodigoAssunto = enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG Then
				.DataInicial = CDate(Me.Form.mskMesSituacao.FormattedText)
				.DataFinal = CDate(Me.Form.mskMesSituacao.FormattedText)
			End If

			' The option buttons are tested in order; when neither Nao nor Todas is set,
			' ComContrato is assumed.
			If Me.Form.optDispensaNao.Value Then
				.TipoConsultaDispensa = enuTipoConsultaDispensa.Nao
			ElseIf Me.Form.optDispensaTodas.Value Then
				.TipoConsultaDispensa = enuTipoConsultaDispensa.Todas
			Else
				.TipoConsultaDispensa = enuTipoConsultaDispensa.ComContrato
			End If
			.DispensaInexigibilidadeAPartir4000 = Me.Form.chkDispInexAPartir4000.Checked

			If Not String.IsNullOrEmpty(Me.Form.mskUGTCE.Text) Then
				.UGTce = CInt(Me.Form.mskUGTCE.Text)
			End If

			If Not String.IsNullOrEmpty(Me.Form.ucConsultaProc.mskDtAnoProcesso.Text) Then
				.AnoProcesso = CShort(Me.Form.ucConsultaProc.mskDtAnoProcesso.Text)
			End If

			If Not String.IsNullOrEmpty(Me.Form.ucConsultaProc.msknrProcesso.Text) Then
				.NumeroProcesso = CInt(Me.Form.ucConsultaProc.msknrProcesso.Text)
			End If

			' Process type and modality both come from the single item chosen in the process type
			' combo.
			Dim objTipoProcesso As clsTipoProcessoObject = clsTipoProcessoService.ItemSelecionado(Me.Form.ucConsultaProc.cboTipoProcesso)

			.CodigoTipoProcesso = objTipoProcesso.CodigoTipoProcesso
			.CodigoTipoModalidade = objTipoProcesso.CodigoTipoModalidade

			If Not String.IsNullOrEmpty(Me.Form.ucConsultaProc.mskcdUG.Text) Then
				.UgProcesso = CShort(Me.Form.ucConsultaProc.mskcdUG.Text)
			End If

			If Not String.IsNullOrEmpty(Me.Form.ucConsultaCon.mskAnoContrato.Text) Then
				.AnoContrato = CShort(Me.Form.ucConsultaCon.mskAnoContrato.Text)
			End If

			If Not String.IsNullOrEmpty(Me.Form.ucConsultaCon.mskUG.Text) Then
				.UgContrato = CShort(Me.Form.ucConsultaCon.mskUG.Text)
			End If

			If Not String.IsNullOrEmpty(Me.Form.ucConsultaCon.mskNumeroContrato.Text) Then
				.NumeroContrato = CInt(Me.Form.ucConsultaCon.mskNumeroContrato.Text)
			End If

			If Not String.IsNullOrEmpty(Me.Form.ucConsultaCon.mskNumeroAditivo.Text) Then
				.NumeroAditivo = CInt(Me.Form.ucConsultaCon.mskNumeroAditivo.Text)
			End If

			' Each query gets a temporary table name built from this prefix; the subjects later
			' carry it into MontaAssuntoGeracao as NomeTabelaTemporariaSituacao.
			.NomeTabelaTemporariaSituacao = RetornaNomeTabelaTemporaria("FENRETEC_SITUACAO")

			If Not String.IsNullOrEmpty(Me.Form.mskUsuarioResponsavel.Text) Then
				.CodigoUsuarioResponsavel = CInt(Me.Form.mskUsuarioResponsavel.Text)
			End If

		End With
	End Sub

	''' <summary>
	''' Sends the selected subject again through a fresh transmission controller, without the
	''' justification dialog and cancellation step that Retransmite performs; counts are refreshed
	''' after the progress form closes.
	''' </summary>
	Friend Sub RetransmiteSemCancelar(codigoUG As Short)

		Using New frmASGenericProgress(My.Resources.MsgInfoTransmitindoAssuntos, True, True)
			Using controllerTransmissao As New clsFENRETEC_TransmissaoController(codigoUG)
				TransmiteAssunto(controllerTransmissao, Me.AssuntoSelecionado)
			End Using

			Me.Form.trgAssunto.AtualizaGrid()
		End Using

		Call AtualizaQuantidades(_listaAssuntos)

	End Sub

	Friend Sub ValidaUGPreenchida()
		' The True argument is passed to supNumericoPreenchido; when the check fails,
		' LancaSilentAbort is called.
		If Not supNumericoPreenchido(Me.Form.mskUG, True) Then
			Call LancaSilentAbort
		End If
	End Sub

	''' <summary>
	''' Loads the three detail views for the newly selected row: the info HTML, the history grid and
	''' the justification tab.
	''' </summary>
	Friend Sub SelecionaRegistro()
		Call CarregaInformacoes(Me.AssuntoSelecionado)
		Call AtualizaDadosHistorico(Me.AssuntoSelecionado)
		Call CarregaJustificativa()
	End Sub

	''' <summary>
	''' Only cancellation operations carry a justification. Other operations hide the tab and return
	''' early without touching the editor, and the editor stays editable only while the subject is
	''' pending, failed in transmission or generated with criticisms.
	''' </summary>
	Private Sub CarregaJustificativa()
		Select Case Me.AssuntoSelecionado.Operacao.Codigo
			Case clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO
				Me.Form.tabAuxiliar.TabVisible(clsESfingeController.enuTabAuxiliar.Justificativa) = True
				Me.Form.tabJustificativa.Text = "Justificativa da Alteração"
			Case clsESfingeEnumerator.enuTipoOperacao.CANCELAR
				Me.Form.tabAuxiliar.TabVisible(clsESfingeController.enuTabAuxiliar.Justificativa) = True
				Me.Form.tabJustificativa.Text = "Justificativa do Cancelamento"
			Case Else
				Me.Form.tabAuxiliar.TabVisible(clsESfingeController.enuTabAuxiliar.Justificativa) = False
				Exit Sub
		End Select

		Call supVoltaCampo(Me.Form.ucTextoJustificativa.mskTexto)

		Me.Form.ucTextoJustificativa.Text = Me.AssuntoSelecionado.Justificativa
		Call HabilidaJustificativa(Me.AssuntoSelecionado.Status = enuStatusAssunto.PENDENTE _
								 Or Me.AssuntoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_ERRO _
								 Or Me.AssuntoSelecionado.Status = enuStatusAssunto.GERACAO_CRITICA _
								 Or Me.AssuntoSelecionado.Status = enuStatusAssunto.GERACAO_AVISO)
	End Sub

	Private Sub HabilidaJustificativa(habilita As Boolean)
		Me.Form.ucTextoJustificativa.Enabled = habilita
		Me.Form.sbbButtonBarJust.ButtonEnabled("Grava") = habilita
		Me.Form.sbbButtonBarJust.ButtonEnabled("Limpa") = habilita
	End Sub

	''' <summary>
	''' The Nothing check must come before the status check, because ValidarStatusAssunto reads
	''' assunto.Status.
	''' </summary>
	Friend Sub ExibirCriticasDoAssunto()
		Call PossuiAssuntoSelecionado(Me.AssuntoSelecionado)
		Call ValidarStatusAssunto(Me.AssuntoSelecionado)

		Call ChamarFormularioCriticas(Me.AssuntoSelecionado)
	End Sub

	Private Sub ValidarStatusAssunto(assunto As clsESfingeViewModel.clsAssunto)
		If Not (assunto.Status = enuStatusAssunto.GERACAO_CRITICA Or assunto.Status = enuStatusAssunto.GERACAO_AVISO) Then
			LancaMsgInterrupcao("O Assunto selecionado não possui críticas a ser apresentadas.")
		End If
	End Sub

	Private Sub PossuiAssuntoSelecionado(assunto As clsESfingeViewModel.clsAssunto)
		If IsNothing(assunto) Then
			LancaMsgInterrupcao("Nenhum assunto selecionado.")
		End If
	End Sub

	''' <summary>
	''' Shows the combined criticisms of every loaded subject, whereas the overload below shows only
	''' one subject's list.
	''' </summary>
	Friend Sub ChamarFormularioCriticas()
		frmESfingeCriticas.ChamarFormulario(_listaCriticas)
	End Sub

	''' <summary>
	''' The description is filled only when the repository returns a user; an interruption raised by
	''' the lookup is raised again with the focus sent to the user field.
	''' </summary>
	Friend Sub CarregaUsuario()
		Try
			Dim objUsuario As clsUsuarioResponsavelRepository.clsUsuario = clsUsuarioResponsavelRepository.CarregaUsuario(CInt(Me.Form.mskUsuarioResponsavel.Text))
			If Not IsNothing(objUsuario) Then
				Me.Form.mskUsuarioResponsavel.Description = objUsuario.NomeCompleto
			End If
		Catch excMsg As MsgInterrupcaoException
			LancaMsgInterrupcao(excMsg.Message, Me.Form.mskUsuarioResponsavel)
		End Try
	End Sub


	''' <summary>
	''' validaDataInicial and validaDataFinal validate the same pair of dates and differ only in
	''' which field receives focus when the service rejects them.
	''' </summary>
	Friend Sub validaDataInicial()
		Try
			Call clsESfingeService.ValidaDatas(Me.Form.mskdtInicio.Text, Me.Form.mskdtFinal.Text)
		Catch xcpMsg As MsgInterrupcaoException
			LancaMsgInterrupcao(xcpMsg.Message, Me.Form.mskdtInicio)
		End Try
	End Sub

	Friend Sub validaDataFinal()
		Try
			Call clsESfingeService.ValidaDatas(Me.Form.mskdtInicio.Text, Me.Form.mskdtFinal.Text)
		Catch xcpMsg As MsgInterrupcaoException
			LancaMsgInterrupcao(xcpMsg.Message, Me.Form.mskdtFinal)
		End Try
	End Sub

	Friend Sub validaMesSituacao()
		Try
			' An empty month ends silently before CDate, so no conversion error is raised for a
			' blank field.
			If Not supCampoPreenchido(Me.Form.mskMesSituacao) Then
				Call LancaSilentAbort()
			End If
			Call clsESfingeService.ValidaMesSituacao(CDate(Me.Form.mskMesSituacao.FormattedText))
		Catch xcpMsg As MsgInterrupcaoException
			LancaMsgInterrupcao(xcpMsg.Message, Me.Form.mskMesSituacao)
		End Try
	End Sub

	''' <summary>
	''' The justification must be filled in before anything is stored.
	''' </summary>
	Friend Sub GravaJustificativa()
		Call Me.Form.ucTextoJustificativa.ValidaTextoObrigatorio()

		Dim assunto As clsESfingeViewModel.clsAssunto = Me.AssuntoSelecionado

		' The view-model receives the text before the database write, so the grid shows the new
		' justification even when the write raises.
		assunto.Justificativa = Me.Form.ucTextoJustificativa.Text

		' The write is keyed by the subject's register code and runs inside
		' clsTransactionCtrl.Surround; the success message appears only after that call returns.
		Call clsTransactionCtrl.Surround(Sub()
											 clsFENRETEC_RegistroEsfingeService.GravaJustificativaPorRegistro(assunto.CodigoRegistroInformacao, assunto.Justificativa)
										 End Sub)

		clsMsg.Informacao("Gravação realizada com sucesso.")
	End Sub

	''' <summary>
	''' Opens the form on a caller-supplied filter: the form is shown, the filter is adopted,
	''' ValidaUG loads the UG details and dispensa options, and Consulta(False) runs so MontaFiltros
	''' does not overwrite the supplied filter with the form fields.
	''' </summary>
	Friend Sub InicializaFiltrado(unidadeGestora As Short, filtro As clsFiltroEsfinge)
		Me.ConsultaDireta = True
		Me.Form.Show(0, Nothing)

		_filtro = filtro
		Me.Form.mskUG.Text = unidadeGestora.ToString
		Me.ValidaUG()
		Consulta(False)
	End Sub

	Friend Sub ChamarFormularioCriticas(assunto As clsESfingeViewModel.clsAssunto)
		frmESfingeCriticas.ChamarFormulario(assunto.ListaCriticas)
	End Sub

	''' <summary>
	''' On a confirmed lookup the code is written to the field and a TAB keystroke moves focus on;
	''' any exception is raised again as an interruption aimed at the field.
	''' </summary>
	Friend Sub ConsultaF2CodRegistroInfo()
		Dim strCodRegistroInfo As String

		Try
			If clsESfingeService.ConsultaF2CodRegistroInfo(strCodRegistroInfo) Then
				Me.Form.mskCodRegistroInfo.Text = strCodRegistroInfo
				Call SendKeys("{TAB}")
			End If
		Catch ex As Exception
			LancaMsgInterrupcao(ex.Message, Me.Form.mskCodRegistroInfo)
		End Try
	End Sub

	Friend Sub InicializaGridAssuntosEmBranco()
		Call InicializaGrid(New clsESfingeViewModel.clsListaAssuntosConsultados)
	End Sub

	Friend Sub InicializaGridAssuntos()
		Call InicializaGrid(_listaAssuntos)
	End Sub

	''' <summary>
	''' Builds the column set (selection checkbox, status icons, send and return JSON icons) for
	''' each bind, resets the history grid to an empty list so no earlier history shows, binds the
	''' subject grid, then adjusts column visibility and counters.
	''' </summary>
	Private Sub InicializaGrid(lista As clsESfingeViewModel.clsListaAssuntosConsultados)
		Dim infoColunas = New List(Of clsASInfoColuna)

		infoColunas.Add(clsGridService.RetornaInfoColunaCheckBox("Selecionado"))

		Dim infoStatus = New clsASInfoColuna("Status")
		' Each image is attached to a numeric value of the Status column; the grid picks the image
		' whose number matches the cell.
		infoStatus.Imagens.Add(New clsASImagemColuna(2, Global.[AS].Comum.My.Resources.Resources.next16))
		infoStatus.Imagens.Add(New clsASImagemColuna(3, Global.[AS].Comum.My.Resources.Resources.nextW16))
		infoStatus.Imagens.Add(New clsASImagemColuna(4, Global.[AS].Comum.My.Resources.Resources.w16))
		infoStatus.Imagens.Add(New clsASImagemColuna(6, Global.[AS].Comum.My.Resources.Resources.imgErro))
		infoStatus.Imagens.Add(New clsASImagemColuna(5, Global.[AS].Comum.My.Resources.Resources.amp16))
		infoStatus.Imagens.Add(New clsASImagemColuna(7, Global.[AS].Comum.My.Resources.Resources.ok16))

		infoColunas.Add(infoStatus)

		Dim infoJsonEnvio = New clsASInfoColuna("JsonEnvio")
		infoJsonEnvio.Imagens.Add(New clsASImagemColuna(1, Global.[AS].Comum.My.Resources.Resources.json16))

		infoColunas.Add(infoJsonEnvio)

		Dim infoJsonRetorno = New clsASInfoColuna("JsonRetorno")

		AdicionaImagensJsonRetorno(infoJsonRetorno)

		infoColunas.Add(infoJsonRetorno)

		Call MontaListaInfoHistorico()

		' The history grid is emptied here and filled again only when SelecionaRegistro runs for a
		' row.
		Call Me.Form.trgHistorico.InicializaGrid(New clsESfingeViewModel.clsListaHistoricoAssunto, "Usuario", "Histórico", , _listaInfoHistorico)

		Me.Form.trgAssunto.InicializaGrid(lista,
										  "Assunto", "Assuntos",
										  , infoColunas
										)

		Call ConfiguraColunasAssunto()

		Call AtualizaQuantidades(lista)
	End Sub

	''' <summary>
	''' Shared by the subject grid and the history grid so both show the same icons for the
	''' JsonRetorno values.
	''' </summary>
	Private Sub AdicionaImagensJsonRetorno(imagemJsonRetorno As clsASInfoColuna)
		imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(1, Global.[AS].Comum.My.Resources.Resources.json16))
		imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(2, Global.[AS].Comum.My.Resources.Resources.w16))
		imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(3, Global.[AS].Comum.My.Resources.Resources.imgErro))
		imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(4, Global.[AS].Comum.My.Resources.Resources.imgInformacao))
	End Sub

	''' <summary>
	''' Asks before dropping the pending alteration (the question defaults to No), removes it
	''' through the service, then runs a full query rebuilt from the form fields so the grid
	''' reflects the stored state.
	''' </summary>
	Friend Sub NaoEnviarAlteracao()
		If clsMsg.PerguntaNao(String.Format("As informações alteradas não serão mais enviadas para prestação de contas. Os dados cadastrados no {0} poderão ficar diferentes dos já enviados ao TCE.{1}Confirma a operação?", "GARMETIX LC", vbCrLf) _
								   ) Then
			Call LancaSilentAbort()
		End If

		Call clsESfingeService.RemoveAlteracaoCancelamento(Me.AssuntoSelecionado, Me.Form.sbbButtonBar.Menu)

		Call Consulta(True)
	End Sub

	''' <summary>
	''' Same removal and requery as NaoEnviarAlteracao but without a confirmation question.
	''' </summary>
	Friend Sub RemoveAlteracaoCancelamento()
		Call clsESfingeService.RemoveAlteracaoCancelamentoRemessaInexistente(Me.AssuntoSelecionado)

		Call Consulta(True)
	End Sub

	''' <summary>
	''' The handler is attached to a new dialog each time, so handlers do not pile up; the grid is
	''' refreshed after the dialog closes whether or not anything was saved.
	''' </summary>
	Friend Sub InformaCodigoRegistro()
		Dim formRegistro As New frmEsfingeRegistro() With {.InformaData = True}

		AddHandler formRegistro.Controller.GravaRegistro, AddressOf GravaRegistroEsfingeOcorreManual

		formRegistro.ShowDialog()

		Me.Form.trgAssunto.AtualizaGrid()
	End Sub

	''' <summary>
	''' Records a transmission done outside this screen: the payload is generated so JsonEnvio can
	''' be stored, a SUCESSO occurrence with operation ENVIAR is written with the given date as both
	''' generation and transmission time, and the in-memory subject is then updated.
	''' </summary>
	Private Sub GravaRegistroEsfingeOcorreManual(codigoRegistroInfo As String, data As Date)
		'Popula o Json de envio
		Call GeraAssunto(Me.AssuntoSelecionado, False)

		'Grava ocorrência Sucesso
		Call clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaEnvioManual(New clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge With {
																										.CodigoRegistroInfo = Replace(codigoRegistroInfo, " ", ""),
																										.CodigoSituacaoTransmissao = enuSituacaoTransmissao.SUCESSO,
																										.CodigoFenretecEvento = Me.AssuntoSelecionado.Assunto.Codigo,
																										.CodigoTipoOperacao = clsESfingeEnumerator.enuTipoOperacao.ENVIAR,
																										.IDTCESCRegistroEsfinge = Me.AssuntoSelecionado.Assunto.IdRegistroESfinge,
																										.JsonEnvio = Me.AssuntoSelecionado.JsonEnvio.Texto,
																										.DataHoraGeracao = data,
																										.DataHoraTransmissao = data
																										})

		Call AtualizaAssuntoOcorreManual(codigoRegistroInfo, data)
	End Sub

	''' <summary>
	''' Without a date the dialog's handler only updates the stored register code; the in-memory
	''' subject keeps its earlier values until the next query.
	''' </summary>
	Friend Sub InformaCodigoRegistroSemData()
		Dim formRegistro As New frmEsfingeRegistro() With {.InformaData = False}

		AddHandler formRegistro.Controller.GravaRegistro, AddressOf AtualizaCodigoRegistroInfoManual

		formRegistro.ShowDialog()

		Me.Form.trgAssunto.AtualizaGrid()
	End Sub

	''' <summary>
	''' Looks for a history entry still marked PROCESSANDO, newest first, and asks the server for
	''' its status; the first one found to have succeeded closes the subject as transmitted, and if
	''' none does the user is told to enter the code manually.
	''' </summary>
	Friend Sub VerificarRegistrosEnviados()
		Dim idsHistoricoPosteriores As List(Of Integer)
		' The service builds, from the subject's history, the function handed to the status check.
		Dim funcVerificaProcessamento As Func(Of Integer, List(Of Integer)) = clsESfingeService.RetornaIdsHistoricoPosteriores(Me.AssuntoSelecionado.ListaHistorico)

		' Descending IdRegistroEsfingeOcorre puts the most recent occurrence first, so the latest
		' pending send is checked first.
		For Each itemHistorico As clsESfingeViewModel.clsAssuntoHistorico In Me.AssuntoSelecionado.ListaHistorico.OrderByDescending(Function(X) X.IdRegistroEsfingeOcorre)

			If itemHistorico.SituacaoTransmissao = enuSituacaoTransmissao.PROCESSANDO Then
				Using controllerTransmissao As New clsFENRETEC_TransmissaoController(CShort(Me.Form.mskUG.Text))
					Dim listaErros As New List(Of clsESfingeViewModel.clsErroAssunto)

					Try
						' Any failure in the check becomes an interruption message, which ends the
						' scan.
						Call controllerTransmissao.VerificaStatusRegistroEspecifico(itemHistorico, funcVerificaProcessamento, idsHistoricoPosteriores)
					Catch ex As Exception
						LancaMsgInterrupcao(ex.Message)
					End Try
				End Using

				' A processing entry that did not turn into SUCESSO lets the loop go on to older
				' entries.
				If itemHistorico.SituacaoTransmissao = enuSituacaoTransmissao.SUCESSO Then
					Call clsMsg.Informacao("Identificado registro em processamento enviado ao TCE. Os registros de histórico e a situação do assunto foram ajustados.")

					Me.AssuntoSelecionado.CodigoStatusRetorno = itemHistorico.CodigoStatusRetorno
					Me.AssuntoSelecionado.JsonRetorno = itemHistorico.JsonRetorno
					Me.AssuntoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_OK

					' History entries whose ids are in idsHistoricoPosteriores are dropped from
					' the in-memory list once the earlier send is known to have succeeded.
					Call Me.AssuntoSelecionado.ListaHistorico.RemoveAll(Function(x) idsHistoricoPosteriores.Contains(x.IdRegistroEsfingeOcorre))

					Call Me.Form.trgAssunto.AtualizaGrid()
					Call AtualizaQuantidades(_listaAssuntos)

					Exit Sub
				End If
			End If
		Next

		Call clsMsg.Exclamacao("Não foi identificado registro que estava em processamento que tenha sido enviado ao TCE. Informe manualmente o Código de Registro da Informação, caso o assunto já tenha sido transmitido.")
	End Sub

	Private Sub AtualizaCodigoRegistroInfoManual(codigoRegistroInfo As String, data As Date)
		Call clsFENRETEC_RegistroEsfingeRepository.AtualizaCodigoRegistroInfo(Me.AssuntoSelecionado.Assunto.IdRegistroESfinge, codigoRegistroInfo)
	End Sub

	''' <summary>
	''' Mirrors a manual success on the view-model: register code and time are set, return data are
	''' cleared, the status becomes TRANSMISSAO_OK (SUCESSO maps to it) and the history is reloaded
	''' from the repository.
	''' </summary>
	Private Sub AtualizaAssuntoOcorreManual(codigoRegistroInfo As String, data As Date)
		With Me.AssuntoSelecionado
			.CodigoRegistroInformacao = codigoRegistroInfo
			.DataHoraTransmissao = data
			.CodigoStatusRetorno = String.Empty
			.JsonRetorno = New clsESfingeViewModel.clsJson(String.Empty)
			.Status = RetornaStatusAssunto(enuSituacaoTransmissao.SUCESSO, enuStatusAssunto.TRANSMISSAO_OK)
			' The flag passed to RetornaHistoricoEvento is True only for a CANCELAR operation.
			.ListaHistorico = clsESfingeService.ConverteListaHistorico(clsFENRETEC_ConsultasComunsRepository.RetornaHistoricoEvento(.Assunto.IdRegistroESfinge, .Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.CANCELAR))
		End With
	End Sub

	''' <summary>
	''' Counters overlap: GERACAO_AVISO is counted in both the criticism and ready boxes. E.g.
	''' [PENDENTE, GERACAO_AVISO, TRANSMISSAO_OK] gives 3 subjects, 1 pending, 1 criticism, 1 ready
	''' and 1 transmitted.
	''' </summary>
	Private Sub AtualizaQuantidades(lista As clsESfingeViewModel.clsListaAssuntosConsultados)
		Me.Form.mskQtAssuntos.Text = lista.Count.ToString()

		Me.Form.mskQtPendentes.Text = QuantidadeRegistros(lista, Function(x) x.Status = enuStatusAssunto.PENDENTE)
		Me.Form.mskQtCritica.Text = QuantidadeRegistros(lista, Function(x) x.Status = enuStatusAssunto.GERACAO_CRITICA _
									 Or x.Status = enuStatusAssunto.GERACAO_AVISO)
		Me.Form.mskQtProntos.Text = QuantidadeRegistros(lista, Function(x) x.Status = enuStatusAssunto.GERACAO_OK _
									 Or x.Status = enuStatusAssunto.GERACAO_AVISO)
		Me.Form.mskQtProcessando.Text = QuantidadeRegistros(lista, Function(x) x.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO)
		Me.Form.mskQtTransmissaoErro.Text = QuantidadeRegistros(lista, Function(x) x.Status = enuStatusAssunto.TRANSMISSAO_ERRO)
		Me.Form.mskQtTransmitidos.Text = QuantidadeRegistros(lista, Function(x) x.Status = enuStatusAssunto.TRANSMISSAO_OK)

	End Sub

	''' <summary>
	''' Returns text so the result can be assigned straight to a Text property; FindAll builds a new
	''' list on every call.
	''' </summary>
	Private Shared Function QuantidadeRegistros(lista As clsESfingeViewModel.clsListaAssuntosConsultados, predicate As Predicate(Of clsESfingeViewModel.clsAssunto)) As String
		Return lista.FindAll(predicate).Count().ToString()
	End Function

	Friend Sub ExpandeInfo()
		' Shows the info browser's HTML in a tooltip offset by the button bar height.
		frmASToolTip.ExibeToolTipGenerica(Me.Form.browser.DocumentText, "Informações", Me.Form, Me.Form.sbbButtonBar.Size.Height)
	End Sub

	Friend Sub ConsultaF2UG()
		Dim unidadeGestora As Short

		' The UG lookup is run for the current calendar year.
		If clsUnidadeGestoraService.ConsultaF2(Today.Year, unidadeGestora) Then
			Me.Form.mskUG.Text = unidadeGestora.ToString
			Call SendKeys("{TAB}")
		End If
	End Sub

	Friend Sub ConsultaF2Usuario()
		Dim codigoUsuario As Integer

		If clsUsuarioResponsavelService.ConsultaF2(codigoUsuario) Then
			Me.Form.mskUsuarioResponsavel.Text = codigoUsuario.ToString
			Call SendKeys("{TAB}")
		End If
	End Sub

	Friend Sub ValidaUG()
		Call ValidaUGPreenchida()

		Try
			Dim objUnidadeGestoraSC As clsUnidadeGestoraRepository.clsUnidadeGestoraSC =
				clsUnidadeGestoraService.CarregaUnidadeGestoraSC(Today.Year, CShort(Me.Form.mskUG.Text))
			Me.Form.mskUG.Description = objUnidadeGestoraSC.UnidadeGestora.Descricao
			' "D7" pads the TCE code with zeros to seven digits, e.g. 1234 becomes "0001234".
			Me.Form.mskUGTCE.Text = objUnidadeGestoraSC.CodigoUgTCE.ToString("D7")

			Call SelecionaAssuntoTodos()

			Me.Form.mskUG.Enabled = False
			Call HabilitaFiltrosSituacao()

			Call CarregaChecksDispensa(objUnidadeGestoraSC.UnidadeGestora)
		Catch excMsg As MsgInterrupcaoException
			LancaMsgInterrupcao(excMsg.Message, Me.Form.mskUG)
		End Try
	End Sub

	Private Sub CarregaChecksDispensa(unidadeGestora As clsUnidadeGestoraRepository.clsUnidadeGestora)
		' A stored value outside the three known ones leaves the option buttons as they were.
		Select Case clsESfingeWSRepository.CarregaTipoConsultaDispensa(unidadeGestora.Codigo)
			Case enuTipoConsultaDispensa.Nao
				Me.Form.optDispensaNao.Value = True
			Case enuTipoConsultaDispensa.Todas
				Me.Form.optDispensaTodas.Value = True
			Case enuTipoConsultaDispensa.ComContrato
				Me.Form.optDispesnsaComContrato.Value = True
		End Select

		Me.Form.chkDispInexAPartir4000.Checked = clsESfingeWSRepository.CarregaDispesaAPartir4000(unidadeGestora.Codigo)
	End Sub

	''' <summary>
	''' Each Marcar routine clears every selection first, so the predicate alone decides what ends
	''' up selected; Refresh repaints the checkboxes.
	''' </summary>
	Friend Sub MarcarTodosAguardandoAcao()
		Call DesmarcarTodos()
		_listaAssuntos.SelecionaPorPredicate(Function(x) (x.Status = enuStatusAssunto.PENDENTE))
		Me.Form.trgAssunto.Refresh()
	End Sub

	Friend Sub MarcarValidadosCritica()
		Call DesmarcarTodos()
		_listaAssuntos.SelecionaPorPredicate(Function(x) x.Status = enuStatusAssunto.GERACAO_AVISO Or x.Status = enuStatusAssunto.GERACAO_CRITICA)
		Me.Form.trgAssunto.Refresh()
	End Sub

	Friend Sub MarcarValidadosOK()
		Call DesmarcarTodos()
		_listaAssuntos.SelecionaPorPredicate(Function(x) x.Status = enuStatusAssunto.GERACAO_OK)
		Me.Form.trgAssunto.Refresh()
	End Sub

	Friend Sub MarcarProcessandoTransmissao()
		Call DesmarcarTodos()
		_listaAssuntos.SelecionaPorPredicate(Function(x) (x.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO))
		Me.Form.trgAssunto.Refresh()
	End Sub


	Friend Sub DesmarcarTodos()
		Call AlterarSelecao(False)
	End Sub

	Friend Sub MarcarTodos()
		Call AlterarSelecao(True)
	End Sub

	''' <summary>
	''' Changes the flag on every subject in the list, not only on visible rows.
	''' </summary>
	Private Sub AlterarSelecao(selecionado As Boolean)
		_listaAssuntos.AlterarSelecaoAssuntos(selecionado)
		Me.Form.trgAssunto.Refresh()
	End Sub

	Private Sub CarregaInformacoes(assuntoSelecionado As clsESfingeViewModel.clsAssunto)
		Me.Form.browser.DocumentText = clsESfingeInfoService.MontaInfo(assuntoSelecionado)
	End Sub

	Private Sub AtualizaDadosHistorico(assuntoSelecionado As clsESfingeViewModel.clsAssunto)
		Call Me.Form.trgHistorico.Limpa()

		Me.Form.trgHistorico.InicializaGrid(assuntoSelecionado.ListaHistorico.OrderByDescending(Function(x) x.IdRegistroEsfingeOcorre).ToList,
											"Usuario", "Histórico",
											, _listaInfoHistorico)
	End Sub

	Private Sub MontaListaInfoHistorico()
		If IsNothing(_listaInfoHistorico) Then
			_listaInfoHistorico = New List(Of clsASInfoColuna)

			Dim infoPossuiJustificativa As New clsASInfoColuna("PossuiJustificativa")
			infoPossuiJustificativa.Imagens.Add(New clsASImagemColuna(-1, Global.[AS].Comum.My.Resources.Resources.imgInformacao))

			_listaInfoHistorico.Add(infoPossuiJustificativa)

			Dim infoSituacaoTransmissao As New clsASInfoColuna("SituacaoTransmissao")
			infoSituacaoTransmissao.Imagens.Add(New clsASImagemColuna(1, Global.[AS].Comum.My.Resources.Resources.pause, "Pendente"))
			infoSituacaoTransmissao.Imagens.Add(New clsASImagemColuna(3, Global.[AS].Comum.My.Resources.Resources.ok16, "Realizada"))
			infoSituacaoTransmissao.Imagens.Add(New clsASImagemColuna(4, Global.[AS].Comum.My.Resources.Resources.imgErro, "Erro"))

			_listaInfoHistorico.Add(infoSituacaoTransmissao)

			Dim infoJsonEnvio As New clsASInfoColuna("JsonEnvio")
			infoJsonEnvio.Imagens.Add(New clsASImagemColuna(1, Global.[AS].Comum.My.Resources.Resources.json16))

			_listaInfoHistorico.Add(infoJsonEnvio)

			Dim infoJsonRetorno As New clsASInfoColuna("JsonRetorno")

			AdicionaImagensJsonRetorno(infoJsonRetorno)

			_listaInfoHistorico.Add(infoJsonRetorno)

		End If
	End Sub

	''' <summary>
	''' Full transmission run: validate the selection, order the list, transmit each eligible
	''' subject, then, if any came back PROCESSANDO, wait the controller's timeout and poll their
	''' status once. Transmission errors are gathered in listaErros and shown after the progress
	''' form closes, and all subjects are deselected at the end.
	''' </summary>
	Friend Sub Transmite(codigoUG As Short)
		Dim listaErros As New List(Of clsESfingeViewModel.clsErroAssunto)

		Call ValidaStatusGeracaoTransmissao(False)

		Using progress = New frmASGenericProgress(My.Resources.MsgInfoTransmitindoAssuntos, True, True)
			' Reorders the list before transmitting, so subjects are sent in the order
			' AplicaOrdenacaoTransmissao sets; the grid is rebound only after the run.
			_listaAssuntos.AplicaOrdenacaoTransmissao()

			Using controllerTransmissao As New clsFENRETEC_TransmissaoController(codigoUG)
				Call TransmiteAssuntos(listaErros, progress, controllerTransmissao)

				If _listaAssuntos.Selecionados.Exists(Function(x) x.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO) Then
					Call AguardaTempoEsperaAtualizacaoStatus(progress, controllerTransmissao)
					Call progress.AtualizaInfo(My.Resources.MsgInfoAtualizandoStatusTransmissaoAssunto)
					' Nothing is passed as the error list, so failures while polling here are not
					' collected or shown, unlike in AtualizaStatusTransmissao.
					Call AtualizaStatusTransmissaoAssuntos(Nothing, progress, controllerTransmissao)
				End If

			End Using

			Me.Form.trgAssunto.AtualizaGrid()
			Call AtualizaQuantidades(_listaAssuntos)
		End Using

		If listaErros.Count > 0 Then
			Call ExibeErrosAssunto("Alguns dos assuntos não puderam ser transmitidos.", listaErros, "Erros na transmissão")
		End If

		Call DesmarcarTodos()
	End Sub

	''' <summary>
	''' Counts down TimeoutAtualizacaoStatus seconds with one Thread.Sleep(1000) per step on the
	''' calling thread; e.g. 5 shows 5, 4, 3, 2, 1 over about five seconds, and zero or less skips
	''' the wait.
	''' </summary>
	Private Shared Sub AguardaTempoEsperaAtualizacaoStatus(progress As frmASGenericProgress, controller As clsFENRETEC_TransmissaoController)
		progress.Status(String.Empty)
		progress.SetTotalProgress(0)

		For intSegundos As Integer = controller.TimeoutAtualizacaoStatus To 1 Step -1
			progress.AtualizaInfo(String.Format(My.Resources.MsgInfoAguardandoTempoEsperaAtualizacaoStatus, intSegundos))
			Threading.Thread.Sleep(1000)
		Next

	End Sub

	Private Sub AtualizaProgressoAssunto(progress As frmASGenericProgress, assunto As clsESfingeViewModel.clsAssunto)
		progress.Status(String.Format("Assunto: {0}{1} Processo: {2}", assunto.Assunto.Descricao, System.Environment.NewLine, assunto.Processo))
		progress.IncProgressByOne()
	End Sub

	''' <summary>
	''' Only selected subjects that are AptoParaGeracao are sent. Cancellation is checked after each
	''' subject, so the one in progress always finishes; an exception for one subject is passed to
	''' controller.TrataExcecao and the loop moves on.
	''' </summary>
	Private Sub TransmiteAssuntos(listaErros As List(Of clsESfingeViewModel.clsErroAssunto), progress As frmASGenericProgress, controller As clsFENRETEC_TransmissaoController)
		Dim enumAssuntosSelecionados = _listaAssuntos.Selecionados.Where(Function(x) x.AptoParaGeracao)

		progress.SetTotalProgress(enumAssuntosSelecionados.Count)

		For Each assunto In enumAssuntosSelecionados
			Call AtualizaProgressoAssunto(progress, assunto)

			Try
				Call TransmiteAssunto(controller, assunto)

				If progress.Cancelado Then
					clsMsg.Informacao(My.Resources.MsgTransmissaoInterrompida)

					Exit Sub
				End If
			Catch ex As Exception
				controller.TrataExcecao(assunto, listaErros, ex)
			End Try
		Next
	End Sub

	''' <summary>
	''' The subject is always regenerated first, which refreshes its criticisms and status; only if
	''' it is then AptoParaTransmissao is anything sent, and operations outside the four handled
	''' ones send nothing.
	''' </summary>
	Private Sub TransmiteAssunto(controller As clsFENRETEC_TransmissaoController, assunto As clsESfingeViewModel.clsAssunto)
		Dim arquivoBase As clsFENRETEC_ArquivoBase = GeraAssuntoTransmissao(assunto)

		If assunto.AptoParaTransmissao Then
			Select Case assunto.Operacao.Codigo
				Case clsESfingeEnumerator.enuTipoOperacao.ENVIAR, clsESfingeEnumerator.enuTipoOperacao.ALTERAR
					Dim assuntoEsfinge As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge = RetornaAssuntoEsfinge(assunto, False)
					Select Case assuntoEsfinge.CodigoFenretecEvento
						Case enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
							' The cast requires the generator to return a
							' clsFENRETEC_ArquivoPrePublicacao for this subject; any other type
							' raises InvalidCastException, which TransmiteAssuntos collects as an
							' error for this subject.
							For Each documento As clsFENRETEC_ArquivoDocumento In CType(arquivoBase, clsFENRETEC_ArquivoPrePublicacao).arquivosFisicoTexto
								UploadArquivo(controller, documento)
							Next
						Case enuAssuntoTCE.CONTRATOS
							For Each documento As clsFENRETEC_ArquivoDocumento In CType(arquivoBase, clsFENRETEC_ArquivoContrato).documentos
								UploadArquivo(controller, documento)
							Next
					End Select

					' The JSON is produced after the uploads, so every document already carries
					' the idArquivo returned by the server.
					assuntoEsfinge.JsonEnvio = clsFENRETEC_ArquivoService.GeraJson(arquivoBase, Today)
					controller.Transmite(assuntoEsfinge)
					' The register id set during controller.Transmite is copied back so later
					' status checks and cancellations address the same record.
					assunto.Assunto.IdRegistroESfinge = assuntoEsfinge.IDTCESCRegistroEsfinge

					Call AtualizaRetornoTransmissao(assunto, assuntoEsfinge)
				Case clsESfingeEnumerator.enuTipoOperacao.CANCELAR, clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO
					' RetornaAssuntoEsfinge with buscarJsonEnvio False reads JsonEnvio.Texto, so
					' the JSON is placed on the subject just for the cancellation and cleared
					' again afterwards.
					assunto.JsonEnvio.Texto = clsFENRETEC_ArquivoService.GeraJson(arquivoBase, Today)

					Call Cancela(controller, assunto, False)

					assunto.JsonEnvio.Texto = String.Empty
			End Select
		End If
	End Sub

	''' <summary>
	''' Splits the file name at its last dot, e.g. "edital.final.pdf" gives name "edital.final" and
	''' extension "pdf"; a name without a dot makes posicao -1, and Substring(0, -1) raises
	''' ArgumentOutOfRangeException to the caller.
	''' </summary>
	Private Sub UploadArquivo(controller As clsFENRETEC_TransmissaoController, documento As clsFENRETEC_ArquivoDocumento)
		Dim posicao As Integer = documento.nomeArquivo.LastIndexOf(".")
		Dim strNomeArquivo As String = documento.nomeArquivo.Substring(0, posicao)
		Dim strExtensao As String = documento.nomeArquivo.Substring(posicao + 1)

		documento.idArquivo = controller.UploadArquivo(documento.arquivoBytes, strNomeArquivo, strExtensao)
	End Sub

	''' <summary>
	''' A blank justification stops the cancellation before any request. buscarJsonEnvio True sends
	''' the JSON of the last transmitted event from the repository (Retransmite); False sends the
	''' subject's own JsonEnvio (TransmiteAssunto).
	''' </summary>
	Private Sub Cancela(controller As clsFENRETEC_TransmissaoController, assunto As clsESfingeViewModel.clsAssunto, buscarJsonEnvio As Boolean)
		If String.IsNullOrWhiteSpace(assunto.Justificativa) Then
			LancaMsgInterrupcao("É necessário informar a justificativa do cancelamento.")
		End If

		Dim assuntoEsfinge As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge = RetornaAssuntoEsfinge(assunto, buscarJsonEnvio)

		controller.Cancela(assuntoEsfinge)

		Call AtualizaRetornoTransmissao(assunto, assuntoEsfinge)
	End Sub

	''' <summary>
	''' Copies the server outcome onto the subject; a situation of PENDENTE or any unmapped value
	''' keeps the current status, and the history is reloaded so the grid shows the new occurrence.
	''' </summary>
	Private Sub AtualizaRetornoTransmissao(assunto As clsESfingeViewModel.clsAssunto,
											assuntoEsfinge As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)
		With assunto
			.CodigoControleRetorno = assuntoEsfinge.CodigoControleRetorno
			.DataHoraTransmissao = assuntoEsfinge.DataHoraTransmissao
			.Status = RetornaStatusAssunto(assuntoEsfinge.CodigoSituacaoTransmissao, .Status)
			.ListaHistorico = clsESfingeService.ConverteListaHistorico(clsFENRETEC_ConsultasComunsRepository.RetornaHistoricoEvento(assunto.Assunto.IdRegistroESfinge, .Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.CANCELAR))
		End With
	End Sub

	''' <summary>
	''' Builds the repository record from the view-model: contract and amendment ids of zero or less
	''' become Nothing, and the situation date is sent only for SITUACAO_OBRA_SERV_ENG. E.g.
	''' Contrato.ID = 0 leaves idContrato Nothing.
	''' </summary>
	Private Function RetornaAssuntoEsfinge(vmAssunto As clsESfingeViewModel.clsAssunto, buscarJsonEnvio As Boolean) As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge
		Dim idContrato As Integer? = Nothing, idTermoAditivo As Integer? = Nothing, dtSituacaoObra As Date? = Nothing
		Dim strJsonEnvio As String

		If vmAssunto.Contrato.ID > 0 Then idContrato = vmAssunto.Contrato.ID
		If vmAssunto.TermoAditivo.ID > 0 Then idTermoAditivo = vmAssunto.TermoAditivo.ID
		If vmAssunto.Assunto.Codigo = enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG Then dtSituacaoObra = vmAssunto.Complementos.DataSituacaoObra

		strJsonEnvio = vmAssunto.JsonEnvio.Texto

		If buscarJsonEnvio Then
			strJsonEnvio = clsFENRETEC_RegistroEsfingeRepository.RetornaJsonEnvioUltimoEventoTransmitido(vmAssunto.Assunto.IdRegistroESfinge)
		End If

		Return New clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge(vmAssunto.Assunto.IdRegistroESfinge, vmAssunto.CodigoUnidadeGestora,
							   vmAssunto.Assunto.Codigo, vmAssunto.CodigoControleRetorno, vmAssunto.CodigoRegistroInformacao,
							   vmAssunto.Operacao.Codigo,
							   RetornaSituacaoTransmissao(vmAssunto.Status),
							   vmAssunto.Processo.ID, idContrato, idTermoAditivo,
							   vmAssunto.DataHoraGeracao, vmAssunto.DataHoraTransmissao, strJsonEnvio, vmAssunto.JsonRetorno.Texto,
							   vmAssunto.Justificativa,
							   New clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge.clsComplemento(vmAssunto.Complementos.IdPublicacao,
							   vmAssunto.Complementos.IdPublicacaoOrgao, vmAssunto.Complementos.IdSuspensaoProcesso,
							   vmAssunto.Complementos.IdMedicaoContratoAditivo, vmAssunto.Assunto.Ocorrencia.TipoOcorrencia,
							   dtSituacaoObra))
	End Function

	''' <summary>
	''' Only the three transmission statuses have a counterpart; every generation status and
	''' PENDENTE map to PENDENTE.
	''' </summary>
	Private Function RetornaSituacaoTransmissao(status As enuStatusAssunto) As enuSituacaoTransmissao
		Select Case status
			Case enuStatusAssunto.TRANSMISSAO_OK : Return enuSituacaoTransmissao.SUCESSO
			Case enuStatusAssunto.TRANSMISSAO_ERRO : Return enuSituacaoTransmissao.ERRO
			Case enuStatusAssunto.TRANSMISSAO_PROCESSANDO : Return enuSituacaoTransmissao.PROCESSANDO
			Case Else : Return enuSituacaoTransmissao.PENDENTE
		End Select
	End Function

	''' <summary>
	''' Reverse of RetornaSituacaoTransmissao; for PENDENTE or any other situation the caller's
	''' statusAtual is returned unchanged.
	''' </summary>
	Friend Function RetornaStatusAssunto(situacao As enuSituacaoTransmissao, statusAtual As enuStatusAssunto) As enuStatusAssunto
		Select Case situacao
			Case enuSituacaoTransmissao.SUCESSO : Return enuStatusAssunto.TRANSMISSAO_OK
			Case enuSituacaoTransmissao.ERRO : Return enuStatusAssunto.TRANSMISSAO_ERRO
			Case enuSituacaoTransmissao.PROCESSANDO : Return enuStatusAssunto.TRANSMISSAO_PROCESSANDO
			Case Else : Return statusAtual
		End Select
	End Function

	''' <summary>
	''' Aborts when no selected subject is outside TRANSMISSAO_PROCESSANDO, which includes an empty
	''' selection; processing subjects are only reported, because the callers skip them anyway.
	''' </summary>
	Private Sub ValidaStatusGeracaoTransmissao(geracao As Boolean)
		Dim strGeracaoTransmissao As String, strGeradosTransmitidos As String

		If geracao Then
			strGeracaoTransmissao = "geração"
			strGeradosTransmitidos = "gerados"
		Else
			strGeracaoTransmissao = "transmissão"
			strGeradosTransmitidos = "transmitidos"
		End If

		If Not _listaAssuntos.Selecionados.Exists(Function(x) x.Status <> enuStatusAssunto.TRANSMISSAO_PROCESSANDO) Then
			LancaMsgInterrupcao(String.Format("Não existem assuntos selecionados aptos para {0}.", strGeracaoTransmissao))
		End If


		If _listaAssuntos.Selecionados.Exists(Function(x) x.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO) Then
			Call clsMsg.Informacao(String.Format("Foram selecionados assuntos que não estão aptos para {0}.{1}Estes assuntos não serão {2}.", strGeracaoTransmissao, System.Environment.NewLine, strGeradosTransmitidos))
		End If

		Call ValidaSelecaoTransmissaoAssuntoOcorrencia(geracao)
	End Sub

	''' <summary>
	''' For transmission only: a selection that includes an occurrence of type
	''' PUBLICACAO_ERRADA_REPUBLICACAO or CORRECAO_HOMOLOGACAO must contain only
	''' OCORRENCIA_LICITACAO subjects. E.g. one such occurrence plus a CONTRATOS subject aborts,
	''' while two occurrences pass.
	''' </summary>
	Private Sub ValidaSelecaoTransmissaoAssuntoOcorrencia(geracao As Boolean)
		If Not geracao Then
			If _listaAssuntos.Selecionados.Exists(Function(x) x.Assunto.Codigo = enuAssuntoTCE.OCORRENCIA_LICITACAO AndAlso
															  (x.Assunto.Ocorrencia.TipoOcorrencia = enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO OrElse
																x.Assunto.Ocorrencia.TipoOcorrencia = enuTipoOcorrencia.CORRECAO_HOMOLOGACAO)) Then
				If _listaAssuntos.Selecionados.Exists(Function(x) x.Assunto.Codigo <> enuAssuntoTCE.OCORRENCIA_LICITACAO) Then
					Call LancaMsgInterrupcao("Transmissão cancelada." & vbCrLf &
					 "As transmissões dos assuntos de ocorrência de licitação devem ocorrer separadamente dos demais assuntos, em razão da necessidade de retransmissão dos registros ao TCE-SC.")

				End If

			End If
		End If
	End Sub

	''' <summary>
	''' Generation pass that only validates: each subject in AptosParaGeracao is generated with
	''' somenteValidarCriticas True and its JSON is cleared afterwards, keeping only status,
	''' criticisms and generation time; cancellation is checked after each subject.
	''' </summary>
	Public Sub Gera()
		Call ValidaStatusGeracaoTransmissao(True)

		Using progress = New frmASGenericProgress("Gerando arquivos... Aguarde.", True, True)
			progress.SetTotalProgress(_listaAssuntos.AptosParaGeracao.Count())

			For Each assunto In _listaAssuntos.AptosParaGeracao

				progress.Status("Assunto: " & assunto.Assunto.Descricao & vbCrLf & "Processo: " & assunto.Processo.ToString)
				progress.IncProgressByOne()

				Call GeraAssunto(assunto, True)
				assunto.JsonEnvio.Texto = String.Empty

				If progress.Cancelado Then
					clsMsg.Informacao("Geração interrompida.")

					Exit For
				End If
			Next
		End Using

		Me.Form.trgAssunto.AtualizaGrid()
		Call AtualizaQuantidades(_listaAssuntos)
	End Sub

	''' <summary>
	''' Retransmission is refused when a cancellation occurrence already exists. Otherwise, after
	''' the justification dialog, an alteration occurrence is recorded, the subject is reset to
	''' pending with the operation stored on that occurrence, and the previously transmitted record
	''' is cancelled using its last sent JSON.
	''' </summary>
	Friend Sub Retransmite(codigoUG As Short)
		Dim assunto As clsESfingeViewModel.clsAssunto = Me.AssuntoSelecionado

		If clsFENRETEC_RegistroEsfingeRepository.ExisteOcorrenciaCancelamento(assunto.Assunto.IdRegistroESfinge, assunto.CodigoRegistroInformacao) Then
			Call LancaMsgInterrupcao(String.Format("Retransmissão não permitida." & Environment.NewLine &
								   "Existe uma ocorrência de cancelamento para esse registro." & Environment.NewLine &
								   "Efetue a consulta novamente para atualizar os registros."))
		End If

		Dim formRetransmissao As New frmEsfingeJustificativa() With {.Mensagem = String.Format("Realizando essa operação o registro original será cancelado e os dados do assunto serão enviados novamente." & vbCrLf &
								   "Essa operação fará com que a data de envio seja atualizada para o dia de hoje." & vbCrLf &
								   "Informe abaixo a justificativa da operação para prosseguir.")}

		If formRetransmissao.ShowDialog() = DialogResult.OK Then
			Using formProgress = New frmASGenericProgress("Gerando arquivo...", True, False)

				assunto.Justificativa = formRetransmissao.Justificativa

				' Snapshot of the event as it stands now, taken before
				' AtualizaStatusPendenteAssunto clears status and JSON.
				Dim eventoTransmitido As New clsFENRETEC_RegistroEsfingeRepository.clsEventoTransmitido() With
						{
							.SituacaoTransmissao = RetornaSituacaoTransmissao(assunto.Status),
							.TipoOperacao = assunto.Operacao.Codigo,
							.Json = assunto.JsonEnvio.Texto,
							.IdRegistroEsfinge = assunto.Assunto.IdRegistroESfinge,
							.CodigoRegistroInfo = assunto.CodigoRegistroInformacao
						}

				Dim listaJustificativaAltera As New clsEsfingeJustificativaRepository.clsListaJustificativaAltera
				listaJustificativaAltera.Add(New clsEsfingeJustificativaRepository.clsJustificativaAltera(eventoTransmitido))

				Call clsFENRETEC_RegistroEsfingeService.GravaOcorrenciaAlteracao(listaJustificativaAltera)

				' A list that is empty after the recording call is treated as a failure to record
				' the cancellation.
				If listaJustificativaAltera.Count() = 0 Then
					'Não foi possível gravar o registro de cancelamento.
					LancaMsgInterrupcao("Não foi possível gravar o registro de cancelamento.")
				End If

				' The occurrence id is read from the first entry's event after
				' GravaOcorrenciaAlteracao, and its operation type decides the subject's new
				' operation.
				Dim assuntoEsfingeOcorrencia As New clsDAO_FENRETEC_REGISTRO_ESFINGE_OCORRE(listaJustificativaAltera(0).eventoTransmitido.IdRegistroEsfingeOcorre)
				Dim operacao As clsFENRETEC_OperacaoRepository.clsOperacao = clsFENRETEC_OperacaoRepository.RetornaOperacao(assuntoEsfingeOcorrencia.ID_FENRETEC_TIPO_OPERACAO)

				Call AtualizaStatusPendenteAssunto(assunto, operacao)

				'Cancela o registro que já foi gerado (é preciso atualizar o JsonEnvio do assunto para que a transmissão do cancelamento seja realizada com sucesso)
				Using controllerTransmissao As New clsFENRETEC_TransmissaoController(codigoUG)
					Call Cancela(controllerTransmissao, assunto, True)
				End Using
			End Using

			Me.Form.trgAssunto.AtualizaGrid()
			Call AtualizaQuantidades(_listaAssuntos)
		End If
	End Sub

	''' <summary>
	''' Old criticisms must be removed before generating, otherwise AtualizaAssuntoGeracao would add
	''' the new ones next to the old in both the subject and the combined list.
	''' </summary>
	Private Sub GeraAssunto(assunto As clsESfingeViewModel.clsAssunto, somenteValidarCriticas As Boolean)
		Call RemoveCriticas(assunto)

		Dim assuntoGeracao As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao = MontaAssuntoGeracao(assunto)

		_geracaoController.Gera(assuntoGeracao, Today, somenteValidarCriticas)

		Call AtualizaAssuntoGeracao(assunto, assuntoGeracao)
	End Sub

	''' <summary>
	''' Every generation resets the return data and stamps DataHoraGeracao with Now, so a
	''' regenerated subject no longer shows the result of an earlier transmission.
	''' </summary>
	Private Sub AtualizaAssuntoGeracao(assunto As clsESfingeViewModel.clsAssunto, assuntoGeracao As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao)
		assunto.ListaCriticas.AddRange(assuntoGeracao.ListaCriticas)
		assunto.JsonEnvio = New clsESfingeViewModel.clsJson(assuntoGeracao.Json)
		assunto.Status = assuntoGeracao.StatusGeracao
		assunto.DataHoraGeracao = Now()
		assunto.JsonRetorno = New clsESfingeViewModel.clsJson(String.Empty)
		assunto.CodigoStatusRetorno = String.Empty

		_listaCriticas.AddRange(assunto.ListaCriticas)

	End Sub

	''' <summary>
	''' Same steps as GeraAssunto, but it uses the Gera overload that returns the file model, which
	''' TransmiteAssunto needs for uploads and JSON.
	''' </summary>
	Private Function GeraAssuntoTransmissao(assunto As clsESfingeViewModel.clsAssunto) As clsFENRETEC_ArquivoBase
		Call RemoveCriticas(assunto)

		Dim assuntoGeracao As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao = MontaAssuntoGeracao(assunto)

		Dim arquivoBase As clsFENRETEC_ArquivoBase = _geracaoController.Gera(assuntoGeracao, Today)

		Call AtualizaAssuntoGeracao(assunto, assuntoGeracao)

		Return arquivoBase
	End Function

	''' <summary>
	''' Criticisms are removed from the combined list one by one before the subject's own list is
	''' cleared; the order matters because the loop reads assunto.ListaCriticas.
	''' </summary>
	Private Sub RemoveCriticas(assunto As clsESfingeViewModel.clsAssunto)
		For Each itemCritica As clsPC_CriticaBase In assunto.ListaCriticas
			Call _listaCriticas.Remove(itemCritica)
		Next

		assunto.ListaCriticas.Clear()
	End Sub

	''' <summary>
	''' Maps the view-model to generation input; the amendment number goes through TryParseInteger
	''' with 0 as the fallback.
	''' </summary>
	Private Function MontaAssuntoGeracao(assunto As clsESfingeViewModel.clsAssunto) As clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao
		Return New clsFENRETEC_AssuntoGeracaoRepository.clsAssuntoGeracao With
			   {
				   .AnoNumeroContrato = assunto.Contrato.Descricao,
				   .AnoNumeroProcesso = assunto.Processo.ToString,
				   .UgProcesso = assunto.Processo.UG,
				   .CodigoAssunto = assunto.Assunto.Codigo,
				   .CodigoRegistroInformacao = assunto.CodigoRegistroInformacao,
				   .Descricao = assunto.Assunto.Descricao,
				   .IdContrato = assunto.Contrato.ID,
				   .IdProcesso = assunto.Processo.ID,
				   .IdtermoAditivo = assunto.TermoAditivo.ID,
				   .NumeroAditivo = TryParseInteger(assunto.TermoAditivo.Numero, 0),
				   .UgContrato = assunto.Contrato.UG,
				   .CodigoTipoModalidade = assunto.Modalidade.CodigoTipoModalidade,
				   .SequenciaPublicacao = assunto.Assunto.Ocorrencia.SequenciaPublicacao,
				   .CodigoSuspensao = assunto.Assunto.Ocorrencia.CodigoSuspensao,
				   .DataEvento = assunto.DataEvento,
				   .IdMedicaoContratoAditivo = assunto.Complementos.IdMedicaoContratoAditivo,
				   .TipoOcorrencia = assunto.Assunto.Ocorrencia.TipoOcorrencia,
				   .NomeTabelaTemporariaSituacao = assunto.NomeTabelaTemporariaSituacao,
				   .IdPublicacao = assunto.Complementos.IdPublicacao,
				   .IdPublicacaoOrgao = assunto.Complementos.IdPublicacaoOrgao,
				   .TipoOperacao = assunto.Operacao.Codigo,
				   .Justificativa = assunto.Justificativa
			 }
	End Function

	''' <summary>
	''' Manual status refresh for selected PROCESSANDO subjects; unlike the poll inside Transmite,
	''' errors are collected and shown in a grid.
	''' </summary>
	Public Sub AtualizaStatusTransmissao(codigoUG As Short)
		Dim listaErros As New List(Of clsESfingeViewModel.clsErroAssunto)

		Call ValidaStatusProcessamento(_listaAssuntos.Selecionados)

		Using progress = New frmASGenericProgress(My.Resources.MsgInfoAtualizandoStatusTransmissaoAssunto, True, True)
			Using controllerTransmissao As New clsFENRETEC_TransmissaoController(codigoUG)
				Call AtualizaStatusTransmissaoAssuntos(listaErros, progress, controllerTransmissao)
			End Using

			Me.Form.trgAssunto.AtualizaGrid()
			Call AtualizaQuantidades(_listaAssuntos)
		End Using

		If listaErros.Count > 0 Then
			Call ExibeErrosAssunto("Alguns dos assuntos não puderam ter seu status de transmissão atualizado.", listaErros, "Erros na atualização de status de transmissão")
		End If
	End Sub

	''' <summary>
	''' Only selected PROCESSANDO subjects are polled. All subjects are deselected afterwards, and
	''' when the controller sets RefazConsulta the list is reloaded with the current _filtro
	''' (Consulta(False)).
	''' </summary>
	Private Sub AtualizaStatusTransmissaoAssuntos(listaErros As List(Of clsESfingeViewModel.clsErroAssunto), progress As frmASGenericProgress, controller As clsFENRETEC_TransmissaoController)
		Dim enumAssuntosSelecionados = _listaAssuntos.Selecionados.Where(Function(x) x.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO)

		progress.SetTotalProgress(enumAssuntosSelecionados.Count)

		Dim refazConsulta As Boolean = False

		For Each assunto In enumAssuntosSelecionados
			Try
				Call AtualizaStatusTransmissaoAssunto(controller, assunto, progress, refazConsulta)

				If progress.Cancelado Then
					clsMsg.Informacao(My.Resources.MsgAtualizacaoInterrompida)
					Exit For
				End If
			Catch ex As Exception
				' With no list supplied, as when called from Transmite, a polling error for a
				' subject is dropped and the loop continues.
				If Not listaErros Is Nothing Then
					Call controller.TrataExcecao(assunto, listaErros, ex)
				End If
			End Try
		Next

		Call DesmarcarTodos()

		If controller.RefazConsulta Then
			Call Consulta(False)
		End If
	End Sub

	Private Sub AtualizaStatusTransmissaoAssunto(controller As clsFENRETEC_TransmissaoController, assunto As clsESfingeViewModel.clsAssunto, progress As frmASGenericProgress, ByRef refazConsulta As Boolean)
		Call AtualizaProgressoAssunto(progress, assunto)

		' buscarJsonEnvio True makes the status request carry the JSON of the last transmitted
		' event rather than the subject's in-memory JSON.
		Dim assuntoEsfinge As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge = RetornaAssuntoEsfinge(assunto, True)

		Call controller.AtualizaStatusTransmissao(assuntoEsfinge)

		Call AtualizaRetornoStatusTransmissao(assunto, assuntoEsfinge)
	End Sub

	Private Sub ExibeErrosAssunto(mensagem As String, listaErros As List(Of clsESfingeViewModel.clsErroAssunto), titulo As String)
		ExibeMensagemGrid(enuTipoAlertaGrid.Erro, mensagem, listaErros, "MensagemErro", titulo, "DetalhesErro")
	End Sub

	Private Sub ExibeMensagemGrid(tipoAlerta As enuTipoAlertaGrid, mensagem As String, lista As IList, Optional colunaAjustavel As String = "", Optional titulo As String = "", Optional campoDetalhes As String = "")
		' The alert grid is opened with a width of 830 and the given column as the one that
		' resizes.
		Call clsAlertaGridService.Show(tipoAlerta, mensagem, lista, titulo, , colunaAjustavel, , 830, , campoDetalhes)
	End Sub

	''' <summary>
	''' Copies the polled result onto the subject. A CANCELARALTERACAO that succeeded turns the
	''' subject back into a pending ENVIAR with no register code, ready for a fresh send.
	''' </summary>
	Private Sub AtualizaRetornoStatusTransmissao(assunto As clsESfingeViewModel.clsAssunto,
												assuntoEsfinge As clsFENRETEC_RegistroEsfingeRepository.clsAssuntoEsfinge)

		assunto.CodigoRegistroInformacao = assuntoEsfinge.CodigoRegistroInfo

		Call AtualizaRetornoTransmissao(assunto, assuntoEsfinge)

		assunto.CodigoStatusRetorno = assuntoEsfinge.CodigoStatusRetorno

		If assunto.Operacao.Codigo = clsESfingeEnumerator.enuTipoOperacao.CANCELARALTERACAO AndAlso assunto.Status = enuStatusAssunto.TRANSMISSAO_OK Then
			Dim operacao As clsFENRETEC_OperacaoRepository.clsOperacao = clsFENRETEC_OperacaoRepository.RetornaOperacaoPeloCodigo(clsESfingeEnumerator.enuTipoOperacao.ENVIAR)

			Call AtualizaStatusPendenteAssunto(assunto, operacao)
			assunto.CodigoRegistroInformacao = String.Empty
		End If
	End Sub

	''' <summary>
	''' Returns a subject to PENDENTE under the given operation and clears the control code, both
	''' JSON texts and the return code left by earlier sends.
	''' </summary>
	Private Sub AtualizaStatusPendenteAssunto(assunto As clsESfingeViewModel.clsAssunto, operacao As clsFENRETEC_OperacaoRepository.clsOperacao)
		assunto.Status = enuStatusAssunto.PENDENTE
		assunto.Operacao = New clsESfingeViewModel.clsAssunto.clsOperacao(operacao.Codigo, operacao.Descricao)
		assunto.CodigoControleRetorno = Nothing

		assunto.JsonEnvio = New clsESfingeViewModel.clsJson()
		assunto.CodigoStatusRetorno = String.Empty
		assunto.JsonRetorno = New clsESfingeViewModel.clsJson()
	End Sub

	''' <summary>
	''' Counterpart of ValidaStatusGeracaoTransmissao for polling: aborts when no selected subject
	''' is PROCESSANDO and only reports the others, which the poll skips.
	''' </summary>
	Private Sub ValidaStatusProcessamento(listaAssuntos As List(Of clsESfingeViewModel.clsAssunto))
		If Not listaAssuntos.Exists(Function(x) x.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO) Then
			LancaMsgInterrupcao("Não existem assuntos selecionados aptos para atualização de status de transmissão.")
		End If


		If listaAssuntos.Exists(Function(x) x.Status <> enuStatusAssunto.TRANSMISSAO_PROCESSANDO) Then
			Call clsMsg.Informacao(String.Format("Foram selecionados assuntos que não estão aptos para atualização de status de transmissão.{0}Estes assuntos não serão atualizados.", System.Environment.NewLine))
		End If

	End Sub

	Private Sub ConfiguraColunasAssunto()
		' Read from the combo when the grid is bound, so for SITUACAO_OBRA_SERV_ENG the process,
		' modality, contract and amendment columns are hidden.
		Dim blnExibeColuna = Not (clsComboBoxService.ValorSelecionado(Of enuAssuntoTCE)(Me.Form.cboAssunto) = enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG)

		Me.Form.trgAssunto.AtualizaVisibilidadeColuna("Processo", blnExibeColuna)
		Me.Form.trgAssunto.AtualizaVisibilidadeColuna("Modalidade", blnExibeColuna)
		Me.Form.trgAssunto.AtualizaVisibilidadeColuna("Contrato", blnExibeColuna)
		Me.Form.trgAssunto.AtualizaVisibilidadeColuna("TermoAditivo", blnExibeColuna)
	End Sub

	Friend Function RetornaStatusHistorico() As enuStatusAssunto
		' A history entry still pending maps to PENDENTE, since RetornaStatusAssunto falls back to
		' the default passed here.
		Return RetornaStatusAssunto(Me.HistoricoSelecionado.SituacaoTransmissao, enuStatusAssunto.PENDENTE)
	End Function

	''' <summary>
	''' Reorders the list and rebinds the grid so the new order is shown before any transmission.
	''' </summary>
	Friend Sub AplicaOrdenacaoTransmissao()
		_listaAssuntos.AplicaOrdenacaoTransmissao()

		Call InicializaGridAssuntos()
	End Sub

	Friend Function AssuntoPossuiJsonEnvio() As Boolean
		Return Me.AssuntoPossuiJsonEnvio(Me.AssuntoSelecionado)
	End Function

	Friend Function AssuntoPossuiJsonEnvio(assunto As clsESfingeViewModel.clsAssunto) As Boolean
		Return assunto.PossuiJsonEnvio
	End Function

	Friend Function AssuntoPossuiJsonRetorno() As Boolean
		Return Me.AssuntoPossuiJsonRetorno(Me.AssuntoSelecionado)
	End Function

	Friend Function AssuntoPossuiJsonRetorno(assunto As clsESfingeViewModel.clsAssunto) As Boolean
		' A return JSON is assumed to exist exactly when the subject is flagged Transmitido.
		Return assunto.Transmitido
	End Function

	Friend Function AssuntoPossuiErros() As Boolean
		Return Me.PossuiErros(Me.AssuntoSelecionado.Status, Me.AssuntoSelecionado.CodigoStatusRetorno)
	End Function

	Friend Function AssuntoPossuiErrosServidor() As Boolean
		Return Me.PossuiErrosServidor(Me.AssuntoSelecionado.Status, Me.AssuntoSelecionado.CodigoStatusRetorno)
	End Function

	Friend Function AssuntoPossuiRestricoesCons() As Boolean
		Return clsESfingeService.PossuiRestricoesCons(Me.AssuntoSelecionado.Status, Me.RetornaJsonRetornoAssunto)
	End Function

	Friend Function AssuntoPossuiValidacoesCampos() As Boolean
		Return Me.PossuiValidacoesCampos(Me.AssuntoSelecionado.Status, Me.AssuntoSelecionado.CodigoStatusRetorno)
	End Function

	Friend Sub ApresentaJsonEnvioAssunto()
		Call Me.ChamaFuncaoJsonEnvioAssunto(AddressOf ApresentaJson)
	End Sub

	Friend Sub ApresentaJsonRetornoAssunto()
		Call Me.ChamaFuncaoJsonRetornoAssunto(AddressOf Me.ApresentaJson)
	End Sub

	Friend Sub ApresentaErrosAssunto()
		Call Me.ChamaFuncaoJsonRetornoAssunto(AddressOf Me.ApresentaErros)
	End Sub

	Friend Sub ApresentaErrosServidorAssunto()
		Call Me.ChamaFuncaoJsonRetornoAssunto(AddressOf Me.ApresentaErrosServidor)
	End Sub

	Friend Sub ApresentaRestricoesConsAssunto()
		Call ApresentaRestricoesCons(Me.AssuntoSelecionado.Status, RetornaJsonRetornoAssunto())
	End Sub

	Friend Sub ApresentaValidacoesCamposAssunto()
		Call Me.ChamaFuncaoJsonRetornoAssunto(AddressOf Me.ApresentaValidacoesCampos)
	End Sub

	''' <summary>
	''' ChamaFuncaoJson skips the action when the JSON is empty, so the display routines never
	''' receive an empty string.
	''' </summary>
	Private Sub ChamaFuncaoJsonRetornoAssunto(funcao As ChamaFuncaoJsonDelegate)
		ChamaFuncaoJson(funcao, RetornaJsonRetornoAssunto())
	End Sub

	Private Sub ChamaFuncaoJsonEnvioAssunto(funcao As ChamaFuncaoJsonDelegate)
		ChamaFuncaoJson(funcao, Me.RetornaJsonEnvioAssunto())
	End Sub

	Public Sub ApresentaRetornoAssunto()
		Call ApresentaRetorno(Me.AssuntoSelecionado.Status, Me.AssuntoSelecionado.CodigoStatusRetorno, RetornaJsonRetornoAssunto())
	End Sub

	''' <summary>
	''' Only a transmitted subject has a stored return; it is read from the last transmitted event,
	''' and returning inside Using still closes the progress form.
	''' </summary>
	Private Function RetornaJsonRetornoAssunto() As String
		If Me.AssuntoSelecionado.Transmitido Then
			Using New frmASGenericProgress("Buscando Json Retorno... Aguarde.", True, False)
				Return clsFENRETEC_RegistroEsfingeRepository.RetornaJsonRetornoUltimoEventoTransmitido(Me.AssuntoSelecionado.Assunto.IdRegistroESfinge)
			End Using
		Else
			Return String.Empty
		End If
	End Function

	''' <summary>
	''' A subject that can still be sent has its JSON regenerated on demand, which also refreshes
	''' its criticisms, status and generation time, and the JSON is cleared again after reading; a
	''' transmitted or processing subject returns the last sent JSON from the repository, and any
	''' other returns an empty string.
	''' </summary>
	Private Function RetornaJsonEnvioAssunto() As String
		If Me.AssuntoSelecionado.AptoParaTransmissao Then
			Using New frmASGenericProgress("Gerando Json Envio... Aguarde.", True, False)
				Call GeraAssunto(Me.AssuntoSelecionado, False)
				Dim strJsonEnvio As String = Me.AssuntoSelecionado.JsonEnvio.Texto
				Me.AssuntoSelecionado.JsonEnvio.Texto = String.Empty

				Return strJsonEnvio
			End Using
		ElseIf Me.AssuntoSelecionado.Transmitido OrElse Me.AssuntoSelecionado.Status = enuStatusAssunto.TRANSMISSAO_PROCESSANDO Then
			Using New frmASGenericProgress("Buscando Json Envio... Aguarde.", True, False)
				Return clsFENRETEC_RegistroEsfingeRepository.RetornaJsonEnvioUltimoEventoTransmitido(Me.AssuntoSelecionado.Assunto.IdRegistroESfinge)
			End Using
		Else
			Return String.Empty
		End If
	End Function

	Friend Sub SalvaJsonEnvio()
		Call Me.ChamaFuncaoJsonEnvioAssunto(AddressOf Me.SalvaJsonEnvio)
	End Sub

	''' <summary>
	''' The file is written only when the user confirms the save dialog; cancelling writes nothing.
	''' </summary>
	Private Sub SalvaJsonEnvio(json As String)
		Using saveDialog As New SaveFileDialog
			saveDialog.Filter = "Arquivo JSON|*.json"
			saveDialog.DefaultExt = "*.json"

			saveDialog.FileName = RetornaNomeArquivo()

			If saveDialog.ShowDialog() = DialogResult.OK Then
				Call File.WriteAllText(saveDialog.FileName, json)
			End If
		End Using
	End Sub

	''' <summary>
	''' Builds "&lt;subject&gt;_&lt;process&gt;[_&lt;contract&gt;]" and turns slashes into
	''' underscores; the subject part is the enum name. E.g. a CONTRATOS subject whose process
	''' prints "12/7" and whose contract prints empty gives "CONTRATOS_12_7".
	''' </summary>
	Private Function RetornaNomeArquivo() As String
		Dim strNomeArquivo As String = String.Format("{0}_{1}", Me.AssuntoSelecionado.Assunto.Codigo, Me.AssuntoSelecionado.Processo)
		Dim strContrato As String = Me.AssuntoSelecionado.Contrato.ToString

		If Not String.IsNullOrEmpty(strContrato) Then
			strNomeArquivo += String.Format("_{0}", strContrato)
		End If

		Return strNomeArquivo.Replace("/", "_")
	End Function


	Friend Function HistoricoPossuiJsonRetorno() As Boolean
		Return Me.HistoricoPossuiJsonRetorno(Me.HistoricoSelecionado)
	End Function

	Friend Function HistoricoPossuiJsonRetorno(historico As clsESfingeViewModel.clsAssuntoHistorico) As Boolean
		Return historico.Transmitido
	End Function

	Friend Function HistoricoPossuiJustificativa(historico As clsESfingeViewModel.clsAssuntoHistorico) As Boolean
		Return Not String.IsNullOrEmpty(historico.Justificativa)
	End Function

	Friend Function HistoricoPossuiErros() As Boolean
		Return Me.PossuiErros(Me.RetornaStatusHistorico, Me.HistoricoSelecionado.CodigoStatusRetorno)
	End Function

	Friend Function HistoricoPossuiRestricoesCons() As Boolean
		Return clsESfingeService.PossuiRestricoesCons(Me.RetornaStatusHistorico, Me.RetornaJsonRetornoHistorico)
	End Function

	Friend Function HistoricoPossuiValidacoesCampos() As Boolean
		Return Me.PossuiValidacoesCampos(Me.RetornaStatusHistorico, Me.HistoricoSelecionado.CodigoStatusRetorno)
	End Function

	Friend Function HistoricoPossuiErrosServidor() As Boolean
		Return Me.PossuiErrosServidor(Me.RetornaStatusHistorico, Me.HistoricoSelecionado.CodigoStatusRetorno)
	End Function

	''' <summary>
	''' History entries read the JSON of their own occurrence id, not the last transmitted event of
	''' the subject.
	''' </summary>
	Friend Sub ApresentaJsonEnvioHistorico()
		Dim strJsonEnvio As String

		Using New frmASGenericProgress("Buscando Json Envio... Aguarde.", True, False)
			strJsonEnvio = clsFENRETEC_RegistroEsfingeRepository.RetornaJsonEnvioOcorrencia(Me.HistoricoSelecionado.IdRegistroEsfingeOcorre)
		End Using

		Call Me.ChamaFuncaoJson(AddressOf Me.ApresentaJson, strJsonEnvio)
	End Sub

	''' <summary>
	''' The justification window opens only when the history entry has text.
	''' </summary>
	Friend Sub ApresentaJustificativa()
		If Not String.IsNullOrEmpty(Me.HistoricoSelecionado.Justificativa) Then

			With Me.HistoricoSelecionado
				clsObservacaoExpandida.ChamaTelaObservacaoExpandida(.Justificativa, Me.Form, 0, False, "Justificativa")
			End With
		End If
	End Sub

	Friend Sub ApresentaJsonRetornoHistorico()
		Call Me.ChamaFuncaoJsonRetornoHistorico(AddressOf Me.ApresentaJson)
	End Sub

	Friend Sub ApresentaErrosHistorico()
		Call Me.ChamaFuncaoJsonRetornoHistorico(AddressOf Me.ApresentaErros)
	End Sub

	Friend Sub ApresentaRestricoesConsHistorico()
		Call Me.ApresentaRestricoesCons(Me.RetornaStatusHistorico, RetornaJsonRetornoHistorico())
	End Sub

	Friend Sub ApresentaValidacoesCamposHistorico()
		Call Me.ChamaFuncaoJsonRetornoHistorico(AddressOf Me.ApresentaValidacoesCampos)
	End Sub

	Friend Sub ApresentaErrosServidorHistorico()
		Call Me.ChamaFuncaoJsonRetornoHistorico(AddressOf Me.ApresentaErrosServidor)
	End Sub

	Private Sub ChamaFuncaoJsonRetornoHistorico(funcao As ChamaFuncaoJsonDelegate)
		ChamaFuncaoJson(funcao, RetornaJsonRetornoHistorico())
	End Sub

	Public Sub ApresentaRetornoHistorico()
		Call ApresentaRetorno(Me.RetornaStatusHistorico, Me.HistoricoSelecionado.CodigoStatusRetorno, RetornaJsonRetornoHistorico())
	End Sub

	''' <summary>
	''' Same rule as RetornaJsonRetornoAssunto, but the JSON is read for the selected occurrence.
	''' </summary>
	Private Function RetornaJsonRetornoHistorico() As String
		If Me.HistoricoSelecionado.Transmitido Then
			Using New frmASGenericProgress("Buscando Json Retorno... Aguarde.", True, False)
				Return clsFENRETEC_RegistroEsfingeRepository.RetornaJsonRetornoOcorrencia(Me.HistoricoSelecionado.IdRegistroEsfingeOcorre)
			End Using
		Else
			Return String.Empty
		End If
	End Function

	''' <summary>
	''' PossuiErros, PossuiErrosServidor and PossuiValidacoesCampos each need TRANSMISSAO_ERRO plus
	''' one exact return code string ("400", "500" and "422"); any other code matches none of them.
	''' </summary>
	Private Function PossuiErros(status As enuStatusAssunto, codigoStatusRetorno As String) As Boolean
		Return (status = enuStatusAssunto.TRANSMISSAO_ERRO) AndAlso
			 (codigoStatusRetorno = "400")
	End Function

	Private Function PossuiErrosServidor(status As enuStatusAssunto, codigoStatusRetorno As String) As Boolean
		Return (status = enuStatusAssunto.TRANSMISSAO_ERRO) AndAlso
			 (codigoStatusRetorno = "500")
	End Function

	Private Function PossuiValidacoesCampos(status As enuStatusAssunto, codigoStatusRetorno As String) As Boolean
		Return (status = enuStatusAssunto.TRANSMISSAO_ERRO) AndAlso
			 (codigoStatusRetorno = "422")
	End Function

	Private Sub ApresentaJson(json As String)
		Dim strJson As String = json

		' Holding Ctrl skips RemoveArquivoDoJson and shows the JSON exactly as stored.
		If Not My.Computer.Keyboard.CtrlKeyDown Then

			Using New frmASGenericProgress("Formatando Json... Aguarde.", True, False)
				strJson = clsESfingeService.RemoveArquivoDoJson(json)
			End Using

		End If

		clsObservacaoExpandida.ChamaTelaObservacaoExpandida(strJson, Me.Form, 0, False, "Json")
	End Sub

	Friend Function PossuiErroAssuntoJaEnviado() As Boolean
		Return clsESfingeService.PossuiErroAssuntoJaEnviado(Me.AssuntoSelecionado)
	End Function

	''' <summary>
	''' True when the already-sent error exists and a processing record exists but the service finds
	''' no subject already sent.
	''' </summary>
	Friend Function ErroJaEnviadoPossuiProcessandoAnterior() As Boolean
		Return clsESfingeService.PossuiErroAssuntoJaEnviado(Me.AssuntoSelecionado) AndAlso clsESfingeService.PossuiRegistroProcessando(Me.AssuntoSelecionado) AndAlso
				Not clsESfingeService.PossuiAssuntoJaEnviado(Me.AssuntoSelecionado)
	End Function

	Friend Function ErroRemessaInexistenteCancelamento() As Boolean
		Return clsESfingeService.ErroRemessaInexistenteCancelamento(Me.AssuntoSelecionado)
	End Function

	Private Sub ApresentaErros(json As String)
		Dim retornoTransmissaoErro As clsESfingeViewModel.clsRetornoTransmissaoErro

		' Text that cannot be parsed still gets shown: it becomes the message of an empty error
		' object.
		Try
			retornoTransmissaoErro = JsonConvert.DeserializeObject(Of clsESfingeViewModel.clsRetornoTransmissaoErro)(json)
		Catch
			retornoTransmissaoErro = New clsESfingeViewModel.clsRetornoTransmissaoErro
			retornoTransmissaoErro.mensagem = json
		End Try

		If Not retornoTransmissaoErro Is Nothing Then
			Dim lista As IList
			Dim colunaAjustavel As String

			' A response without an erros list is shown as a single row built from the top-level
			' object.
			If retornoTransmissaoErro.erros Is Nothing Then
				lista = New List(Of clsESfingeViewModel.clsRetornoTransmissaoErro)
				lista.Add(retornoTransmissaoErro)
				colunaAjustavel = "mensagem"
			Else
				lista = retornoTransmissaoErro.erros
				colunaAjustavel = "mensagem"
			End If

			Call ExibeMensagemGrid(enuTipoAlertaGrid.Alerta, "Erros de Transmissão", lista, colunaAjustavel, , "")
		End If
	End Sub

	Private Sub ApresentaErrosServidor(json As String)
		Dim retornoTransmissaoErroServidor As clsESfingeViewModel.clsRetornoTransmissaoErroServidor


		' A deserialisation failure here ends the action with an interruption message instead of
		' showing the raw text.
		Try
			retornoTransmissaoErroServidor = JsonConvert.DeserializeObject(Of clsESfingeViewModel.clsRetornoTransmissaoErroServidor)(json)
		Catch ex As Exception
			Call LancaMsgInterrupcao("Não foi possível apresentar o erro, verifique o json de retorno.")
		End Try

		If Not retornoTransmissaoErroServidor Is Nothing Then
			Dim lista As IList
			Dim colunaAjustavel As String

			lista = New List(Of clsESfingeViewModel.clsRetornoTransmissaoErroServidor)
			lista.Add(retornoTransmissaoErroServidor)
			colunaAjustavel = "error_"

			Call ExibeMensagemGrid(enuTipoAlertaGrid.Alerta, "Erros de Transmissão", lista, colunaAjustavel, , "")
		End If
	End Sub

	Private Sub ApresentaRestricoesCons(status As enuStatusAssunto, json As String)
		Dim listaRestricoesCons As List(Of clsESfingeViewModel.clsRestricoesCONs)

		' The restrictions are read from objetoErro on an error response and from restricoesCONs
		' on a success response.
		Select Case status
			Case enuStatusAssunto.TRANSMISSAO_ERRO
				listaRestricoesCons = JsonConvert.DeserializeObject(Of clsESfingeViewModel.clsRetornoTransmissaoErro)(json).objetoErro
			Case enuStatusAssunto.TRANSMISSAO_OK
				listaRestricoesCons = JsonConvert.DeserializeObject(Of clsESfingeViewModel.clsRetornoTransmissaoSucesso)(json).restricoesCONs
		End Select

		If Not listaRestricoesCons Is Nothing Then
			Call ExibeMensagemGrid(enuTipoAlertaGrid.Alerta, "Restrições CONs", listaRestricoesCons, "descricaoRestricao", , "complementoMensagem")
		End If
	End Sub

	Private Sub ApresentaValidacoesCampos(json As String)
		Dim retornoTransmissaoValidacoesCampo As clsESfingeViewModel.clsRetornoTransmissaoValidacoesCampos = JsonConvert.DeserializeObject(Of clsESfingeViewModel.clsRetornoTransmissaoValidacoesCampos)(json)

		If Not retornoTransmissaoValidacoesCampo Is Nothing Then
			Dim lista As IList
			Dim colunaAjustavel As String

			' Without a list of field messages the top-level object is shown as one row and no
			' details field is named.
			If retornoTransmissaoValidacoesCampo.mensagenValidacaoCampos Is Nothing Then
				lista = New List(Of clsESfingeViewModel.clsRetornoTransmissaoValidacoesCampos)
				lista.Add(retornoTransmissaoValidacoesCampo)
				colunaAjustavel = String.Empty
			Else
				lista = retornoTransmissaoValidacoesCampo.mensagenValidacaoCampos
				colunaAjustavel = "mensagem"
			End If

			Call ExibeMensagemGrid(enuTipoAlertaGrid.Alerta, "Validações de Campos", lista, , , colunaAjustavel)
		End If
	End Sub

	''' <summary>
	''' Picks one view in priority order: restrictions first, then the "400", "422" and "500" cases,
	''' and otherwise the plain JSON; an empty JSON shows nothing.
	''' </summary>
	Private Sub ApresentaRetorno(status As enuStatusAssunto, codigoStatusRetorno As String, json As String)
		If Not String.IsNullOrEmpty(json) Then

			If clsESfingeService.PossuiRestricoesCons(status, json) Then
				Call ApresentaRestricoesCons(status, json)
			ElseIf Me.PossuiErros(status, codigoStatusRetorno) Then
				Call ApresentaErros(json)
			ElseIf Me.PossuiValidacoesCampos(status, codigoStatusRetorno) Then
				Call ApresentaValidacoesCampos(json)
			ElseIf Me.PossuiErrosServidor(status, codigoStatusRetorno) Then
				Call ApresentaErrosServidor(json)
			Else
				Call ApresentaJson(json)
			End If
		End If
	End Sub

	''' <summary>
	''' Signature shared by every routine that displays or saves a JSON string, letting
	''' ChamaFuncaoJson apply the empty check once.
	''' </summary>
	Private Delegate Sub ChamaFuncaoJsonDelegate(json As String)

	Private Sub ChamaFuncaoJson(funcao As ChamaFuncaoJsonDelegate, json As String)
		If Not String.IsNullOrEmpty(json) Then
			funcao.Invoke(json)
		End If
	End Sub

	''' <summary>
	''' Button captions used as keys for sbbButtonBar.ButtonEnabled; each value must match the
	''' caption on the button bar for HabilitaBotoes to reach the button.
	''' </summary>
	Public MustInherit Class enuBotoes
		Public Shared Property Consulta As String = "Consulta"
		Public Shared Property Valida As String = "Valida"
		Public Shared Property Criticas As String = "Visualiza Críticas"
		Public Shared Property Transmite As String = "Transmite"
		Public Shared Property AtualizaStatusTransmissao As String = "Atualiza Status Transmissão"
		Public Shared Property AplicaOrdenacaoTransmissao As String = "Aplica Ordenação Transmissão"
		Public Shared Property Limpa As String = "Limpa"
		Public Shared Property EditaFiltros As String = "Edita Filtros"
	End Class

	''' <summary>
	''' Values passed to tabAuxiliar.TabVisible as the tab index; Justificativa is the one this
	''' controller shows and hides.
	''' </summary>
	Private Enum enuTabAuxiliar As Short
		Info = 1
		Historico = 0
		Justificativa = 2
	End Enum

End Class

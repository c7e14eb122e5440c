' Drives an accountability-submission screen: it reads filter fields, lists the matching subjects,
' and validates, transmits, cancels and polls subjects through a web-service controller. The flow
' starts when MontaFiltros turns form fields into _filtro. FuncoesESfinge.RetornaListaAssuntos
' then fills _listaAssuntos, which feeds the trgAssunto grid. Grid selections on the list items
' then drive the Transmite, Cancelar and AtualizaStatusTransmissao passes, and each of these
' writes the returned codes, timestamps and history back onto the same view-model objects.
' AssociaCampo must register each form control before AssociaObjetosVinculados copies them onto
' the form and the grid fields. The unit-code validation then builds the secondary filter that the
' query reuses.
Imports JALTENOR.CP.Aplicacao
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports Newtonsoft.Json
Imports Torravo.CP
Imports Torravo.[AS]
Imports Torravo.LC
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports [AS].Comum
Imports JALTENOR.CP.Dominio.EsfingeClassesTransmissao
Imports JALTENOR.CP.Dominio.ESfingeConstantes

''' <summary>
''' Controller for frmESfinge; the base class exposes the form as Form, and the second constructor
''' argument is passed as True to clsControllerBase.
''' </summary>
Public Class ESfingeController
    Inherits clsControllerBase(Of frmESfinge)

    ''' <summary>
    ''' Persistence services created once in the constructor and reused for every cancellation and
    ''' manual-registration call.
    ''' </summary>
    Private _registroEsfingeService As RegistroEsfingeService
    Private _esfingeInfoServico As ESfingeInfoServico
    ''' <summary>
    ''' Resolves an Operacao from a stored operation id or code when a subject is reset to pending.
    ''' </summary>
    Private _operacaoDAO As OperacaoDAO
    ''' <summary>
    ''' Reads the last transmitted send/return JSON of a record and checks for existing cancellation
    ''' occurrences.
    ''' </summary>
    Private _RegistroEsfingeDAO As RegistroEsfingeConsultaDAO
    ''' <summary>
    ''' Reads and writes occurrence rows; calls that touch it pass glbDataBaseIAODBC explicitly.
    ''' </summary>
    Private _registroEsfingeOcorreDAO As RegistroEsfingeOcorrenciaDAO
    ''' <summary>
    ''' Set to True by InicializaFiltrado when the screen is opened with a ready-made filter instead
    ''' of from its own fields.
    ''' </summary>
    Public Property ConsultaDireta As Boolean
    ''' <summary>
    ''' Query criteria: replaced by Limpar, filled from the form by MontaFiltros or handed in by
    ''' InicializaFiltrado, and also passed to MontaInfo for the info panel.
    ''' </summary>
    Private _filtro As FiltroEsfinge = New FiltroEsfinge()
    ''' <summary>
    ''' Result of the last query; its Count gates the buttons in HabilitaBotoes, and the selection
    ''' flag of each item decides what the mark, transmit and status passes act on.
    ''' </summary>
    Private _listaAssuntos As ListaAssuntosConsultados = New ListaAssuntosConsultados()
    ''' <summary>
    ''' Emptied by Limpar together with the subject list.
    ''' </summary>
    Private _listaCriticas As List(Of CriticaBase) = New List(Of CriticaBase)()
    ''' <summary>
    ''' Column setup for the history grid, built lazily by MontaListaInfoHistorico and reused on
    ''' every history refresh so the images are not rebuilt each time.
    ''' </summary>
    Private _listaInfoHistorico As List(Of clsASInfoColuna)


#Region "Variáveis Objeto Torravo.CP"
    'Declaração do objeto para análise da UG
    Private glfGrupoUnidadeGestora As objGrupoUnidadeGestora
    'Declaração do objeto para manipulação da grid
    Private glfGridFiltro As SUGrid
    ''' <summary>
    ''' Filled from the linked-object registry in AssociaObjetosVinculados.
    ''' </summary>
    Private glfGridDados As asGrid
    'Variavel para utilizar nas consultas junto ao portal
    Private glfFiltro As clsFiltro
    'código de unidade gestora para usar na chamada do portal
    Private glfUnidadeGestora As Short
    ''' <summary>
    ''' Registry keyed by typPainelPrestacaoContasTCE that AssociaCampo fills;
    ''' AssociaObjetosVinculados reads it back, so both depend on the same enum values.
    ''' </summary>
    Private glfObjetosVinculados As clsObjetosVinculados = New clsObjetosVinculados()
    Private glfConfiguracaoCamposGrid As clsConfiguracaoCamposGrid

#End Region

    ''' <summary>
    ''' Declared WithEvents; Class_Terminate_VB6 sets it to Nothing during disposal.
    ''' </summary>
    Private WithEvents glfGridData As clsGridData


    ''' <summary>
    ''' Reads the grid's current row on every access, so consecutive reads can differ if the
    ''' selection changes. PossuiAssuntoSelecionado treats a Nothing value as "no subject selected".
    ''' </summary>
    Public ReadOnly Property AssuntoSelecionado As EsfingeAssuntoViewModel
        Get
            Return Form.trgAssunto.RegistroSelecionado
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as AssuntoSelecionado for the history grid; RetornaStatusHistorico and the
    ''' Historico* helpers all read through it.
    ''' </summary>
    Public ReadOnly Property HistoricoSelecionado As EsfingeAssuntoHistoricoViewModel
        Get
            Return Form.trgHistorico.RegistroSelecionado
        End Get
    End Property

    ''' <summary>
    ''' Creates the services and DAOs up front; the filter objects and the unit-group helper are
    ''' created later, in Form_Load and InicializarFiltro.
    ''' </summary>
    Public Sub New(ByVal form As frmESfinge)
        MyBase.New(form, True)
        _registroEsfingeService = New RegistroEsfingeService()
        _esfingeInfoServico = New ESfingeInfoServico()
        _operacaoDAO = New OperacaoDAO()
        _RegistroEsfingeDAO = New RegistroEsfingeConsultaDAO()
        _registroEsfingeOcorreDAO = New RegistroEsfingeOcorrenciaDAO()
    End Sub

    ''' <summary>
    ''' Load order: the unit-group helper is created first because later unit-code validation
    ''' depends on it. Default field values and combos come next, then an empty subject grid.
    ''' HabilitaBotoes runs last and finds an empty list, so all result-dependent buttons start
    ''' disabled.
    ''' </summary>
    Protected Overrides Sub Form_Load()
        MyBase.Form_Load()
        Try
            glfGrupoUnidadeGestora = New objGrupoUnidadeGestora()

            subInicializaValorCampos()

            InicializaGridAssuntosEmBranco()

            HabilitaBotoes()

        Catch ex As Exception
            ' Any failure during load is reported through ExibeException and the remaining steps
            ' are skipped.
            Call ExibeException(Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Field identifiers shared by the validation dispatcher, the button dispatcher and the
    ''' linked-object registry; their numeric values are the keys passed to glfObjetosVinculados.
    ''' </summary>
    Public Enum typPainelPrestacaoContasTCE
        dtVencimentoInicial = 1
        dtVencimentoFinal = 2
        dtEmissaoInicial = 3
        dtEmissaoFinal = 4
        Situacao = 5
        ModuloPlanejamento = 6
        ModuloExecucaoOrcamentaria = 7
        ModuloRegistrosContabeis = 8
        ModuloGestaoFiscal = 9
        Assunto = 10
        UnidadeGestora = 11
        GridFiltros = 12
        GridDados = 13
        GridHistorico = 14
        optPlanejamento = 15

    End Enum
#Region "suValidaCampo"

    ''' <summary>
    ''' Focus-loss entry point: always validates with the generic field check (supValidaCampo)
    ''' enabled.
    ''' </summary>
    Function LostFocus(ByVal parCampo As typPainelPrestacaoContasTCE) As Boolean

        LostFocus = ValidarCampo(parCampo, True)

    End Function

    ''' <summary>
    ''' Dispatches per field. Situacao is accepted unconditionally. Any field without a case here
    ''' (the emission dates, the module options other than optPlanejamento, Assunto and the grids)
    ''' returns False.
    ''' </summary>
    Private Function ValidarCampo(ByVal parCampo As typPainelPrestacaoContasTCE, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        Select Case parCampo
            Case typPainelPrestacaoContasTCE.dtVencimentoInicial
                ValidarCampo = ValidaVencimentoInicial(parExecutaSupValidaCampo)

            Case typPainelPrestacaoContasTCE.dtVencimentoFinal
                ValidarCampo = ValidaVencimentoFinal(parExecutaSupValidaCampo)

            Case typPainelPrestacaoContasTCE.Situacao
                ValidarCampo = True

            Case typPainelPrestacaoContasTCE.UnidadeGestora
                ValidarCampo = ValidaUnidadeGestora(parExecutaSupValidaCampo)

            Case typPainelPrestacaoContasTCE.optPlanejamento
                ValidarCampo = ValidaAssuntoPlanejamento(parExecutaSupValidaCampo)
            Case Else
                ValidarCampo = False
        End Select
    End Function

#End Region

    Public Sub AssociaObjetosVinculados()

        Form.mskcdUG = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.UnidadeGestora)

        Form.mskdtInicial = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.dtVencimentoInicial)

        Form.mskdtFinal = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.dtVencimentoFinal)

        Form.cboSituacaoTransmissao = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.Situacao)

        Form.cboAssunto = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.Assunto)

        Form.optPlanejamento = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.ModuloPlanejamento)

        Form.optExecucaoOrcamentaria = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.ModuloExecucaoOrcamentaria)

        Form.optRegistrosContabeis = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.ModuloRegistrosContabeis)

        Form.optGestaoFiscal = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.ModuloGestaoFiscal)


        glfGridFiltro = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.GridFiltros)
        glfGridDados = glfObjetosVinculados.Objeto(typPainelPrestacaoContasTCE.GridDados)

    End Sub

    Public Sub AssociaCampo(ByVal parNomeCampo As typPainelPrestacaoContasTCE, ByVal parCampo As Object)

        glfObjetosVinculados.Assign(parNomeCampo, parCampo)

    End Sub

#Region "Validacao Tela campos"

    ''' <summary>
    ''' Runs in order: the optional generic field check, both dates filled, the final date within
    ''' the exercise, then the range check. When supValidaCampo reports False the function returns
    ''' True straight away, and none of the later checks run.
    ''' </summary>
    Private Function ValidaVencimentoFinal(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(Form.mskdtFinal) Then
                ValidaVencimentoFinal = True
                Exit Function
            End If
        End If

        ' The initial date is required here too, because the range comparison below needs both
        ' values.
        If Not supCampoPreenchido(Form.mskdtInicial) Then
            ValidaVencimentoFinal = False
            Exit Function
        End If

        If Not supCampoPreenchido(Form.mskdtFinal) Then
            ValidaVencimentoFinal = False
            Exit Function
        End If

        If Not ValidaDataNoExercicio(Form.mskdtFinal.Text) Then
            ValidaVencimentoFinal = False
            Exit Function
        End If

        ' DateDiff counts whole days from the initial to the final date. Equal dates give 0 and
        ' pass; a final date five days earlier gives -5, which triggers the message and returns
        ' False.
        If VB6VariantMethods.DateDiff6("d", Form.mskdtInicial.Text, Form.mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            Call supSMsgBox("Data Final menor que Data Inicial!", vbCritical)
            ValidaVencimentoFinal = False
            Exit Function
        End If

        ValidaVencimentoFinal = True
    End Function

    ''' <summary>
    ''' Same early exit as the final-date check, followed by the required-field check and the
    ''' exercise-year check; there is no range check from this side.
    ''' </summary>
    Private Function ValidaVencimentoInicial(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(Form.mskdtInicial) Then
                ValidaVencimentoInicial = True
                Exit Function
            End If
        End If

        If Not supCampoPreenchido(Form.mskdtInicial) Then
            ValidaVencimentoInicial = False
            Exit Function
        End If

        If Not ValidaDataNoExercicio(Form.mskdtInicial.Text) Then
            ValidaVencimentoInicial = False
            Exit Function
        End If

        ValidaVencimentoInicial = True
    End Function

    ''' <summary>
    ''' The date arrives as a Date, and callers pass the text of a masked box, so the text is
    ''' converted on entry. Only the year is compared with glbExercicio: any day of the exercise
    ''' year passes, and any other year shows the message and returns False.
    ''' </summary>
    Private Function ValidaDataNoExercicio(ByVal parData As Date) As Boolean

        If parData.Year <> glbExercicio Then
            Call supSMsgBox(String.Format("Não é permetido utilizar uma data de outro exercício que {0}.", glbExercicio), vbCritical)
            ValidaDataNoExercicio = False
            Exit Function
        End If

        ValidaDataNoExercicio = True
    End Function

    ''' <summary>
    ''' Accepts the unit code in stages. A blank box is filled with "9999". With the Planejamento
    ''' module only "9999" is accepted. The code must then pass the group check for the
    ''' accountability group type. Only after that is the secondary filter built or refreshed, and
    ''' the code stored in glfUnidadeGestora.
    ''' </summary>
    Private Function ValidaUnidadeGestora(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(Form.mskcdUG) Then
                ValidaUnidadeGestora = True
                Exit Function
            End If
        End If

        ' An empty or whitespace code is replaced rather than rejected, so the group check below
        ' always receives a value.
        If String.IsNullOrWhiteSpace(Form.mskcdUG.Text) Then
            Form.mskcdUG.Text = "9999"
        End If

        ' Planejamento accepts only "9999", the value the message presents as the consolidated
        ' unit; any other typed code stops here with a warning.
        If Form.optPlanejamento.Checked AndAlso Form.mskcdUG.Text <> "9999" Then
            Call supSMsgBox("Para geração do Planejamento, somente é permitido informar UG Consolidada.", vbExclamation)
            ValidaUnidadeGestora = False
            Exit Function
        End If

        ' The third argument is the inverse of the focus-loss flag, so calls without the generic
        ' field check pass True to the group validation.
        If Not glfGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(Form.mskcdUG, enuTipoGrupoUnidadeGestora.PrestacaoContas_TCE_MG, Not parExecutaSupValidaCampo) Then

            ValidaUnidadeGestora = False
            Exit Function
        End If

        ' The filter is built only after the unit code has passed every check, so clsFiltro always
        ' receives an accepted unit.
        Call InicializarFiltro()

        ' The masked text is converted to Short on assignment; this is the unit code kept for
        ' portal calls.
        glfUnidadeGestora = Form.mskcdUG.Text

        ValidaUnidadeGestora = True
    End Function

    ''' <summary>
    ''' Tied to the Planejamento option. It runs the same generic check on the unit box, then forces
    ''' "9999" whenever the option is checked, so switching to Planejamento overwrites a previously
    ''' typed unit.
    ''' </summary>
    Private Function ValidaAssuntoPlanejamento(ByVal parExecutaSupValidaCampo As Boolean) As Boolean
        If parExecutaSupValidaCampo Then
            If Not supValidaCampo(Form.mskcdUG) Then
                ValidaAssuntoPlanejamento = True
                Exit Function
            End If
        End If

        If Form.optPlanejamento.Checked Then
            Form.mskcdUG.Text = "9999"
        End If

        ValidaAssuntoPlanejamento = True
    End Function

#End Region
    ''' <summary>
    ''' Button dispatcher. The two date fields open a calendar at the given top and left position,
    ''' and the unit field opens the group lookup for the accountability group type. The function
    ''' returns True whatever field is passed.
    ''' </summary>
    Function ClickButton(ByVal parCampo As typPainelPrestacaoContasTCE, Optional ByVal parTopo As Integer = 0, Optional ByVal parEsquerda As Integer = 0) As Boolean

        Select Case parCampo

            Case typPainelPrestacaoContasTCE.dtVencimentoInicial
                'Chama a rotina para disponibilizar a tela do calendario 
                SubMostraTelaCalendario(Form.mskdtInicial, parTopo, parEsquerda)

            Case typPainelPrestacaoContasTCE.dtVencimentoFinal
                'Chama a rotina para disponibilizar a tela do calendario 
                SubMostraTelaCalendario(Form.mskdtFinal, parTopo, parEsquerda)

            Case typPainelPrestacaoContasTCE.UnidadeGestora
                'Chama a rotina para disponibilizar a tela de pesquisa de Unidade Gestora
                Call glfGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(Form.mskcdUG, enuTipoGrupoUnidadeGestora.PrestacaoContas_TCE_MG, "")

        End Select

        Return True
    End Function

    ''' <summary>
    ''' On the first call it creates clsFiltro and fully initializes it with the filter grid, the
    ''' unit and the field set. Later calls only update the unit. In both cases the unit is the
    ''' group's consolidated code when the group is consolidated, and otherwise the text typed in
    ''' the box.
    ''' </summary>
    Function InicializarFiltro() As Boolean

        Dim parNovoFiltro As Boolean = False
        ' The secondary field list is built on every call, but only the first (initializing) call
        ' uses it.
        Dim parLista As clsContainer = IncluirFiltrosSegundarios()

        If glfFiltro Is Nothing Then
            glfFiltro = New clsFiltro()
            parNovoFiltro = True
        End If

        If parNovoFiltro Then
            ' The two enuCamposDoFiltro values are added together to request both fields at once;
            ' the container with the three extra fields goes in as the secondary list.
            glfFiltro.sub_Inicializa_LOA(glfGridFiltro, If(glfGrupoUnidadeGestora.Consolidado, glfGrupoUnidadeGestora.inGrupoUnidadeGestoraPrestacaoContasConsolidado, Form.mskcdUG.Text), enuCamposDoFiltro.LocalDoGasto + enuCamposDoFiltro.FonteDeRecurso, Me, True, enuPosicaoDados.NaVerticalPorRegistro, #12/30/1899#, False, parLista, "")
        Else
            glfFiltro.UnidadeGestora = If(glfGrupoUnidadeGestora.Consolidado, glfGrupoUnidadeGestora.inGrupoUnidadeGestoraPrestacaoContasConsolidado, Form.mskcdUG.Text)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns a container with one idCampo row for each of three extra filter fields, in insertion
    ''' order: detailed resource source, SOF origin source and agreement.
    ''' </summary>
    Private Function IncluirFiltrosSegundarios() As clsContainer
        Dim campos As clsContainer = New clsContainer()

        subIncluirFiltros(campos, enuCamposDoFiltro.FonteRecursosDetalhadaStn)

        subIncluirFiltros(campos, enuCamposDoFiltro.FonteOrigemSOF)

        subIncluirFiltros(campos, enuCamposDoFiltro.Convenio)

        Return campos

    End Function

    ''' <summary>
    ''' While the container is still empty, the integer idCampo field is declared first. Each call
    ''' then inserts a new row and writes the field id into it. With the three calls above, the
    ''' first call declares the field and adds a row, and the next two calls only add rows.
    ''' </summary>
    Private Sub subIncluirFiltros(parCampos As clsContainer, paridCampo As enuCamposDoFiltro)

        If parCampos.Count = 0 Then
            Call parCampos.AddField("idCampo", 0)
        End If

        Call parCampos.Insert()

        parCampos.FieldByName("idCampo").AsInteger = paridCampo

    End Sub

    ''' <summary>
    ''' Positions the subject combo on the entry whose item data is 0.
    ''' </summary>
    Friend Sub SelecionaAssuntoTodos()
        clsComboBoxService.SelecionaValor(Form.cboAssunto, 0)
    End Sub


    ''' <summary>
    ''' Resets only the in-memory query state; the grids and the browser panel keep showing old data
    ''' until RefazConsulta or InicializaGrid redraws them.
    ''' </summary>
    Friend Sub Limpar()
        _filtro = New FiltroEsfinge()
        _listaAssuntos.Clear()
        _listaCriticas.Clear()
    End Sub

    ''' <summary>
    ''' Clears the secondary filter values without discarding the clsFiltro instance, so a later
    ''' InicializarFiltro call only updates the unit.
    ''' </summary>
    Friend Sub LimparFiltrosSecundarios()

        If glfFiltro IsNot Nothing Then
            glfFiltro.subClear()
        End If

    End Sub

    ''' <summary>
    ''' Every result-dependent button follows whether the last query returned anything. The
    ''' transmission-ordering button additionally requires development mode. The non-short-circuit
    ''' And means supModoDesenvolvimento is called even when the list is empty.
    ''' </summary>
    Friend Sub HabilitaBotoes()
        Dim ativo As Boolean = _listaAssuntos.Count > 0

        Form.sbbButtonBar.ButtonEnabled(enuBotoes.Criticas) = ativo
        Form.sbbButtonBar.ButtonEnabled(enuBotoes.Transmite) = ativo
        Form.sbbButtonBar.ButtonEnabled(enuBotoes.Valida) = ativo
        Form.sbbButtonBar.ButtonEnabled(enuBotoes.EditaFiltros) = ativo
        Form.sbbButtonBar.ButtonEnabled(enuBotoes.AtualizaStatusTransmissao) = ativo
        Form.sbbButtonBar.ButtonEnabled(enuBotoes.AplicaOrdenacaoTransmissao) = ativo And supModoDesenvolvimento()
    End Sub


    ''' <summary>
    ''' Retransmission is offered only for a transmitted subject whose operation is Inclusao or
    ''' Retificacao; cancellations and alterations are excluded even after a successful send.
    ''' </summary>
    Friend Function AssuntoPermiteRetransmitir() As Boolean
        Return AssuntoSelecionado.Status = enuStatusAssunto.Transmitido _
            AndAlso (AssuntoSelecionado.Operacao.Codigo = enuTipoOperacao.Inclusao _
            OrElse AssuntoSelecionado.Operacao.Codigo = enuTipoOperacao.Retificacao)
    End Function

    Friend Function AssuntoAptoParaTransmissao() As Boolean
        Return AssuntoSelecionado.AptoParaTransmissao
    End Function


    ''' <summary>
    ''' Overload for the grid's current row; the one below accepts any subject.
    ''' </summary>
    Friend Function AssuntoPossuiCriticas() As Boolean
        Return AssuntoPossuiCriticas(AssuntoSelecionado)
    End Function

    ''' <summary>
    ''' Both kinds of critique status, from the consolidation and from the validator, count as
    ''' having critiques.
    ''' </summary>
    Friend Function AssuntoPossuiCriticas(assunto As EsfingeAssuntoViewModel) As Boolean
        Return assunto.Status = enuStatusAssunto.ComCriticaCons OrElse assunto.Status = enuStatusAssunto.ComCriticaValidador
    End Function

    ''' <summary>
    ''' ValidaSelecao is called before the checkbox is toggled, so the selection flips only after
    ''' that call returns.
    ''' </summary>
    Public Sub ValidaSelecionado()

        FuncoesESfinge.ValidaSelecao(AssuntoSelecionado)

        AssuntoSelecionado.Selecionado = Not AssuntoSelecionado.Selecionado
    End Sub

    ''' <summary>
    ''' The initial date becomes the first day of the exercise, and the final date becomes today,
    ''' clamped into the exercise year. If today's year is before the exercise, the final date is
    ''' its first day; if it is after, the last day. For example, with the exercise one year behind
    ''' the current year, the range is the whole exercise year.
    ''' </summary>
    Private Sub SugereDataReferencia()
        Form.mskdtInicial.Text = $"01/01/{glbExercicio}"
        Form.mskdtFinal.Text = fugRetornaDataCorrente()

        If Year(fugRetornaDataCorrente()) < glbExercicio Then
            Form.mskdtFinal.Text = "01/01/" & glbExercicio
        ElseIf Year(fugRetornaDataCorrente()) > glbExercicio Then
            Form.mskdtFinal.Text = "31/12/" & glbExercicio
        End If

        Return
    End Sub

    ''' <summary>
    ''' When the current list holds generated but untransmitted subjects and PerguntaNao returns
    ''' True, LancaSilentAbort is called before anything is queried. Filters are rebuilt from the
    ''' form only when requested. An empty result redraws an empty grid and is reported. Otherwise
    ''' the grid is filled, the buttons are recomputed and focus moves to the subject grid.
    ''' </summary>
    Public Sub Consulta(inMontaFiltros As Boolean)
        If PossuiAssuntosGerados() AndAlso clsMsg.PerguntaNao("Assuntos gerados e não transmitidos deverão ser gerados novamente. Confirma a nova consulta?", False) Then
            LancaSilentAbort(Nothing)
        End If

        ' InicializaFiltrado passes False so that the filter it supplied is not overwritten by the
        ' form fields.
        If inMontaFiltros Then
            MontaFiltros()
        End If

        ' glfFiltro is passed as-is; it stays Nothing until a unit code has gone through
        ' ValidaUnidadeGestora.
        _listaAssuntos = FuncoesESfinge.RetornaListaAssuntos(_filtro, glfFiltro)

        If _listaAssuntos.Count = 0 Then
            clsMsg.Informacao("Não foram encontrados assuntos com base dos filtros selecionados.")
            ' The grid is redrawn from the now-empty list, so rows from an earlier query disappear
            ' along with the message.
            InicializaGridAssuntos()
            LancaSilentAbort(Nothing)
        End If

        InicializaGridAssuntos()

        HabilitaBotoes()

        supVoltaCampo(Form.trgAssunto)
    End Sub

    ''' <summary>
    ''' Full reset of query state and screen: both grids get empty lists, the info browser is
    ''' blanked, and the buttons are recomputed against the new empty list.
    ''' </summary>
    Friend Sub RefazConsulta()
        Limpar()
        Form.trgAssunto.AtualizaDados(New ListaAssuntosConsultados())
        Form.trgHistorico.AtualizaDados(New List(Of EsfingeAssuntoHistoricoViewModel)())
        Form.browser.DocumentText = String.Empty
        HabilitaBotoes()

    End Sub

    ''' <summary>
    ''' Counts subjects in a generated state: consolidation critique, validator critique or
    ''' validated. QuantidadeRegistros returns the count as text, so it goes through CInt before the
    ''' comparison. Three subjects with one validated give "1", then 1 &gt; 0, so the result is
    ''' True.
    ''' </summary>
    Private Function PossuiAssuntosGerados() As Boolean
        If IsNothing(_listaAssuntos) OrElse _listaAssuntos.Count = 0 Then
            Return False
        End If

        Return CInt(QuantidadeRegistros(_listaAssuntos, Function(x) x.Status = enuStatusAssunto.ComCriticaCons OrElse x.Status = enuStatusAssunto.ComCriticaValidador OrElse x.Status = enuStatusAssunto.Validado)) > 0

    End Function

    ''' <summary>
    ''' Limpar runs first, so the previous result list is discarded even if reading the combos fails
    ''' afterwards. Suggested dates are applied only when the final date is blank. The subject and
    ''' situation codes come from the ItemData of each combo's selected index.
    ''' </summary>
    Private Sub MontaFiltros()
        Limpar()

        If String.IsNullOrEmpty(Form.mskdtFinal.Text) Then
            SugereDataReferencia()
        End If

        With _filtro
            .CodigoAssunto = CType(Form.cboAssunto.ItemData(Form.cboAssunto.SelectedIndex), enuAssuntoTCE)
            .ModuloTCE = RetornaModuloSelecionado()
            .CodigoSituacaoTransmissao = CType(Form.cboSituacaoTransmissao.ItemData(Form.cboSituacaoTransmissao.SelectedIndex), enuSituacaoTransmissaoConsulta)
            ' Dates and unit are copied as the raw text of the masked boxes; no validation is
            ' repeated here.
            .DataFinal = Form.mskdtFinal.Text
            .DataInicial = Form.mskdtInicial.Text
            .UG = Form.mskcdUG.Text
        End With

    End Sub

    ''' <summary>
    ''' Refreshes the info panel before rebuilding the history grid for the same row.
    ''' </summary>
    Friend Sub SelecionaRegistro()
        Call CarregaInformacoes(AssuntoSelecionado)

        AtualizaDadosHistorico(AssuntoSelecionado)
    End Sub


    ''' <summary>
    ''' Checks run in order: a row must be selected, it must be in a critique status, and only then
    ''' is the critique form called.
    ''' </summary>
    Friend Sub ExibirCriticasDoAssunto()
        PossuiAssuntoSelecionado(AssuntoSelecionado)

        ValidarStatusAssunto(AssuntoSelecionado)

        ChamarFormularioCriticas(AssuntoSelecionado)
    End Sub

    ''' <summary>
    ''' Any status other than the two critique statuses interrupts with a message.
    ''' </summary>
    Private Sub ValidarStatusAssunto(assunto As EsfingeAssuntoViewModel)
        If assunto.Status <> enuStatusAssunto.ComCriticaCons AndAlso assunto.Status <> enuStatusAssunto.ComCriticaValidador Then
            LancaMsgInterrupcao("O Assunto selecionado não possui críticas a ser apresentadas.", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Guards the later steps against a grid with no current row.
    ''' </summary>
    Private Sub PossuiAssuntoSelecionado(assunto As EsfingeAssuntoViewModel)
        If IsNothing(assunto) Then
            LancaMsgInterrupcao("Nenhum assunto selecionado.", Nothing)
        End If
    End Sub

    Friend Sub ChamarFormularioCriticas()

    End Sub

    ''' <summary>
    ''' Entry point for opening the screen already filtered: the form is shown, the given filter
    ''' replaces _filtro, the unit box receives the code, and the query runs without rebuilding
    ''' filters from the form fields.
    ''' </summary>
    Friend Sub InicializaFiltrado(unidadeGestora As Short, filtro As FiltroEsfinge)
        ConsultaDireta = True

        Form.Show(0, Nothing)

        _filtro = filtro

        Form.mskcdUG.Text = unidadeGestora.ToString()

        Consulta(False)
    End Sub

    Friend Sub ChamarFormularioCriticas(assunto As EsfingeAssuntoViewModel)

    End Sub

    ''' <summary>
    ''' Initializes the grid columns with an empty list; Form_Load uses this before any query has
    ''' run.
    ''' </summary>
    Friend Sub InicializaGridAssuntosEmBranco()
        InicializaGrid(New ListaAssuntosConsultados())
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the current query result.
    ''' </summary>
    Friend Sub InicializaGridAssuntos()
        InicializaGrid(_listaAssuntos)
    End Sub

    ''' <summary>
    ''' Suggests dates, fills the situation combo (only when it is still empty, so repeated calls
    ''' add no duplicates) and positions it on the pending situation. The subject combo is then
    ''' built for the module selected at the time of the call.
    ''' </summary>
    Private Sub subInicializaValorCampos()

        SugereDataReferencia()

        If Form.cboSituacaoTransmissao.ListCount = 0 Then
            sugInsereRegistroCombo(Form.cboSituacaoTransmissao, "Todos", enuSituacaoTransmissaoConsulta.SituacaoTransmissao_Todos)
            sugInsereRegistroCombo(Form.cboSituacaoTransmissao, "Pendente", enuSituacaoTransmissaoConsulta.SituacaoTransmissao_AguardandoEnvio)
            sugInsereRegistroCombo(Form.cboSituacaoTransmissao, "Processando", enuSituacaoTransmissaoConsulta.SituacaoTransmissao_AguardandoProcessamento)
            sugInsereRegistroCombo(Form.cboSituacaoTransmissao, "Realizada", enuSituacaoTransmissaoConsulta.SituacaoTransmissao_TransmitidoComSucesso)
            sugInsereRegistroCombo(Form.cboSituacaoTransmissao, "Transmissão com Erro", enuSituacaoTransmissaoConsulta.SituacaoTransmissao_TransmitidoComErro)
        End If

        sugPosicionaCombo(Form.cboSituacaoTransmissao, enuSituacaoTransmissaoConsulta.SituacaoTransmissao_AguardandoEnvio)

        SubAdicionaRegistrosComboAssunto()

    End Sub

    Public Sub SubAdicionaRegistrosComboAssunto()

        Dim parModuloTCE As ESfingeConstantes.ModuloPrestacaoContasTCE

        parModuloTCE = RetornaModuloSelecionado()

        Form.cboAssunto.Clear()

        If glfFiltro IsNot Nothing Then
            glfFiltro.subClear()
        End If

        If parModuloTCE = ESfingeConstantes.ModuloPrestacaoContasTCE.Planejamento OrElse parModuloTCE = ESfingeConstantes.ModuloPrestacaoContasTCE.ExecucaoOrcamentaria Then
            sugInsereRegistroCombo(Form.cboAssunto, "Todos", enuOpcoesSelecaoAssunto.Todos)
            sugPosicionaCombo(Form.cboAssunto, enuOpcoesSelecaoAssunto.Todos)

            SubHabilitaAbaFiltroSegundario(True)
        Else
            SubHabilitaAbaFiltroSegundario(False)
        End If
        Select Case parModuloTCE
            Case ESfingeConstantes.ModuloPrestacaoContasTCE.Planejamento

                sugInsereRegistroCombo(Form.cboAssunto, "Alteração Orçamentária", enuOpcoesSelecaoAssunto.AlteracaoOrcamentaria)

                sugInsereRegistroCombo(Form.cboAssunto, "Alteração PPA - Plano Plurianual", enuOpcoesSelecaoAssunto.AlteracaoPPA)

                sugInsereRegistroCombo(Form.cboAssunto, "LDO – Lei de Diretrizes Orçamentárias", enuOpcoesSelecaoAssunto.LDO)

                sugInsereRegistroCombo(Form.cboAssunto, "LOA – Lei Orçamentária Anual", enuOpcoesSelecaoAssunto.LOA)

                sugInsereRegistroCombo(Form.cboAssunto, "Meta Física Realizada", enuOpcoesSelecaoAssunto.MetaFisicaRealizada)

                sugInsereRegistroCombo(Form.cboAssunto, "PPA – Plano Plurianual", enuOpcoesSelecaoAssunto.PPA)

            Case ESfingeConstantes.ModuloPrestacaoContasTCE.ExecucaoOrcamentaria
                sugInsereRegistroCombo(Form.cboAssunto, "Empenho", enuOpcoesSelecaoAssunto.Empenho)
                sugInsereRegistroCombo(Form.cboAssunto, "Estorno da Liquidação", enuOpcoesSelecaoAssunto.EstornoLiquidacao)
                sugInsereRegistroCombo(Form.cboAssunto, "Estorno do Subempenho", enuOpcoesSelecaoAssunto.EstornoSubEmpenho)
                sugInsereRegistroCombo(Form.cboAssunto, "Estorno do Empenho", enuOpcoesSelecaoAssunto.EstornoEmpenho)
                sugInsereRegistroCombo(Form.cboAssunto, "Estorno do Pagamento do Empenho", enuOpcoesSelecaoAssunto.EstornoPagamentoDoEmpenho)
                sugInsereRegistroCombo(Form.cboAssunto, "Liquidação", enuOpcoesSelecaoAssunto.Liquidacao)
                sugInsereRegistroCombo(Form.cboAssunto, "Pagamento do Empenho", enuOpcoesSelecaoAssunto.PagamentoEmpenho)
                sugInsereRegistroCombo(Form.cboAssunto, "Subempenho", enuOpcoesSelecaoAssunto.SubEmpenho)
            Case ESfingeConstantes.ModuloPrestacaoContasTCE.RegistrosContabeis
                sugInsereRegistroCombo(Form.cboAssunto, "Registros Contábeis Municipais exceto Empresas e Associações", enuOpcoesSelecaoAssunto.RegistroContabilMunicipio)
                sugPosicionaCombo(Form.cboAssunto, enuOpcoesSelecaoAssunto.RegistroContabilMunicipio)
            Case ESfingeConstantes.ModuloPrestacaoContasTCE.GestaoFiscal

                sugInsereRegistroCombo(Form.cboAssunto, "Gestão Fiscal", enuOpcoesSelecaoAssunto.GestaoFiscal)

                sugPosicionaCombo(Form.cboAssunto, enuOpcoesSelecaoAssunto.GestaoFiscal)
        End Select

        ' Applied after the combo so that changing to Planejamento leaves the unit box on the only
        ' value ValidaUnidadeGestora accepts for that module.
        If parModuloTCE = ESfingeConstantes.ModuloPrestacaoContasTCE.Planejamento Then
            Form.mskcdUG.Text = "9999"
        End If

    End Sub

    ''' <summary>
    ''' Tab index 1 is the secondary-filter tab; it is enabled and made visible together, so it is
    ''' never shown in a disabled state.
    ''' </summary>
    Private Sub SubHabilitaAbaFiltroSegundario(ByVal parHabilita As Boolean)

        Form.tabFiltros.TabEnabled(1) = parHabilita
        Form.tabFiltros.TabVisible(1) = parHabilita

    End Sub

    ''' <summary>
    ''' Builds the subject grid columns: a checkbox bound to Selecionado, a Status column with one
    ''' image per status, and send and return JSON columns with status images. Each call also resets
    ''' the history grid to an empty list, so a new query never shows history for a row from an
    ''' earlier query.
    ''' </summary>
    Private Sub InicializaGrid(lista As ListaAssuntosConsultados)
        Dim infos As List(Of clsASInfoColuna)
        infos = New List(Of clsASInfoColuna)()

        Dim infoStatus As clsASInfoColuna

        ' NameOf yields only the member name and does not read AssuntoSelecionado, so this works
        ' when no row is selected.
        infos.Add(clsGridService.RetornaInfoColunaCheckBox(NameOf(AssuntoSelecionado.Selecionado)))

        infoStatus = New clsASInfoColuna(NameOf(AssuntoSelecionado.Status))
        ' Each image is matched to a status value; a status without an entry here gets no image in
        ' the column.
        infoStatus.Imagens.Add(New clsASImagemColuna(enuStatusAssunto.Validado, My.Resources.next16, ""))
        infoStatus.Imagens.Add(New clsASImagemColuna(enuStatusAssunto.ComCriticaValidador, My.Resources.nextW16, ""))
        infoStatus.Imagens.Add(New clsASImagemColuna(enuStatusAssunto.ComCriticaCons, My.Resources.w16, ""))
        infoStatus.Imagens.Add(New clsASImagemColuna(enuStatusAssunto.Erro, My.Resources.imgErro, ""))
        infoStatus.Imagens.Add(New clsASImagemColuna(enuStatusAssunto.Processando, My.Resources.amp16, ""))
        infoStatus.Imagens.Add(New clsASImagemColuna(enuStatusAssunto.Transmitido, My.Resources.ok16, ""))

        infos.Add(infoStatus)

        Dim infoJsonEnvio As clsASInfoColuna = New clsASInfoColuna(NameOf(AssuntoSelecionado.JsonEnvio))
        infoJsonEnvio.Imagens.Add(New clsASImagemColuna(StatusJson.Ok, My.Resources.json16, ""))

        infos.Add(infoJsonEnvio)

        Dim infoJsonRetorno As clsASInfoColuna = New clsASInfoColuna(NameOf(AssuntoSelecionado.JsonRetorno))

        AdicionaImagensJsonRetorno(infoJsonRetorno)

        infos.Add(infoJsonRetorno)

        ' The history column setup must exist before the history grid is initialized with it.
        MontaListaInfoHistorico()
        Form.trgHistorico.InicializaGrid(New List(Of EsfingeAssuntoHistoricoViewModel), "Usuario", "Histórico", "", _listaInfoHistorico)

        ' Assunto is the grouping or display member passed to the tree grid, and the column list
        ' built above is attached here.
        Form.trgAssunto.InicializaGrid(lista, NameOf(AssuntoSelecionado.Assunto), "Assuntos", "", infos)

        ConfiguraColunasAssunto()
    End Sub

    ''' <summary>
    ''' Five module-specific columns are hidden first, then the one for the checked module is shown.
    ''' DataEmissaoEmpenho stays hidden for every module.
    ''' </summary>
    Private Sub ConfiguraColunasAssunto()
        Form.trgAssunto.AtualizaVisibilidadeColuna("nrFundamentoLegal", False)
        Form.trgAssunto.AtualizaVisibilidadeColuna("DataEmissaoEmpenho", False)
        Form.trgAssunto.AtualizaVisibilidadeColuna("Empenho", False)
        Form.trgAssunto.AtualizaVisibilidadeColuna("AnoBimestre", False)
        Form.trgAssunto.AtualizaVisibilidadeColuna("MesAnoRegistroContabil", False)

        Select Case RetornaModuloSelecionado()
            Case ESfingeConstantes.ModuloPrestacaoContasTCE.Planejamento
                Form.trgAssunto.AtualizaVisibilidadeColuna("nrFundamentoLegal", True)
            Case ESfingeConstantes.ModuloPrestacaoContasTCE.ExecucaoOrcamentaria
                Form.trgAssunto.AtualizaVisibilidadeColuna("Empenho", True)
            Case ESfingeConstantes.ModuloPrestacaoContasTCE.RegistrosContabeis
                Form.trgAssunto.AtualizaVisibilidadeColuna("MesAnoRegistroContabil", True)
            Case ESfingeConstantes.ModuloPrestacaoContasTCE.GestaoFiscal
                Form.trgAssunto.AtualizaVisibilidadeColuna("AnoBimestre", True)
        End Select
    End Sub

    ''' <summary>
    ''' Shared by the subject grid and the history grid, so both show the same four images for the
    ''' return JSON states.
    ''' </summary>
    Private Sub AdicionaImagensJsonRetorno(imagemJsonRetorno As clsASInfoColuna)
        imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(StatusJson.Ok, My.Resources.json16, ""))
        imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(StatusJson.Validado, My.Resources.w16, ""))
        imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(StatusJson.Erro, My.Resources.imgErro, ""))
        imagemJsonRetorno.Imagens.Add(New clsASImagemColuna(StatusJson.Warning, My.Resources.imgInformacao, ""))
    End Sub

    ''' <summary>
    ''' Returns the number of matches as a string; callers convert it back to a number.
    ''' </summary>
    Private Function QuantidadeRegistros(lista As ListaAssuntosConsultados, predicate As Predicate(Of EsfingeAssuntoViewModel)) As String
        Return lista.FindAll(predicate).Count.ToString()
    End Function

    ''' <summary>
    ''' Shows the current HTML of the info browser in a larger tooltip window, positioned using the
    ''' button-bar height.
    ''' </summary>
    Friend Sub ExpandeInfo()
        frmASToolTip.ExibeToolTipGenerica(Form.browser.DocumentText, "Informações", Form, Form.sbbButtonBar.Size.Height, False, False)
    End Sub

    ''' <summary>
    ''' Releases the filter's internal references and drops the object fields; it does not call a
    ''' base Dispose.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub

    ''' <summary>
    ''' DestroiReferencias runs before the field is cleared, because afterwards there is no
    ''' reference left to release it through.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        If glfFiltro IsNot Nothing Then
            glfFiltro.DestroiReferencias()
        End If

        glfFiltro = Nothing

        glfConfiguracaoCamposGrid = Nothing

        glfGridData = Nothing

        glfObjetosVinculados = Nothing

        glfGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' Each Marcar* method first clears all selections and then selects by status, so the marks
    ''' never add to a previous selection; the grid is refreshed to show the checkboxes.
    ''' </summary>
    Friend Sub MarcarTodosAguardandoAcao()
        DesmarcarTodos()
        _listaAssuntos.SelecionaPorPredicate(Function(x) x.Status = enuStatusAssunto.Pendente)
        Form.trgAssunto.Refresh()
    End Sub

    ''' <summary>
    ''' Selects subjects in either critique status.
    ''' </summary>
    Friend Sub MarcarValidadosCritica()
        DesmarcarTodos()
        _listaAssuntos.SelecionaPorPredicate(Function(x) x.Status = enuStatusAssunto.ComCriticaValidador OrElse x.Status = enuStatusAssunto.ComCriticaCons)
        Form.trgAssunto.Refresh()
    End Sub

    Friend Sub MarcarValidadosOK()
        DesmarcarTodos()
        _listaAssuntos.SelecionaPorPredicate(Function(x) x.Status = enuStatusAssunto.Validado)
        Form.trgAssunto.Refresh()
    End Sub


    Friend Sub MarcarProcessandoTransmissao()
        DesmarcarTodos()
        _listaAssuntos.SelecionaPorPredicate(Function(x) x.Status = enuStatusAssunto.Processando)
        Form.trgAssunto.Refresh()
    End Sub

    Friend Sub DesmarcarTodos()
        AlterarSelecao(False)
    End Sub

    Friend Sub MarcarTodos()
        AlterarSelecao(True)
    End Sub

    ''' <summary>
    ''' Applies the flag to every subject in the list and refreshes the grid.
    ''' </summary>
    Private Sub AlterarSelecao(selecionado As Boolean)
        _listaAssuntos.AlterarSelecaoAssuntos(selecionado)

        Form.trgAssunto.Refresh()
    End Sub

    ''' <summary>
    ''' The info HTML is built from the selected subject and the current query filter.
    ''' </summary>
    Private Sub CarregaInformacoes(assuntoSelecionado As EsfingeAssuntoViewModel)
        Form.browser.DocumentText = _esfingeInfoServico.MontaInfo(assuntoSelecionado, _filtro)
    End Sub

    ''' <summary>
    ''' The history is rebuilt rather than appended to, with the newest transmission first by
    ''' DataHoraTransmissao.
    ''' </summary>
    Private Sub AtualizaDadosHistorico(assuntoSelecionado As EsfingeAssuntoViewModel)
        Form.trgHistorico.Limpa()
        Form.trgHistorico.InicializaGrid(assuntoSelecionado.ListaHistorico.OrderByDescending(Function(x) x.DataHoraTransmissao).ToList(), "Usuario", "Histórico", "", _listaInfoHistorico)
    End Sub

    ''' <summary>
    ''' Built only on the first call; later calls reuse the same column list for every history grid.
    ''' </summary>
    Private Sub MontaListaInfoHistorico()
        If IsNothing(_listaInfoHistorico) Then
            _listaInfoHistorico = New List(Of clsASInfoColuna)()
            Dim infoStatus As clsASInfoColuna
            infoStatus = New clsASInfoColuna(NameOf(HistoricoSelecionado.SituacaoTransmissao))
            infoStatus.Imagens.Add(New clsASImagemColuna(StatusSituacaoTransmissaoHistorico.Pendente, My.Resources.pause, "Pendente"))
            infoStatus.Imagens.Add(New clsASImagemColuna(StatusSituacaoTransmissaoHistorico.Transmitido, My.Resources.ok16, "Realizada"))
            infoStatus.Imagens.Add(New clsASImagemColuna(StatusSituacaoTransmissaoHistorico.Erro, My.Resources.imgErro, "Erro"))
            _listaInfoHistorico.Add(infoStatus)

            Dim infoJsonEnvio As clsASInfoColuna = New clsASInfoColuna(NameOf(HistoricoSelecionado.JsonEnvio))
            infoJsonEnvio.Imagens.Add(New clsASImagemColuna(StatusJson.Ok, My.Resources.json16, ""))
            _listaInfoHistorico.Add(infoJsonEnvio)

            Dim infoJsonRetorno As clsASInfoColuna = New clsASInfoColuna(NameOf(HistoricoSelecionado.JsonRetorno))
            AdicionaImagensJsonRetorno(infoJsonRetorno)
            _listaInfoHistorico.Add(infoJsonRetorno)
        End If
    End Sub

    ''' <summary>
    ''' Validation comes first, and it interrupts when no selected subject is eligible. Inside a
    ''' cancellable progress window, the transmission order is applied and each eligible subject is
    ''' sent with the UG code and current module. If any selected subject is still processing, the
    ''' controller's wait time runs and the statuses are polled once. Errors collected during
    ''' sending are shown only after the progress window closes.
    ''' </summary>
    Friend Sub Transmite(codigoUG As Short)
        Dim listaErros As List(Of EsfingeErroAssuntoViewModel) = New List(Of EsfingeErroAssuntoViewModel)()

        ValidaStatusGeracaoTransmissao(False)

        Using progress As New frmASGenericProgress("Transmitindo assuntos... Aguarde.", True, True)
            ' The ordering is applied to the list before the selected subjects are enumerated, so
            ' sending follows that order.
            _listaAssuntos.AplicaOrdenacaoTransmissao()

            Using controller As New ESfingeTransmissaoController(New ParametroAutenticacaoWebService(codigoUG, RetornaModuloSelecionado()))
                TransmiteAssuntos(listaErros, progress, controller)

                ' Checked after the send loop; statuses set by the responses decide whether the
                ' wait-and-poll step runs.
                If _listaAssuntos.Selecionados().Exists(Function(x) x.Status = enuStatusAssunto.Processando) Then
                    AguardaTempoEsperaAtualizacaoStatus(progress, controller)

                    progress.AtualizaInfo("Atualizando status de transmissão dos assuntos... Aguarde.")
                    ' Nothing is passed as the error list, so failures during this automatic poll
                    ' are not added to the errors shown at the end.
                    AtualizaStatusTransmissaoAssuntos(Nothing, progress, controller)
                End If
            End Using

            Form.trgAssunto.AtualizaGrid()
        End Using

        If listaErros.Count > 0 Then
            ExibeErrosAssunto("Alguns dos assuntos não puderam ser transmitidos.", listaErros, "Erros na transmissão")
        End If
    End Sub

    ''' <summary>
    ''' Counts down one second per step, sleeping on the calling thread. A timeout of 30 gives 30
    ''' messages and about 30 seconds of waiting; a timeout of 0 or less skips the loop.
    ''' </summary>
    Private Sub AguardaTempoEsperaAtualizacaoStatus(progress As frmASGenericProgress, controller As ESfingeTransmissaoController)
        progress.Status(String.Empty)
        progress.SetTotalProgress(0)
        For segundos As Integer = controller.TimeoutAtualizacaoStatus To 1 Step -1
            progress.AtualizaInfo($"Aguardando Tempo de Espera para Atualização de Status: {segundos} segundo(s)")
            Threading.Thread.Sleep(1000)
        Next
    End Sub

    ''' <summary>
    ''' Shows a two-line label chosen by subject code. Planning subjects show the legal basis
    ''' number, execution subjects the commitment, and the fiscal and accounting subjects
    ''' AnoBimestre. The progress bar advances by one for every subject, including codes with no
    ''' label case.
    ''' </summary>
    Private Sub AtualizaProgressoAssunto(progress As frmASGenericProgress, assunto As EsfingeAssuntoViewModel)
        Select Case assunto.Assunto.Codigo
            Case enuAssuntoTCE.AlteracaoOrcamentaria '1
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Alteração Orçamentária: {assunto.nrFundamentoLegal}")
            Case enuAssuntoTCE.Empenho '2
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Empenho: {assunto.Empenho}")
            Case enuAssuntoTCE.EstornoEmpenho '3
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Estorno do Empenho: {assunto.Empenho}")
            Case enuAssuntoTCE.Liquidacao '4
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Liquidação: {assunto.Empenho}")
            Case enuAssuntoTCE.EstornoLiquidacao '5
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Estorno da Liquidação: {assunto.Empenho}")
            Case enuAssuntoTCE.SubEmpenho '6
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Subempenho: {assunto.Empenho}")
            Case enuAssuntoTCE.EstornoSubEmpenho '7
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Estorno do Subempenho: {assunto.Empenho}")
            Case enuAssuntoTCE.PagamentoEmpenho '8
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Pagamento do Empenho: {assunto.Empenho}")
            Case enuAssuntoTCE.EstornoPagamentoDoEmpenho '9
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Estorno do Pagamento do Empenho: {assunto.Empenho}")

            Case enuAssuntoTCE.PPA '10
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} PPA - Plano Plurianual: {assunto.nrFundamentoLegal}")
            Case enuAssuntoTCE.LDO '11
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} LDO – Lei de Diretrizes Orçamentárias: {assunto.nrFundamentoLegal}")
            Case enuAssuntoTCE.LOA '12
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} LOA – Lei Orçamentária Anual: {assunto.nrFundamentoLegal}")
            Case enuAssuntoTCE.AlteracaoPPA '13
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Alteração PPA - Plano Plurianual: {assunto.nrFundamentoLegal}")
            Case enuAssuntoTCE.MetaFisicaRealizada '14
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Meta Física Realizada: {assunto.nrFundamentoLegal}")
            Case enuAssuntoTCE.GestaoFiscal '15
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Gestão Fiscal: {assunto.AnoBimestre}")

            Case enuAssuntoTCE.RegistroContabilMunicipio '16
                progress.Status($"Assunto: {assunto.Assunto.Descricao}{Environment.NewLine} Registros Contábeis Municipais exceto Empresas e Associações: {assunto.AnoBimestre}")
        End Select
        progress.IncProgressByOne()
    End Sub

    ''' <summary>
    ''' Only selected subjects with AptoParaGeracao are sent, and the progress total is their count.
    ''' A failure on one subject is handed to the controller's TrataExcecao and the loop moves on. A
    ''' cancel request is checked after each subject and stops the loop, leaving the remaining
    ''' subjects untouched.
    ''' </summary>
    Private Sub TransmiteAssuntos(listaErros As List(Of EsfingeErroAssuntoViewModel), progress As frmASGenericProgress, controller As ESfingeTransmissaoController)
        Dim assuntos As IEnumerable(Of EsfingeAssuntoViewModel) = _listaAssuntos.Selecionados().Where(Function(x) x.AptoParaGeracao)

        progress.SetTotalProgress(assuntos.Count())

        For Each assunto As EsfingeAssuntoViewModel In assuntos
            AtualizaProgressoAssunto(progress, assunto)

            Try
                TransmiteAssunto(controller, assunto)

                If progress.Cancelado Then
                    clsMsg.Informacao("Transmissão interrompida.")
                    Return
                End If
            Catch ex As Exception
                ' TrataExcecao receives the subject and the shared error list, so the errors shown
                ' at the end come from this handler.
                controller.TrataExcecao(assunto, listaErros, ex)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The operation code picks the path. Cancelamento and Alteracao cancel the record with the
    ''' JSON already held by the subject, then empty that JSON. Inclusao and Retificacao build an
    ''' event, transmit it, and copy back the record id from the event. Other operation codes fall
    ''' through unchanged.
    ''' </summary>
    Private Sub TransmiteAssunto(controller As ESfingeTransmissaoController, assunto As EsfingeAssuntoViewModel)
        Select Case assunto.Operacao.Codigo
            Case enuTipoOperacao.Cancelamento, enuTipoOperacao.Alteracao
                Cancela(controller, assunto, False)

                assunto.JsonEnvio.Texto = String.Empty
            Case enuTipoOperacao.Inclusao, enuTipoOperacao.Retificacao
                Dim DadosEsfinge As EventoEsfinge = RetornaAssuntoEsfinge(assunto, False)
                controller.Transmite(DadosEsfinge)
                ' The id is copied back before AtualizaRetornoTransmissao, because that method
                ' reloads the history by IdRegistroESfinge.
                assunto.Assunto.IdRegistroESfinge = DadosEsfinge.IDTCESCRegistroEsfinge

                AtualizaRetornoTransmissao(assunto, DadosEsfinge)
        End Select
    End Sub

    ''' <summary>
    ''' A blank or whitespace justification interrupts before any request is built. Otherwise the
    ''' event is built, fetching the last transmitted send JSON when requested, sent as a
    ''' cancellation, and its result written back to the subject.
    ''' </summary>
    Private Sub Cancela(controller As ESfingeTransmissaoController, assunto As EsfingeAssuntoViewModel, buscarJsonEnvio As Boolean)
        If String.IsNullOrWhiteSpace(assunto.Justificativa) Then
            LancaMsgInterrupcao("É necessário informar a justificativa do cancelamento.", Nothing)
        End If

        Dim DadosEsfinge As EventoEsfinge = RetornaAssuntoEsfinge(assunto, buscarJsonEnvio)

        controller.Cancela(DadosEsfinge)

        AtualizaRetornoTransmissao(assunto, DadosEsfinge)
    End Sub

    ''' <summary>
    ''' Copies the return control code, stores the response timestamp and maps the situation back to
    ''' a status. It then reloads the history, restricted to the cancellation flag when the
    ''' operation is Cancelamento.
    ''' </summary>
    Private Sub AtualizaRetornoTransmissao(assunto As EsfingeAssuntoViewModel, assuntoEsfinge As EventoEsfinge)

        assunto.CodigoControleRetorno = assuntoEsfinge.CodigoControleRetorno

        ' The status is checked before it is overwritten below. A subject that was processing gets
        ' the response time as its transmission time; any other subject gets it as its generation
        ' time.
        If assunto.Status = enuStatusAssunto.Processando Then
            assunto.DataHoraTransmissao = assuntoEsfinge.DataHoraTransmissao
        Else
            assunto.DataHoraGeracao = assuntoEsfinge.DataHoraTransmissao
        End If

        ' A situation that RetornaStatusAssunto does not map keeps the current status.
        assunto.Status = RetornaStatusAssunto(assuntoEsfinge.CodigoSituacaoTransmissao, assunto.Status)

        assunto.ListaHistorico = FuncoesESfinge.ConverteListaHistorico(ConsultasComunsDAO.RetornaHistoricoEvento(assunto.Assunto.IdRegistroESfinge, assunto.Operacao.Codigo = enuTipoOperacao.Cancelamento))
    End Sub

    ''' <summary>
    ''' The send JSON is the subject's own text, unless buscarJsonEnvio asks for the JSON of the
    ''' last transmitted event instead. The subject's date range is refreshed from the form. The
    ''' event is then built positionally, so the order of arguments must match the EventoEsfinge
    ''' constructor.
    ''' </summary>
    Private Function RetornaAssuntoEsfinge(vmAssunto As EsfingeAssuntoViewModel, buscarJsonEnvio As Boolean) As EventoEsfinge
        Dim json As String = vmAssunto.JsonEnvio.Texto
        If buscarJsonEnvio Then
            json = _RegistroEsfingeDAO.RetornaJsonEnvioUltimoEventoTransmitido(vmAssunto.Assunto.IdRegistroESfinge)
        End If

        vmAssunto.DataInicial = CDate(Form.mskdtInicial)

        vmAssunto.DataFinal = CDate(Form.mskdtFinal)

        Return New EventoEsfinge(vmAssunto.Assunto.IdRegistroESfinge,
            vmAssunto.CodigoUnidadeGestora,
            vmAssunto.Assunto.Codigo,
            vmAssunto.CodigoControleRetorno,
            vmAssunto.CodigoRegistroInformacao,
            vmAssunto.Operacao.Codigo,
            RetornaSituacaoTransmissao(vmAssunto.Status),
            vmAssunto.Empenho,
            vmAssunto.subEmpenho,
            vmAssunto.nrFundamentoLegal,
            vmAssunto.idFundamentoLegal,
            vmAssunto.AnoEmissaoEmpenho,
            vmAssunto.DataMovimento,
            vmAssunto.DataInicial,
            vmAssunto.DataFinal,
            vmAssunto.dtPublicacao,
            vmAssunto.nrSequencia,
            vmAssunto.cdGestaoFiscal,
            vmAssunto.AnoBimestre,
            vmAssunto.cdPrefeitura,
            vmAssunto.AnoRegistroContabil,
            vmAssunto.MesRegistroContabil,
            vmAssunto.MesAnoRegistroContabil,
            vmAssunto.DataHoraGeracao,
            vmAssunto.DataHoraTransmissao,
            json,
            vmAssunto.JsonRetorno.Texto,
            vmAssunto.Justificativa)
    End Function

    ''' <summary>
    ''' Maps a subject status to a transmission situation. Transmitted, error and processing map
    ''' one-to-one; pending, validated and both critique statuses all map to AguardandoEnvio.
    ''' </summary>
    Private Function RetornaSituacaoTransmissao(status As enuStatusAssunto) As enuSituacaoTransmissao
        Select Case status
            Case enuStatusAssunto.Transmitido
                Return enuSituacaoTransmissao.Sucesso
            Case enuStatusAssunto.Erro
                Return enuSituacaoTransmissao.Erro
            Case enuStatusAssunto.Processando
                Return enuSituacaoTransmissao.EmProcessamento
            Case Else
                Return enuSituacaoTransmissao.AguardandoEnvio
        End Select
    End Function

    ''' <summary>
    ''' Inverse of RetornaSituacaoTransmissao for the three final situations. Any other situation
    ''' returns statusAtual, so AguardandoEnvio on a validated subject leaves it validated.
    ''' </summary>
    Friend Function RetornaStatusAssunto(situacao As enuSituacaoTransmissao, statusAtual As enuStatusAssunto) As enuStatusAssunto
        Select Case situacao
            Case enuSituacaoTransmissao.Sucesso
                Return enuStatusAssunto.Transmitido
            Case enuSituacaoTransmissao.Erro
                Return enuStatusAssunto.Erro
            Case enuSituacaoTransmissao.EmProcessamento
                Return enuStatusAssunto.Processando
            Case Else
                Return statusAtual
        End Select
    End Function


    ''' <summary>
    ''' Interrupts when no selected subject is outside the processing status, and only warns when
    ''' some selected subjects are processing. For example, with three selected and one processing,
    ''' the check passes and the notice says that one will be skipped. The flag only changes the
    ''' wording.
    ''' </summary>
    Private Sub ValidaStatusGeracaoTransmissao(geracao As Boolean)
        Dim tipoGeracao As String, descGeracao As String
        If geracao Then
            tipoGeracao = "geração"
            descGeracao = "gerados"
        Else
            tipoGeracao = "transmissão"
            descGeracao = "transmitidos"
        End If

        If Not _listaAssuntos.Selecionados().Exists(Function(x) x.Status <> enuStatusAssunto.Processando) Then
            LancaMsgInterrupcao($"Não existem assuntos selecionados aptos para {tipoGeracao}.", Nothing)
        End If

        If _listaAssuntos.Selecionados().Exists(Function(x) x.Status = enuStatusAssunto.Processando) Then
            clsMsg.Informacao($"Foram selecionados assuntos que não estão aptos para {tipoGeracao}.{Environment.NewLine}Estes assuntos não serão {descGeracao}.")
        End If
    End Sub

    ''' <summary>
    ''' Refuses when a cancellation occurrence already exists, then asks for a justification. On OK
    ''' it records the cancellation and an alteration occurrence, and loads the stored occurrence
    ''' and its operation. It then resets the subject to pending with that operation and sends the
    ''' cancellation through the web service. The grid is refreshed only when the dialog returns OK.
    ''' </summary>
    Friend Sub Cancelar(codigoUG As Short)
        Dim assunto As EsfingeAssuntoViewModel = AssuntoSelecionado

        If _RegistroEsfingeDAO.ExisteOcorrenciaCancelamento(assunto.Assunto.IdRegistroESfinge, assunto.CodigoRegistroInformacao) Then
            LancaMsgInterrupcao("Retransmissão não permitida." & Environment.NewLine & "Existe uma ocorrência de cancelamento para esse registro." & Environment.NewLine & "Efetue a consulta novamente para atualizar os registros.")
        End If

        Dim frmJustificativa As frmEsfingeJustificativa = New frmEsfingeJustificativa()
        If frmJustificativa.ShowDialog() = DialogResult.OK Then
            Using New frmASGenericProgress("Gerando arquivo...")
                assunto.Justificativa = frmJustificativa.Justificativa
                ' The cancellation is recorded against the subject's record id before the
                ' alteration occurrence is written.
                _registroEsfingeService.GravaCancelamentoPorIDOcorre(New RegistroEsfingeCancelaDTO() With {.ID_FENRETEC_ASSUNTO = assunto.Assunto.IdRegistroESfinge})

                Dim evento As EventoTransmitido = RetornaObjEventoTransmitido(assunto)

                Dim listaRetornoMsg As List(Of Justificativa) = New List(Of Justificativa)()
                ' The service fills listaRetornoMsg; an empty list means nothing was stored, and
                ' the process is interrupted.
                _registroEsfingeService.GravaOcorrenciaAlteracao(evento, listaRetornoMsg)

                If listaRetornoMsg.Count = 0 Then
                    LancaMsgInterrupcao("Não foi possível gravar o registro de cancelamento.")
                End If

                ' The first returned message carries the id of the new occurrence, which is read
                ' back to learn its operation type.
                Dim retornado As RegistroEsfingeOcorrenciaDTO = _registroEsfingeOcorreDAO.RetornaRegistrosPorID(listaRetornoMsg(0).IdRegistroOcorre, glbDataBaseIAODBC)
                Dim operacao As Operacao = _operacaoDAO.RetornaOperacao(retornado.ID_FENRETEC_TIPO_OPERACAO)


                ' The pending reset empties JsonEnvio, so the cancellation below is told to fetch
                ' the last transmitted send JSON from the database instead.
                AtualizaStatusPendenteAssunto(assunto, operacao)

                Using controller As New ESfingeTransmissaoController(New ParametroAutenticacaoWebService(codigoUG, RetornaModuloSelecionado()))
                    Cancela(controller, assunto, True)
                End Using
            End Using

            Form.trgAssunto.AtualizaGrid()
        End If
    End Sub

    ''' <summary>
    ''' Builds the occurrence payload from the subject's status, operation, send JSON, record ids
    ''' and the justification just entered.
    ''' </summary>
    Private Function RetornaObjEventoTransmitido(assunto As EsfingeAssuntoViewModel) As EventoTransmitido
        Return New EventoTransmitido() With {
            .SituacaoTransmissao = RetornaSituacaoTransmissao(assunto.Status),
            .TipoOperacao = assunto.Operacao.Codigo,
            .Json = assunto.JsonEnvio.Texto,
            .IdRegistroEsfinge = assunto.Assunto.IdRegistroESfinge,
            .CodigoRegistroInfo = assunto.CodigoRegistroInformacao,
            .Justificativa = assunto.Justificativa
        }
    End Function

    ''' <summary>
    ''' Manual status refresh: the selection is validated, the processing subjects are polled inside
    ''' a cancellable progress window, and the grid is refreshed. Unlike the automatic poll after
    ''' Transmite, this path passes a real error list, so failures are listed at the end.
    ''' </summary>
    Public Sub AtualizaStatusTransmissao(codigoUG As Short)
        Dim listaErros As List(Of EsfingeErroAssuntoViewModel) = New List(Of EsfingeErroAssuntoViewModel)()

        ValidaStatusProcessamento(_listaAssuntos.Selecionados())

        Using progress As New frmASGenericProgress("Atualizando status de transmissão dos assuntos... Aguarde.", True, True)
            Using controller As New ESfingeTransmissaoController(New ParametroAutenticacaoWebService(codigoUG, RetornaModuloSelecionado()))
                AtualizaStatusTransmissaoAssuntos(listaErros, progress, controller)
            End Using

            Form.trgAssunto.AtualizaGrid()
        End Using

        If listaErros.Count > 0 Then
            ExibeErrosAssunto("Alguns dos assuntos não puderam ter seu status de transmissão atualizado.", listaErros, "Erros na atualização de status de transmissão")
        End If
    End Sub

    ''' <summary>
    ''' Only selected subjects in processing status are polled. A cancel request is checked after
    ''' each one. Exceptions are recorded only when an error list was provided; with Nothing they
    ''' are dropped and the loop continues.
    ''' </summary>
    Private Sub AtualizaStatusTransmissaoAssuntos(listaErros As List(Of EsfingeErroAssuntoViewModel), progress As frmASGenericProgress, controller As ESfingeTransmissaoController)
        Dim assuntos As IEnumerable(Of EsfingeAssuntoViewModel) = _listaAssuntos.Selecionados().Where(Function(x) x.Status = enuStatusAssunto.Processando)

        progress.SetTotalProgress(assuntos.Count())

        For Each assunto As EsfingeAssuntoViewModel In assuntos

            Try
                AtualizaStatusTransmissaoAssunto(controller, assunto, progress)

                If progress.Cancelado Then
                    clsMsg.Informacao("Atualização interrompida.")
                    Return
                End If
            Catch ex As Exception
                If listaErros IsNot Nothing Then
                    controller.TrataExcecao(assunto, listaErros, ex)
                End If
            End Try
        Next
    End Sub


    ''' <summary>
    ''' The status request always uses the last transmitted send JSON from the database. When the
    ''' controller interrupts with the exact "not yet processed" message, and the subject was sent
    ''' more than 60 minutes ago, it is transmitted again. The exception is rethrown in every case,
    ''' so the return update below is skipped and the caller records the error.
    ''' </summary>
    Private Sub AtualizaStatusTransmissaoAssunto(controller As ESfingeTransmissaoController, assunto As EsfingeAssuntoViewModel, progress As frmASGenericProgress)
        AtualizaProgressoAssunto(progress, assunto)

        Dim DadosEsfinge As EventoEsfinge = RetornaAssuntoEsfinge(assunto, True)

        Try
            controller.AtualizaStatusTransmissao(DadosEsfinge)

        Catch ex As MsgInterrupcaoException
            ' The comparison is on the full message text; the retry depends on the controller
            ' raising exactly this wording.
            If ex.Message = "O assunto ainda não foi processado (aguardando envio ao TCE)." Then
                If assunto.DataHoraTransmissao.HasValue Then
                    ' Elapsed minutes since the recorded transmission: 75 minutes gives 75 > 60
                    ' and a resend, while 45 minutes only rethrows.
                    If (Now() - assunto.DataHoraTransmissao.Value).TotalMinutes > 60 Then
                        TransmiteAssunto(controller, assunto)
                    End If
                End If
            End If

            Throw
        End Try

        AtualizaRetornoStatusTransmissao(assunto, DadosEsfinge)
    End Sub

    ''' <summary>
    ''' The registration code from the response is stored before the general return update. An
    ''' Alteracao that comes back transmitted is then turned back into a pending Inclusao with the
    ''' code cleared, so the next transmission sends it as an inclusion.
    ''' </summary>
    Private Sub AtualizaRetornoStatusTransmissao(assunto As EsfingeAssuntoViewModel, assuntoEsfinge As EventoEsfinge)
        assunto.CodigoRegistroInformacao = assuntoEsfinge.CodigoRegistroInfo

        AtualizaRetornoTransmissao(assunto, assuntoEsfinge)

        assunto.CodigoStatusRetorno = assuntoEsfinge.CodigoStatusRetorno

        If assunto.Operacao.Codigo = enuTipoOperacao.Alteracao AndAlso assunto.Status = enuStatusAssunto.Transmitido Then
            Dim operacao = _operacaoDAO.RetornaOperacaoPeloCodigo(enuTipoOperacao.Inclusao)

            AtualizaStatusPendenteAssunto(assunto, operacao)
            assunto.CodigoRegistroInformacao = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Puts a subject back to pending under the given operation and drops everything tied to the
    ''' previous send: return control code, status code, and both JSON objects, which are replaced
    ''' with new instances.
    ''' </summary>
    Private Sub AtualizaStatusPendenteAssunto(assunto As EsfingeAssuntoViewModel, operacao As Operacao)
        assunto.Status = enuStatusAssunto.Pendente
        assunto.Operacao = New EsfingeOperacao(operacao.Codigo, operacao.Descricao)
        assunto.CodigoControleRetorno = Nothing
        assunto.JsonEnvio = New JALTENOR.CP.Dominio.Json()
        assunto.CodigoStatusRetorno = String.Empty
        assunto.JsonRetorno = New JALTENOR.CP.Dominio.Json()
    End Sub

    ''' <summary>
    ''' Shows the collected errors in the alert grid, with MensagemErro as the resizable column and
    ''' DetalhesErro as the details field.
    ''' </summary>
    Private Sub ExibeErrosAssunto(mensagem As String, listaErros As List(Of EsfingeErroAssuntoViewModel), titulo As String)
        ExibeMensagemGrid(enuTipoAlertaGrid.Erro, mensagem, listaErros, "MensagemErro", titulo, "DetalhesErro")
    End Sub

    Private Sub ExibeMensagemGrid(tipoAlerta As enuTipoAlertaGrid, mensagem As String, lista As IList, Optional colunaAjustavel As String = "", Optional titulo As String = "", Optional campoDetalhes As String = "")
        clsAlertaGridService.Show(tipoAlerta, mensagem, lista, titulo, "", colunaAjustavel, Nothing, 830, enuBotaoFocoAlertaGrid.Nenhum, campoDetalhes)
    End Sub

    ''' <summary>
    ''' Mirror of ValidaStatusGeracaoTransmissao for polling: it interrupts when no selected subject
    ''' is processing, and informs when some selected subjects are in other statuses.
    ''' </summary>
    Private Sub ValidaStatusProcessamento(listaAssuntos As List(Of EsfingeAssuntoViewModel))
        If Not listaAssuntos.Exists(Function(x) x.Status = enuStatusAssunto.Processando) Then
            LancaMsgInterrupcao("Não existem assuntos selecionados aptos para atualização de status de transmissão.", Nothing)
        End If

        If listaAssuntos.Exists(Function(x) x.Status <> enuStatusAssunto.Processando) Then
            clsMsg.Informacao($"Foram selecionados assuntos que não estão aptos para atualização de status de transmissão.{Environment.NewLine}Estes assuntos não serão atualizados.")
        End If
    End Sub

    ''' <summary>
    ''' The history row's situation becomes a subject status; any situation not mapped by
    ''' RetornaStatusAssunto counts as pending.
    ''' </summary>
    Friend Function RetornaStatusHistorico() As enuStatusAssunto
        Return RetornaStatusAssunto(HistoricoSelecionado.SituacaoTransmissao, enuStatusAssunto.Pendente)
    End Function

    ''' <summary>
    ''' The first checked option wins in the order Planejamento, Execução Orçamentária, Registros
    ''' Contábeis, Gestão Fiscal. With none checked, the default value of the enum is returned.
    ''' </summary>
    Friend Function RetornaModuloSelecionado() As ESfingeConstantes.ModuloPrestacaoContasTCE
        Dim ModuloSelecionado As ESfingeConstantes.ModuloPrestacaoContasTCE

        Select Case True
            Case Form.optPlanejamento.Checked
                ModuloSelecionado = ESfingeConstantes.ModuloPrestacaoContasTCE.Planejamento
            Case Form.optExecucaoOrcamentaria.Checked
                ModuloSelecionado = ESfingeConstantes.ModuloPrestacaoContasTCE.ExecucaoOrcamentaria
            Case Form.optRegistrosContabeis.Checked
                ModuloSelecionado = ESfingeConstantes.ModuloPrestacaoContasTCE.RegistrosContabeis
            Case Form.optGestaoFiscal.Checked
                ModuloSelecionado = ESfingeConstantes.ModuloPrestacaoContasTCE.GestaoFiscal
        End Select

        Return ModuloSelecionado
    End Function

    ''' <summary>
    ''' The save handler is attached before the modal dialog opens, so records saved inside the
    ''' dialog go through GravaRegistroEsfingeOcorreManual. The grid is refreshed after the dialog
    ''' closes.
    ''' </summary>
    Public Sub InformaCodigoRegistroManual()
        Dim frmConsulta As New frmEsfingeRegistro()

        frmConsulta.InformaData = True

        AddHandler frmConsulta.Controller.GravaRegistro, AddressOf GravaRegistroEsfingeOcorreManual

        Call frmConsulta.ShowDialog()

        Form.trgAssunto.AtualizaGrid()
    End Sub

    ''' <summary>
    ''' Stores the manual occurrence first and then mirrors it onto the selected subject, so the
    ''' grid matches what was written.
    ''' </summary>
    Public Sub GravaRegistroEsfingeOcorreManual(parCodigoRegistroInfo As String, parData As Date)
        Dim registroEsfinge = RetornaObjRegistroEsfingeOcorrencia(parCodigoRegistroInfo, parData)
        GravaOcorrenciaEnvioManual(registroEsfinge)

        AtualizaAssuntoOcorreManual(parCodigoRegistroInfo, parData)
    End Sub

    Public Sub GravaOcorrenciaEnvioManual(ByVal parRegistroEsfingeOcorrencia As RegistroEsfingeOcorrenciaDTO)
        _registroEsfingeOcorreDAO.Adicionar(parRegistroEsfingeOcorrencia, glbDataBaseIAODBC)

    End Sub

    ''' <summary>
    ''' Reads the existing occurrence of the selected record and copies its sequence, user, unit,
    ''' flags, fiscal period, send JSON and ID. It then sets a successful Inclusao with return
    ''' status "201" and a return JSON holding the typed code. Spaces are removed from the stored
    ''' code.
    ''' </summary>
    Private Function RetornaObjRegistroEsfingeOcorrencia(parCodigoRegistroInfo As String, parData As Date) As RegistroEsfingeOcorrenciaDTO
        Dim ocorrenciaAlteracaoNumeroSequencia = _registroEsfingeOcorreDAO.RetornaRegistroEsfingePorID(AssuntoSelecionado.Assunto.IdRegistroESfinge, glbDataBaseIAODBC)

        Return New RegistroEsfingeOcorrenciaDTO With {
            .CODIGO_REGISTRO_INFO = Replace(parCodigoRegistroInfo, " ", ""),
            .ID_FENRETEC_SITUACAO_TRANSMISSAO = ESfingeConstantes.enuSituacaoTransmissao.Sucesso,
            .ID_FENRETEC_TIPO_OPERACAO = ESfingeConstantes.enuTipoOperacao.Inclusao,
            .ID_FENRETEC_REGISTRO_ESFINGE = AssuntoSelecionado.Assunto.IdRegistroESfinge,
            .JSON_RETORNO = "{ ""codigoRegistroInformacao"":""" + parCodigoRegistroInfo + """ }",
            .DATA_HORA_GERACAO = parData,
            .DATA_HORA_TRANSMISSAO = parData,
            .CODIGO_STATUS_RETORNO = "201",
            .NUMERO_SEQUENCIA = ocorrenciaAlteracaoNumeroSequencia.NUMERO_SEQUENCIA,
            .CODIGO_USUARIO = ocorrenciaAlteracaoNumeroSequencia.CODIGO_USUARIO,
            .CODIGO_UNIDADE_GESTORA = ocorrenciaAlteracaoNumeroSequencia.CODIGO_UNIDADE_GESTORA,
            .FL_AGUARDANDO_TRANSMISSAO = ocorrenciaAlteracaoNumeroSequencia.FL_AGUARDANDO_TRANSMISSAO,
            .BIMESTRE_GESTAO_FISCAL = ocorrenciaAlteracaoNumeroSequencia.BIMESTRE_GESTAO_FISCAL,
            .ANO_GESTAO_FISCAL = ocorrenciaAlteracaoNumeroSequencia.ANO_GESTAO_FISCAL,
            .JSON_ENVIO = ocorrenciaAlteracaoNumeroSequencia.JSON_ENVIO,
            .JUSTIFICATIVA_ALT_EXC = String.Empty,
            .ID = ocorrenciaAlteracaoNumeroSequencia.ID
        }
    End Function

    ''' <summary>
    ''' Updates the selected subject to match the stored manual record: code, transmission time,
    ''' status "201", the same return JSON shape, and transmitted status. The history is then
    ''' reloaded from the database.
    ''' </summary>
    Private Sub AtualizaAssuntoOcorreManual(parCodigoRegistroInfo As String, parData As Date)
        Dim JSONRetornoMan As New JALTENOR.CP.Dominio.Json
        JSONRetornoMan.Texto = "{ ""codigoRegistroInformacao"":""" + parCodigoRegistroInfo + """ }"

        With AssuntoSelecionado
            .CodigoRegistroInformacao = parCodigoRegistroInfo
            .DataHoraTransmissao = parData
            .CodigoStatusRetorno = "201"
            .JsonRetorno = JSONRetornoMan
            ' With the Sucesso situation, RetornaStatusAssunto yields Transmitido regardless of
            ' the second argument.
            .Status = RetornaStatusAssunto(enuSituacaoTransmissao.Sucesso, enuStatusAssunto.Transmitido)
            .ListaHistorico = FuncoesESfinge.ConverteListaHistorico(ConsultasComunsDAO.RetornaHistoricoEvento(.Assunto.IdRegistroESfinge, .Operacao.Codigo = enuTipoOperacao.Cancelamento))
        End With

    End Sub

    ''' <summary>
    ''' Manual registration is allowed in three cases: a transmitted subject without return JSON, a
    ''' subject in error, or one still processing. Every other status returns False.
    ''' </summary>
    Public Function ValidaAtualizacaoManualAssuntoOcorrencia() As Boolean

        ValidaAtualizacaoManualAssuntoOcorrencia = False
        'Caso a Situação de Transmissão seja "Realizada" e não tenha Json de Retorno
        If AssuntoSelecionado.Status = enuStatusAssunto.Transmitido AndAlso Not AssuntoPossuiJsonRetorno() Then
            ValidaAtualizacaoManualAssuntoOcorrencia = True
        ElseIf AssuntoSelecionado.Status = enuStatusAssunto.Erro Then 'Caso a Situação de Transmissão seja "Transmitido com Erro"
            ValidaAtualizacaoManualAssuntoOcorrencia = True
        ElseIf AssuntoSelecionado.Status = enuStatusAssunto.Processando Then 'Caso a Situação de Transmissão seja "Processando"
            ValidaAtualizacaoManualAssuntoOcorrencia = True
        End If


    End Function


    ''' <summary>
    ''' Each Assunto* check has a parameterless form for the grid's current row and a form that
    ''' takes any subject.
    ''' </summary>
    Friend Function AssuntoPossuiJsonEnvio() As Boolean
        Return AssuntoPossuiJsonEnvio(AssuntoSelecionado)
    End Function

    Friend Function AssuntoPossuiJsonEnvio(assunto As EsfingeAssuntoViewModel) As Boolean
        Return assunto.PossuiJsonEnvio
    End Function

    Friend Function AssuntoPossuiJsonRetorno() As Boolean
        Return AssuntoPossuiJsonRetorno(AssuntoSelecionado)
    End Function

    ''' <summary>
    ''' Return JSON availability is taken from the subject's Transmitido flag.
    ''' </summary>
    Friend Function AssuntoPossuiJsonRetorno(assunto As EsfingeAssuntoViewModel) As Boolean
        Return assunto.Transmitido
    End Function

    ''' <summary>
    ''' The error checks combine the subject status with the stored return status code; see
    ''' PossuiErros and its siblings for the exact code values.
    ''' </summary>
    Friend Function AssuntoPossuiErros() As Boolean
        Return PossuiErros(AssuntoSelecionado.Status, AssuntoSelecionado.CodigoStatusRetorno)
    End Function

    Friend Function AssuntoPossuiErrosServidor() As Boolean
        Return PossuiErrosServidor(AssuntoSelecionado.Status, AssuntoSelecionado.CodigoStatusRetorno)
    End Function

    ''' <summary>
    ''' Restriction detection needs the return JSON, which RetornaJsonRetornoAssunto may fetch from
    ''' the database.
    ''' </summary>
    Friend Function AssuntoPossuiRestricoesCons() As Boolean
        Return FuncoesESfinge.PossuiRestricoesCons(AssuntoSelecionado.Status, RetornaJsonRetornoAssunto())
    End Function

    Friend Function AssuntoPossuiValidacoesCampos() As Boolean
        Return PossuiValidacoesCampos(AssuntoSelecionado.Status, AssuntoSelecionado.CodigoStatusRetorno)
    End Function

    ''' <summary>
    ''' The Apresenta* methods pick a JSON source (send or return) and a display routine, and pass
    ''' both through ChamaFuncaoJson, which ignores empty JSON.
    ''' </summary>
    Friend Sub ApresentaJsonEnvioAssunto()
        ChamaFuncaoJsonEnvioAssunto(AddressOf ApresentaJson)
    End Sub

    Friend Sub ApresentaJsonRetornoAssunto()
        ChamaFuncaoJsonRetornoAssunto(AddressOf ApresentaJson)
    End Sub

    Friend Sub ApresentaErrosAssunto()
        ChamaFuncaoJsonRetornoAssunto(AddressOf ApresentaErros)
    End Sub

    Friend Sub ApresentaErrosServidorAssunto()
        ChamaFuncaoJsonRetornoAssunto(AddressOf ApresentaErrosServidor)
    End Sub

    ''' <summary>
    ''' Restrictions need the status as well as the JSON, so this calls the display routine directly
    ''' instead of going through the delegate helper.
    ''' </summary>
    Friend Sub ApresentaRestricoesConsAssunto()
        ApresentaRestricoesCons(AssuntoSelecionado.Status, RetornaJsonRetornoAssunto())
    End Sub

    Friend Sub ApresentaValidacoesCamposAssunto()
        ChamaFuncaoJsonRetornoAssunto(AddressOf ApresentaValidacoesCampos)
    End Sub

    ''' <summary>
    ''' Fetches the return JSON of the current subject and hands it to the given routine.
    ''' </summary>
    Private Sub ChamaFuncaoJsonRetornoAssunto(funcao As ChamaFuncaoJsonDelegate)
        ChamaFuncaoJson(funcao, RetornaJsonRetornoAssunto())
    End Sub

    Private Sub ChamaFuncaoJsonEnvioAssunto(funcao As ChamaFuncaoJsonDelegate)
        ChamaFuncaoJson(funcao, RetornaJsonEnvioAssunto())
    End Sub

    ''' <summary>
    ''' Lets ApresentaRetorno choose the display that fits the subject's status, return code and
    ''' JSON content.
    ''' </summary>
    Public Sub ApresentaRetornoAssunto()
        ApresentaRetorno(AssuntoSelecionado.Status, AssuntoSelecionado.CodigoStatusRetorno, RetornaJsonRetornoAssunto())
    End Sub

    ''' <summary>
    ''' Only a transmitted subject has return JSON to fetch, read from the last transmitted event
    ''' behind a progress window. Other subjects get an empty string, which the callers treat as
    ''' nothing to show.
    ''' </summary>
    Private Function RetornaJsonRetornoAssunto() As String
        Dim json As String
        If AssuntoSelecionado.Transmitido Then
            Using New frmASGenericProgress("Buscando Json Retorno... Aguarde.", True, False)
                json = _RegistroEsfingeDAO.RetornaJsonRetornoUltimoEventoTransmitido(AssuntoSelecionado.Assunto.IdRegistroESfinge)
            End Using
        Else
            json = String.Empty
        End If

        Return json
    End Function

    ''' <summary>
    ''' Send JSON is fetched for transmitted subjects and for ones still processing, since both have
    ''' an event already sent.
    ''' </summary>
    Private Function RetornaJsonEnvioAssunto() As String
        Dim json As String
        If AssuntoSelecionado.Transmitido OrElse AssuntoSelecionado.Status = enuStatusAssunto.Processando Then
            Using New frmASGenericProgress("Buscando Json Envio... Aguarde.", True, False)
                json = _RegistroEsfingeDAO.RetornaJsonEnvioUltimoEventoTransmitido(AssuntoSelecionado.Assunto.IdRegistroESfinge)
            End Using
        Else
            json = String.Empty
        End If

        Return json
    End Function

    ''' <summary>
    ''' The parameterless overload passes the String overload as the delegate, so the save dialog
    ''' opens only when there is send JSON.
    ''' </summary>
    Friend Sub SalvaJsonEnvio()
        ChamaFuncaoJsonEnvioAssunto(AddressOf SalvaJsonEnvio)
    End Sub


    ''' <summary>
    ''' Writes the JSON exactly as fetched to the chosen path; cancelling the dialog writes nothing.
    ''' </summary>
    Private Sub SalvaJsonEnvio(json As String)
        Using dialog As New SaveFileDialog()
            dialog.Filter = "Arquivo JSON|*.json"
            dialog.DefaultExt = "*.json"
            dialog.FileName = RetornaNomeArquivo()

            If dialog.ShowDialog() = DialogResult.OK Then
                IO.File.WriteAllText(dialog.FileName, json)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The file name joins the subject code and the commitment, with slashes replaced because they
    ''' cannot appear in a file name. An Empenho subject with commitment "15/7" becomes
    ''' "Empenho_15_7".
    ''' </summary>
    Private Function RetornaNomeArquivo() As String
        Return $"{AssuntoSelecionado.Assunto.Codigo}_{AssuntoSelecionado.Empenho}".Replace("/", "_")
    End Function

    Friend Function HistoricoPossuiJsonRetorno() As Boolean
        Return HistoricoPossuiJsonRetorno(HistoricoSelecionado)
    End Function

    ''' <summary>
    ''' History rows report return JSON availability through their own Transmitido flag.
    ''' </summary>
    Friend Function HistoricoPossuiJsonRetorno(historico As EsfingeAssuntoHistoricoViewModel) As Boolean
        Return historico.Transmitido
    End Function

    ''' <summary>
    ''' History checks use the row's situation mapped to a subject status, so they share the same
    ''' code rules as the subject checks.
    ''' </summary>
    Friend Function HistoricoPossuiErros() As Boolean
        Return PossuiErros(RetornaStatusHistorico(), HistoricoSelecionado.CodigoStatusRetorno)
    End Function

    Friend Function HistoricoPossuiRestricoesCons() As Boolean
        Return FuncoesESfinge.PossuiRestricoesCons(RetornaStatusHistorico(), RetornaJsonRetornoHistorico())
    End Function

    Friend Function HistoricoPossuiValidacoesCampos() As Boolean
        Return PossuiValidacoesCampos(RetornaStatusHistorico(), HistoricoSelecionado.CodigoStatusRetorno)
    End Function

    Friend Function HistoricoPossuiErrosServidor() As Boolean
        Return PossuiErrosServidor(RetornaStatusHistorico(), HistoricoSelecionado.CodigoStatusRetorno)
    End Function

    ''' <summary>
    ''' Unlike the subject version, the history send JSON is fetched for every row, regardless of
    ''' its situation, using the occurrence id.
    ''' </summary>
    Friend Sub ApresentaJsonEnvioHistorico()
        Dim jsonEnvio As String

        Using New frmASGenericProgress("Buscando Json Envio... Aguarde.", True, False)
            jsonEnvio = _RegistroEsfingeDAO.RetornaJsonEnvioOcorrencia(HistoricoSelecionado.IdRegistroEsfingeOcorre)
        End Using

        ChamaFuncaoJson(AddressOf ApresentaJson, jsonEnvio)
    End Sub

    Friend Sub ApresentaJsonRetornoHistorico()
        ChamaFuncaoJsonRetornoHistorico(AddressOf ApresentaJson)
    End Sub

    Friend Sub ApresentaErrosHistorico()
        ChamaFuncaoJsonRetornoHistorico(AddressOf ApresentaErros)
    End Sub

    Friend Sub ApresentaRestricoesConsHistorico()
        ApresentaRestricoesCons(RetornaStatusHistorico(), RetornaJsonRetornoHistorico())
    End Sub

    Friend Sub ApresentaValidacoesCamposHistorico()
        ChamaFuncaoJsonRetornoHistorico(AddressOf ApresentaValidacoesCampos)
    End Sub

    Friend Sub ApresentaErrosServidorHistorico()
        ChamaFuncaoJsonRetornoHistorico(AddressOf ApresentaErrosServidor)
    End Sub

    Private Sub ChamaFuncaoJsonRetornoHistorico(funcao As ChamaFuncaoJsonDelegate)
        ChamaFuncaoJson(funcao, RetornaJsonRetornoHistorico())
    End Sub

    Public Sub ApresentaRetornoHistorico()
        ApresentaRetorno(RetornaStatusHistorico, HistoricoSelecionado.CodigoStatusRetorno, RetornaJsonRetornoHistorico())
    End Sub

    ''' <summary>
    ''' Return JSON exists only for transmitted history rows and is read per occurrence id; other
    ''' rows give an empty string.
    ''' </summary>
    Private Function RetornaJsonRetornoHistorico() As String
        Dim json As String
        If HistoricoSelecionado.Transmitido Then
            Using New frmASGenericProgress("Buscando Json Retorno... Aguarde.", True, False)
                json = _RegistroEsfingeDAO.RetornaJsonRetornoOcorrencia(HistoricoSelecionado.IdRegistroEsfingeOcorre)
            End Using
        Else
            json = String.Empty
        End If

        Return json
    End Function

    ''' <summary>
    ''' Three error kinds share the Erro status and differ only by return code: "400" here, "500"
    ''' for server errors and "422" for field validations.
    ''' </summary>
    Private Function PossuiErros(status As enuStatusAssunto, codigoStatusRetorno As String) As Boolean
        Return status = enuStatusAssunto.Erro AndAlso codigoStatusRetorno = "400"
    End Function


    Private Function PossuiErrosServidor(status As enuStatusAssunto, codigoStatusRetorno As String) As Boolean
        Return status = enuStatusAssunto.Erro AndAlso codigoStatusRetorno = "500"
    End Function

    Private Function PossuiValidacoesCampos(status As enuStatusAssunto, codigoStatusRetorno As String) As Boolean
        Return status = enuStatusAssunto.Erro AndAlso codigoStatusRetorno = "422"
    End Function

    ''' <summary>
    ''' Shows the raw JSON text in the expanded-observation window titled "Json".
    ''' </summary>
    Private Sub ApresentaJson(json As String)
        clsObservacaoExpandida.ChamaTelaObservacaoExpandida(json, Form, 0, False, "Json", Nothing, False, Nothing)
    End Sub

    ''' <summary>
    ''' JSON that fails to deserialize is shown as a single message holding the raw text. A null
    ''' result shows nothing. A result without an erros list is shown as one row; otherwise the list
    ''' comes from RetornaErroTransmissaoJson.
    ''' </summary>
    Private Sub ApresentaErros(json As String)
        Dim retorno As EsfingeRetornoTransmissaoErro(Of Object)

        Try
            retorno = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoErro(Of Object))(json)
        Catch
            retorno = New EsfingeRetornoTransmissaoErro(Of Object)() With {
                .mensagem = json
            }
        End Try

        If retorno IsNot Nothing Then
            Dim lista As IList

            If retorno.erros Is Nothing Then
                lista = New List(Of EsfingeRetornoTransmissaoErro(Of Object))() From {
                    retorno
                }
            Else
                lista = RetornaErroTransmissaoJson(retorno)
            End If

            Dim colunaAjustavel As String = "mensagem"

            ExibeMensagemGrid(enuTipoAlertaGrid.Informacao, "Erros de Transmissão", lista, colunaAjustavel)
        End If
    End Sub

    ''' <summary>
    ''' Only a top-level message containing "Falha na regra de negócio" is expanded into one row per
    ''' line; any other message is shown as a single row.
    ''' </summary>
    Private Function RetornaErroTransmissaoJson(parRetorno As EsfingeRetornoTransmissaoErro(Of Object)) As List(Of EsfingeRetornoTransmissaoErro(Of Object))

        If parRetorno.mensagem.Contains("Falha na regra de negócio") Then
            Return RetornaListaErroTransmissao(parRetorno)
        Else
            Return New List(Of EsfingeRetornoTransmissaoErro(Of Object)) From {parRetorno}
        End If

    End Function

    ''' <summary>
    ''' Takes the first error's message and splits it on the environment newline. Each line becomes
    ''' its own row that keeps the original erros list and objetoErro. A message with two lines
    ''' gives two rows.
    ''' </summary>
    Private Function RetornaListaErroTransmissao(parRetorno As EsfingeRetornoTransmissaoErro(Of Object)) As List(Of EsfingeRetornoTransmissaoErro(Of Object))

        Dim mensagem As String = parRetorno.erros.Select(Function(x) x.mensagem).FirstOrDefault()

        Dim RetornoNovo As List(Of EsfingeRetornoTransmissaoErro(Of Object)) = New List(Of EsfingeRetornoTransmissaoErro(Of Object))()

        'Define as quebras de linha para o separador
        Dim separadoras() As String

        ' Separa o retorno
        separadoras = Split(mensagem, Environment.NewLine, , vbBinaryCompare)

        Dim RetornoNovoSingle As EsfingeRetornoTransmissaoErro(Of Object)
        For Each mensagemSeparada As String In separadoras
            RetornoNovoSingle = New EsfingeRetornoTransmissaoErro(Of Object)
            RetornoNovoSingle.erros = parRetorno.erros
            RetornoNovoSingle.mensagem = mensagemSeparada
            RetornoNovoSingle.objetoErro = parRetorno.objetoErro

            RetornoNovo.Add(RetornoNovoSingle)

        Next

        Return RetornoNovo


    End Function


    ''' <summary>
    ''' Server errors come as one object and are shown as a single row with error_ as the resizable
    ''' column.
    ''' </summary>
    Private Sub ApresentaErrosServidor(json As String)
        Dim retorno As EsfingeRetornoTransmissaoErroServidor = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoErroServidor)(json)

        If retorno IsNot Nothing Then
            Dim lista As IList = New List(Of EsfingeRetornoTransmissaoErroServidor)() From {
                retorno
            }
            Dim colunaAjustavel As String = "error_"

            ExibeMensagemGrid(enuTipoAlertaGrid.Informacao, "Erros de Transmissão", lista, colunaAjustavel)
        End If
    End Sub

    ''' <summary>
    ''' The status decides the JSON shape. Erro reads restrictions from objetoErro, Transmitido
    ''' reads them from restricoesCONs, and any other status leaves the list Nothing, so nothing is
    ''' shown.
    ''' </summary>
    Private Sub ApresentaRestricoesCons(status As enuStatusAssunto, json As String)
        Dim restricoes As List(Of EsfingeRestricoesCONs) = Nothing

        Select Case status
            Case enuStatusAssunto.Erro
                restricoes = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoErro(Of Object))(json).objetoErro
            Case enuStatusAssunto.Transmitido
                restricoes = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoSucesso)(json).restricoesCONs
        End Select

        If restricoes IsNot Nothing Then
            Dim colunaAjustavel As String = "descricaoRestricao"

            ExibeMensagemGrid(enuTipoAlertaGrid.Informacao, "Restrições CONs", restricoes, colunaAjustavel, , "complementoMensagem")
        End If
    End Sub

    ''' <summary>
    ''' When the field-message list is absent, the whole response is shown as one row and the column
    ''' name is empty. Otherwise each field message becomes a row.
    ''' </summary>
    Private Sub ApresentaValidacoesCampos(json As String)
        Dim retorno As EsfingeRetornoTransmissaoValidacoesCampos = JsonConvert.DeserializeObject(Of EsfingeRetornoTransmissaoValidacoesCampos)(json)

        If retorno IsNot Nothing Then

            Dim lista As IList
            Dim colunaAjustavel As String
            If retorno.mensagenValidacaoCampos Is Nothing Then
                lista = New List(Of EsfingeRetornoTransmissaoValidacoesCampos) From {retorno}
                colunaAjustavel = String.Empty
            Else
                lista = retorno.mensagenValidacaoCampos
                colunaAjustavel = "mensagem"
            End If

            ' The column name goes in the sixth position, which is the campoDetalhes parameter of
            ' ExibeMensagemGrid.
            ExibeMensagemGrid(enuTipoAlertaGrid.Informacao, "Validações de Campos", lista, , , colunaAjustavel)
        End If
    End Sub

    ''' <summary>
    ''' Picks a display by precedence: code "500" with Erro goes to ApresentaErros. Code "400" with
    ''' Erro shows restrictions if present, else errors. Restrictions are checked next for any
    ''' status, then field validations for "422". Anything else shows the raw JSON. A transmitted
    ''' subject without restrictions therefore gets the raw JSON, and empty JSON shows nothing.
    ''' </summary>
    Private Sub ApresentaRetorno(status As enuStatusAssunto, codigoStatusRetorno As String, json As String)
        If Not String.IsNullOrEmpty(json) Then
            If PossuiErrosServidor(status, codigoStatusRetorno) Then
                ApresentaErros(json)
            ElseIf PossuiErros(status, codigoStatusRetorno) Then
                If FuncoesESfinge.PossuiRestricoesCons(status, json) Then
                    ApresentaRestricoesCons(status, json)
                Else
                    ApresentaErros(json)
                End If
            ElseIf FuncoesESfinge.PossuiRestricoesCons(status, json) Then
                ApresentaRestricoesCons(status, json)
            ElseIf PossuiValidacoesCampos(status, codigoStatusRetorno) Then
                ApresentaValidacoesCampos(json)
            ElseIf PossuiErrosServidor(status, codigoStatusRetorno) Then
                ApresentaErrosServidor(json)
            Else
                ApresentaJson(json)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Null or empty JSON skips the routine, so callers can pass the empty string returned for
    ''' untransmitted subjects.
    ''' </summary>
    Private Sub ChamaFuncaoJson(funcao As ChamaFuncaoJsonDelegate, json As String)
        If Not String.IsNullOrEmpty(json) Then
            funcao.Invoke(json)
        End If
    End Sub

    ''' <summary>
    ''' Button keys: shared string properties naming the button-bar buttons, used by HabilitaBotoes;
    ''' the class is MustInherit so it is never instantiated.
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
    ''' Signature shared by the JSON display and save routines that the Apresenta* methods hand to
    ''' ChamaFuncaoJson.
    ''' </summary>
    Private Delegate Sub ChamaFuncaoJsonDelegate(json As String)
End Class

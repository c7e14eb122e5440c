' Collects the parameters for a financial balance report (managing unit, monthly period, expense
' grouping, thousands, prior-year, reversal and currency options) and then prints it. Form_Load
' tags the form so that the first Form_Paint clears it. sbbButtonBar_Limpa holds the default
' values. sbbButtonBar_Imprime runs the whole pipeline in order: field checks, monthly-closing
' authorization, query log, optional prior-year and destination checks, currency quotation,
' loading the data into a container, and finally the report engine chosen by the exercise year.
' Much of the state lives in global variables: the calendar popup hands its date back through
' glbDtCalendario, and for IAcetil the database globals are swapped on load and restored on
' unload.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class frmBalancoFinanceiroRPPS
    ''' <summary>
    ''' Holds the selected managing unit or group; sbbButtonBar_Imprime reads Consolidado,
    ''' inGrupoUnidadeGestora and dsGrupoUnidadeGestora from it, and Form_Unload releases it.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Set in sbbButtonBar_Imprime to 1 with mask 3 by default, or 1000 with mask 1 when the
    ''' thousands box is checked.
    ''' </summary>
    Private locValor As Int16
    Private locMascara As String = ""
    ''' <summary>
    ''' Report settings whose defaults come from sbbButtonBar_Limpa (report 175, title "Balanço
    ''' Financeiro", footer "S"); the code and both titles are handed to the configuration screen
    ''' through globals in cmdConfigura_Click.
    ''' </summary>
    Private loccdRelatorio As Int16
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locnrSaltoLinhas As Int16
    Private locdsComentario1 As String = ""
    Private locdsComentario2 As String = ""
    Private locdsComentario3 As String = ""
    Private locidImprimeRodape As String = ""
    Private locnrMargemSuperior As Int16
    Private locnrMargemEsquerda As Int16

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base constructor runs first, then InitializeComponents builds the option-button
        ' control array.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optDespesa = New VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optDespesa_002, optDespesa_001, optDespesa_000})
        Me.ObjectIsInitializing = False
    End Sub

#Region "Tratamento de Eventos"
    Private Sub mskdtMesFinal_ButtonClick() Handles mskdtMesFinal.ButtonClick
        ' Seeds the shared calendar date with the movement date and places the popup to the right
        ' of the field, offset by the form position plus 1260 down and 270 across; Show(1) blocks
        ' until the calendar closes.
        glbDtCalendario = glbDtMovimento
        glbTopCalendario = mskdtMesFinal.Top + Me.Top + 1260
        glbLeftCalendario = mskdtMesFinal.Left + mskdtMesFinal.Width + Me.Left + 270
        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1)
        ' The field is only overwritten when the calendar left a valid date in the global, so
        ' closing it without a choice keeps the current text.
        If IsDate6(glbDtCalendario) Then
            mskdtMesFinal.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtMesInicial_ButtonClick() Handles mskdtMesInicial.ButtonClick
        ' Same popup flow as the final-month button, anchored to the initial-month field.
        glbDtCalendario = glbDtMovimento
        glbTopCalendario = mskdtMesInicial.Top + Me.Top + 1260
        glbLeftCalendario = mskdtMesInicial.Left + mskdtMesInicial.Width + Me.Left + 270
        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1)
        If IsDate6(glbDtCalendario) Then
            mskdtMesInicial.Text = glbDtCalendario
        End If
    End Sub

    Private Sub optDespesa_Click(ByRef index As Short)
        ' Only the destination grouping (index 2) enables the destination chart box; disabling it
        ' also unchecks it, so the print routine reads an unchecked box under the other groupings.
        chkQuadroDestRec.Enabled = optDespesa(2).Value
        If chkQuadroDestRec.Enabled = False Then
            chkQuadroDestRec.Value = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Dispatches the extra toolbar buttons by their caption text; unknown captions do
            ' nothing, and any exception is shown as a translated critical message.
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
                Case "Destinação de Recurso"
                    frmGrupoDestinacao.Show()
                Case Else
                    'Faz Nada !!!
            End Select
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Sub
        End Try
    End Sub

    Private Sub cmdConfigura_Click()
        ' Report globals are cleared before this report's code and titles are published, with
        ' fixed widths of 70 and 88, so that the configuration screen shows only this report's
        ' values.
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 70
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 88
        ' Inicializa Configuração do Relatório
        Dim controlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' Configuration is locked and limited to monthly period selection; after the modal closes,
        ' focus goes back to the initial month.
        With controlador
            .BloqueiaConfiguracao = True
            .PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        End With
        supAbreFormModal(controlador, "", True)
        supVoltaCampo(Me.mskdtMesInicial)
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' Opens the managing unit lookup over all group types and writes the choice into mskcdUG.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim objProgresso As New clsProgresso
        Dim objContainer As New clsContainer

        Dim enuAgrupaDespesa As enuAgrupaDespesa
        Dim tbAnoAnterior As DAODatabase

        ' Printing runs only when both dates are filled; otherwise the handler ends without doing
        ' anything.
        DoEvents6()

        ' 'SE os valores obrigatórios (Data Inicial e Data Final ) estiverem preenchidos
        If supCampoPreenchido(Me.mskdtMesInicial) And supCampoPreenchido(Me.mskdtMesFinal) Then
            ' 'Se Unidade Gestora estiver em Branco, Atribuir Unidade Gestora da Criação
            If mskcdUG.Text = "" Then
                ' A blank unit falls back to the creation unit before it is converted, so Val here
                ' and CShort later receive a number.
                mskcdUG.Text = glbCdUgCriacao
            End If
            Dim cdUnidadeGestora As Short = Val(mskcdUG.Text)
            ' The month of the final date drives the closing check; for example, a final date in
            ' March gives nrMes 3.
            Dim nrMes As Short = Month(CDate(Me.mskdtMesFinal.Text))
            Dim fgNaoAutorizar As Boolean = False
            Dim strMensagem As String = ""

            ' A False result ends printing before anything is logged or loaded.
            If Not fugEncerramentoMensalPodeEmitirRelatorio(cdUnidadeGestora, nrMes, fgNaoAutorizar, strMensagem, False, False) Then
                ' 'Se não Pode Emitir Relatório ENTÃO
                ' vai sair fora
                Return
            End If

            locValor = 1
            locMascara = 3

            If chkMilhares.Value = System.Windows.Forms.CheckState.Checked Then
                locValor = 1000
                locMascara = 1
            End If

            glbFuncao = Me.Caption
            ' When the dates differ the service text is "Relatório: mês <start> a <end>"; when
            ' they match it is the start date followed by a single space.
            glbServico = "Relatório: mês " & Me.mskdtMesInicial.Text & IIf(Me.mskdtMesFinal.Text <> Me.mskdtMesInicial.Text, " a " & Me.mskdtMesFinal.Text, " ")

            ' A failed query-log insert aborts the print.
            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = False Then
                Return
            End If

            'verifica opcao selecionada
            If optDespesa(0).Value Then
                enuAgrupaDespesa = enuAgrupaDespesa.AgrupaCategoria
            ElseIf optDespesa(1).Value Then
                enuAgrupaDespesa = enuAgrupaDespesa.AgrupaFuncao
            ElseIf optDespesa(2).Value Then
                enuAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao
            End If

            ' If prior-year values are requested but the previous exercise base fails its check,
            ' the option switches to "do not list" and printing stops; the same tbAnoAnterior is
            ' later passed to the data load and closed at the end.
            If (chkListarValoresAnoAnt.Value Or chkValoresAnoAntAnual.Value) AndAlso (Not sugVerificaBaseExercicioAnterior(tbAnoAnterior)) Then
                optNaoListarAnoAnt.Value = True
                Exit Sub
            End If


            'Balanço Financeiro considerando a Destinação de Recurso
            'Caso o usuário selecione essa opção é feita uma validação dos dados da Finalidade e a ação será abortada caso existam
            'lançamentos com essas informações incompletas.
            If enuAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
                ' The scope is an empty string for a consolidated group, otherwise the group's
                ' unit list; if pending relationships are found, the form is cleared and printing
                ' aborted.
                If sugVerificaRelacionamentoPendente(
                    enuAnexosTipoGeracao.eGeracaoTela, CDate(mskdtMesInicial.Text), CDate(mskdtMesFinal.Text),
                    IIf(clsGrupoUnidadeGestora.Consolidado,
                        "",
                        clsGrupoUnidadeGestora.inGrupoUnidadeGestora), "") = False Then
                    supLimpaForm(Me)
                    Exit Sub
                End If
            End If

            ' With no quotation, the rates stay at 1 and the closing date stays at the movement
            ' date, so amounts reach the report unchanged.
            Dim cotacaoMoeda As Double = 1
            Dim cotacaoMoedaFechamento As Double = 1
            Dim dataCotacaoMoedaFechamento As Date = glbDtMovimento

            Dim moeda As Short = fugRetornaValorCombo(cboMoeda)
            Dim moedaPossuiCotacao = fugMoedaPossuiCotacao(moeda)

            If moedaPossuiCotacao Then
                ' A currency with quotations must have one covering the whole period; otherwise
                ' printing stops before the hourglass is shown.
                If fugMoedaPossuiCotacaoPeriodoInformado(moeda, Me.mskdtMesInicial.FormattedText, Me.mskdtMesFinal.FormattedText) = False Then
                    supSMsgBox("A moeda selecionada não possui cotação para o período informado.", vbExclamation)
                    Exit Sub
                Else
                    'Transformar em String para conter apenas 4 casas decimais
                    cotacaoMoeda = Format(fugCalculaCotacaoMoeda(moeda, Me.mskdtMesInicial.FormattedText, Me.mskdtMesFinal.FormattedText), "0.0000")
                    ' Busca o dolar de fechamento do mês de referencia da data final do período
                    Dim cotacaoMoedaFechamentoViewModel As CotacaoMoedaViewModel = fugCalculaCotacaoMoedaFechamento(moeda, Me.mskdtMesInicial.FormattedText, Me.mskdtMesFinal.FormattedText)
                    ' When no closing quotation is found, the closing rate keeps its default of 1
                    ' and the date keeps the movement date.
                    If cotacaoMoedaFechamentoViewModel IsNot Nothing Then
                        cotacaoMoedaFechamento = Format(cotacaoMoedaFechamentoViewModel.Cotacao, "0.0000")
                        dataCotacaoMoedaFechamento = cotacaoMoedaFechamentoViewModel.DataCotacao
                    End If
                End If
            End If

            ' The hourglass set here is reset only on the outer-bindings exit below and at the
            ' normal end.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' 'Configurar Objeto Progresso
            With objProgresso
                .BotaoCancela = False
                .TipoImagem = enuImagemProgresso.tipMensagem
                .Titulo = "Aguarde"
                .Mensagem(1) = "Carregando Dados..."
                .MostraJanela()
            End With

            ' 'executa procedimento que carrega as tabelas temporárias
            sugBuscaDadosBalancoFinanceiro(txtTipoOpcao.Text = "Anexo 13", Me.mskdtMesInicial.FormattedText, Me.mskdtMesFinal.FormattedText, mskcdUG.Text, IIf(clsGrupoUnidadeGestora.Consolidado, "", clsGrupoUnidadeGestora.inGrupoUnidadeGestora), enuAgrupaDespesa, chkContas.Value = System.Windows.Forms.CheckState.Checked,
                                                   chkListarValoresAnoAnt.Value Or chkValoresAnoAntAnual.Value, chkListarValoresAnoAnt.Value, chkConsideraEstorno.Value = System.Windows.Forms.CheckState.Checked, chkQuadroDestRec.Value = System.Windows.Forms.CheckState.Checked, objContainer, glbDatabaseMvtoODBC, tbAnoAnterior,
                                                   enuAnexosTipoGeracao.eGeracaoTela, enumModeloAnexo13.enuModeloPCASP,
                                                   cotacaoMoeda, cotacaoMoedaFechamento)

            ' From here, objContainer holds the loaded data that the binding check and both print
            ' routines read; the prior-year flag sent to the load is either checkbox, with
            ' chkListarValoresAnoAnt also passed on its own.
            objProgresso.EscondeJanela()
            objProgresso = Nothing

            ' 'Se agrupa por destinação de recursos ENTÃO
            If enuAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
                ' For destination grouping, a failed outer-bindings check restores the pointer,
                ' closes the prior-year table when it is listed, and exits without clearing the
                ' form.
                If fugVerificaOutrasVinculacoes(objContainer) = False Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    If chkListarValoresAnoAnt.Value Then
                        tbAnoAnterior.Close()
                    End If
                    Exit Sub
                End If
            End If
            ' The exercise year picks the engine: for example, 2019 uses the XLS routine, while
            ' 2020 and later use the Stimulsoft routine, which also receives the currency, both
            ' rates and the closing date.
            If glbExercicio < 2020 Then
                sugImprimeXLSBalancoFinanceiro(loccdRelatorio, mskNrPaginaInicial.Text, CDate(mskdtMesInicial.FormattedText), CDate(mskdtMesFinal.FormattedText), clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, enuAgrupaDespesa, txtTipoOpcao.Text = "Anexo 13", chkMilhares.Value = System.Windows.Forms.CheckState.Checked, chkListarValoresAnoAnt.Value Or chkValoresAnoAntAnual.Value, chkQuadroDestRec.Value = System.Windows.Forms.CheckState.Checked, CShort(mskcdUG.Text), objContainer, enumModeloAnexo13.enuModeloPCASP, enuAnexosTipoGeracao.eGeracaoTela)
            Else
                sugImprimeBalancoFinanceiro_Stimulsoft(loccdRelatorio, mskNrPaginaInicial.Text, CDate(mskdtMesInicial.FormattedText), CDate(mskdtMesFinal.FormattedText), clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, enuAgrupaDespesa, txtTipoOpcao.Text = "Anexo 13", chkMilhares.Value = System.Windows.Forms.CheckState.Checked, chkListarValoresAnoAnt.Value Or chkValoresAnoAntAnual.Value, chkQuadroDestRec.Value = System.Windows.Forms.CheckState.Checked, CShort(mskcdUG.Text), moedaPossuiCotacao, moeda, cotacaoMoeda, cotacaoMoedaFechamento, dataCotacaoMoedaFechamento, objContainer, enumModeloAnexo13.enuModeloPCASP, enuAnexosTipoGeracao.eGeracaoTela)

            End If

            ' On success the pointer is restored, the prior-year table is closed if either
            ' prior-year box is set, and the form is cleared for the next run.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If chkListarValoresAnoAnt.Value Or chkValoresAnoAntAnual.Value Then
                tbAnoAnterior.Close()
            End If

            supLimpaForm(Me)
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' 'Atribuir Valores Padrão
        loccdRelatorio = 175
        locdsTitulo1 = "Balanço Financeiro"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        mskNrPaginaInicial.Text = "1"

        ' Destination grouping is the default selection.
        optDespesa(2).Value = True

        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' The default period is the whole calendar year of the movement date.
        mskdtMesInicial.Text = CDate("01/01/" & CStr(Year(glbDtMovimento)))
        mskdtMesFinal.Text = CDate("31/12/" & CStr(Year(glbDtMovimento)))

        ' 'Colocar Unidade gestora de acordo com o usuário
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format(glbCdUgCriacao, "0000")
            mskcdUG.Description = Trim(glbdsUGCriacao)
        Else
            mskcdUG.Text = Format(glbPermissaoUG, "0000")
            mskcdUG.Description = Trim(glbdsPermissaoUG)
        End If
        ' The group object is keyed by the shown unit and read at once, so its consolidated flag
        ' and unit list match the default before any print.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text

        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        chkConsideraEstorno.Value = System.Windows.Forms.CheckState.Checked

        ' Prior-year checkboxes are hidden unless the PCASP chart is in use.
        If Not glbUsaPCASP Then

            chkListarValoresAnoAnt.Visible = False

            chkValoresAnoAntAnual.Visible = False

        End If

        chkListarValoresAnoAnt.Value = True

        'Configura exibição da moeda
        If glbExercicio >= 2021 Then
            lblMoeda.Visible = True
            cboMoeda.Visible = True
            sugPosicionaCombo(cboMoeda, 1)
        End If

        'Jogar o foco para o campo inicial ..
        supVoltaCampo(mskcdUG)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' Help ids, button permissions, centering and transparent labels are set before the
        ' currency combo is loaded.
        subPoeHelpContexIdObjetos(Me)

        ' 'Atribuir Permissão aos Botões
        supAtribuiPermissaoBotoes(Me)

        ' 'Centralizar o Formulário
        supCentralizaForm(Me)

        ' 'Retornar Labels com Fundo Transparente
        supTornaLabelTransparente(Me)

        subCarregaComboMoeda()

        '------------------------------------Balanço Financeiro RPPS------------------------------------
        Me.Tag = "#LIMPAR#"

        'Sistema IAcetil
        If SISTEMA_ENTRADA = "IAcetil" Then

            ' When entered from IAcetil, the shared database globals are pointed at the CP
            ' databases; Form_Unload points them back.
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC

        End If
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' 'Se form está sendo aberto limpá-lo
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Restores the IAcetil database globals that Form_Load replaced, then drops the group
        ' object.
        Me.Hide()
        'Sistema IAcetil
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC

        End If

        clsGrupoUnidadeGestora = Nothing

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' 'Verificar se Código da Unidade Gestora foi digitado e é válido
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then

            If glbPermissaoUG <> 9999 Then

                If Val(mskcdUG.Text) <> glbPermissaoUG Then

                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(Me.mskcdUG)

                End If
            End If
        End If
    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave
        'Esta linha foi acrescentada porque sem ela o evento lostfocus não é disparado
        mskdtMesFinal.Text = mskdtMesFinal.Text

        ' 'Validar Campo e Verificar Conteúdo
        If supValidaCampo(mskdtMesFinal) Then

            If supCampoPreenchido(mskdtMesFinal) Then
                ' The final date must fall in the movement year and must not be earlier than the
                ' initial date; a negative day difference means it is earlier.
                If Year(CDate(mskdtMesFinal.Text)) <> Year(glbDtMovimento) Then
                    supSMsgBox("Ano Inválido!", vbInformation)
                    supVoltaCampo(mskdtMesFinal)
                Else
                    ' The 12/30/1899 comparison skips the order check when the final date converts
                    ' to the zero date value.
                    If CDate6(Me.mskdtMesFinal.Text) > #12/30/1899# Then
                        If DateDiff6("d", Me.mskdtMesInicial.Text, Me.mskdtMesFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                            supSMsgBox("Data Final menor que Data Inicial.", vbExclamation)
                            supVoltaCampo(mskdtMesFinal)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave
        'Esta linha foi acrescentada porque sem ela o evento lostfocus não é disparado
        mskdtMesInicial.Text = mskdtMesInicial.Text

        ' 'Validar Campo e Verificar Conteúdo
        If supValidaCampo(mskdtMesInicial) Then

            If supCampoPreenchido(mskdtMesInicial) Then
                ' Only the year is checked here; the order of the two dates is checked when
                ' leaving the final date.
                If Year(CDate(mskdtMesInicial.Text)) <> Year(glbDtMovimento) Then
                    supSMsgBox("Ano Inválido!", vbInformation)
                    supVoltaCampo(mskdtMesInicial)
                End If

            End If

        End If
    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

        ' 'Validar Campo e Verificar Conteúdo
        If supValidaCampo(mskNrPaginaInicial) Then

            If supCampoPreenchido(mskNrPaginaInicial) Then

            End If
        End If

    End Sub


    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change
        ' The form is loaded before its caption is set; any option text other than the three
        ' listed leaves the caption as it was.
        Load6(Me)
        If txtTipoOpcao.Text = "Anexo 13" Then
            Me.Caption = "Anexo 13 - Balanço Financeiro"
        ElseIf txtTipoOpcao.Text = "Balanco RPPS" Then
            Me.Caption = "Balanço Financeiro - RPPS"
        ElseIf txtTipoOpcao.Text = "Balancete Financeiro" Then
            Me.Caption = "Balancete Financeiro"
        End If
    End Sub

    Private Sub subCarregaComboMoeda()
        ' 'Se for igual ou maior ao exercício de 2021 ENTÃO
        If glbExercicio >= 2021 Then
            ' From 2021, currencies are read from the PA database, sorted by name and passed
            ' through Distinct, and each is added with its name as text and its Id as value; the
            ' combo is then set to the first entry.
            Dim listaMoedas As ICollection(Of MoedaViewModel) = CType(New MoedaServico(False), IMoedaServico).ObterTodas(glbDataBasePAODBC)
            Dim moeda As MoedaViewModel
            For Each moeda In listaMoedas.OrderBy(Function(m) m.Nome).Distinct
                'Insere registro no ComboBox
                sugInsereRegistroCombo(cboMoeda, moeda.Nome, moeda.Id)
            Next
            sugPosicionaCombo(cboMoeda, 1)
        End If

    End Sub

#End Region

End Class

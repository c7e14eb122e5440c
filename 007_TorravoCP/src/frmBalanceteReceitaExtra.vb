' Collects a management-unit (UG) code, a date range inside the fiscal year held in glbExercicio,
' two filter checkboxes and an ordering option, then loads extra-budgetary receipt rows and shows
' them as a report. Defaults come from the Limpa handler. The Leave handlers parse the typed dates
' into locdtInicial and locdtFinal and keep both in the fiscal year and in order. The UG handlers
' keep clsGrupoUnidadeGestora in step with mskcdUG. Printing reruns the UG check, logs the query,
' calls funCarregaIngressos and passes the form's values to the report as variables.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class frmBalanceteReceitaExtra
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Declared without a type, so it holds whatever supValidaData or the Limpa handler assigns;
    ''' the calendar button reads it to seed glbDtCalendario.
    ''' </summary>
    Private locdtFinal
    Private locdtInicial
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    ''' <summary>
    ''' UG group state shared by the UG lookup, the UG check, Limpa and the loader, which reads
    ''' Consolidado and inGrupoUnidadeGestora from it; released on unload.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Controlador "
    ''' <summary>
    ''' Passes the report code and both titles through globals, because frmConfiguracaoRelatorio
    ''' reads its setup from them and not from parameters; the dialog is limited to selecting a
    ''' single month.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Call supLimpaVariaveisRelatorio()

        'Configura as Constantes Globais para Abrir el Form da Configuração
        '-------------------------------------------------------------------
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim frm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        Call supAbreFormModal(frm, "", True)

        Call supVoltaCampo(mskcdUG)

    End Sub
#End Region

#Region "Form"
    Private Sub Form_Load() Handles MyBase.Load

        'Põe Ajuda do Contexto nos objetos
        '---------------------------------
        subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        mskdtFinal.Text = Month(glbDtMovimento)

        'Configura a Operação Padrão
        '----------------------------
        Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()

        clsGrupoUnidadeGestora = Nothing

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        '----------------------------------------
        ' Esta procedure controla a Operação
        ' Padrão de Nova Consulta (LIMPAR)
        '----------------------------------------

        If Tag = "#LIMPAR#" Then
            ' Resetting Tag first keeps later repaints from clearing the form again.
            Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True

        End If

    End Sub
#End Region

#Region "Controles do Form"

#Region "mskcdUG"
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' Opens the lookup for every group type; the choice lands in mskcdUG through the shared
        ' group object.
        Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        ' Validates the typed code against all group types and loads the matching group into
        ' clsGrupoUnidadeGestora.
        Call clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)
    End Sub
#End Region

#Region "DATAS"
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

        ' Seeds the modal calendar with the current parsed date and places it to the right of the
        ' field; for example Left 1000 + Width 1500 + form Left 2000 + 270 gives 4770.
        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + Me.Top + 1260.0!
        glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Me.Left + 270.0!
        ' The left position is compared with the screen height, and when larger it is pulled back
        ' by 2655.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)

        ' The calendar returns its choice in glbDtCalendario; a non-date there leaves the field
        ' unchanged.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = CStr(glbDtCalendario)
        End If

    End Sub

    ''' <summary>
    ''' Checks run in order: field validity, parsing into locdtFinal, year equal to glbExercicio,
    ''' then final not before initial. Each failure returns focus to the field.
    ''' </summary>
    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        If Not supValidaCampo(mskdtFinal) Then Exit Sub

        If supCampoPreenchido(mskdtFinal) Then

            If supValidaCampo(mskdtFinal) Then
                If Not supValidaData(mskdtFinal, locdtFinal) Then
                    Call supVoltaCampo(mskdtFinal)
                    Exit Sub
                End If
            End If

            If mskdtFinal.Text <> "" Then
                If VB6Methods.Format6(locdtFinal, "yyyy", 0, 0) <> glbExercicio Then
                    Call supSMsgBox("Ano Inválido.", vbExclamation + vbOKOnly)
                    Call supVoltaCampo(mskdtFinal)
                    Exit Sub
                End If
            End If

            If mskDtInicial.Text <> "" And mskdtFinal.Text <> "" Then
                ' A negative day difference means the final date is earlier; for example initial
                ' 10/03 and final 05/03 give -5, so the final field is emptied.
                If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    Call supSMsgBox("Data final não pode ser inferior à data inicial.", vbExclamation + vbOKOnly)
                    mskdtFinal.Text = ""
                    Call supVoltaCampo(mskdtFinal)
                End If
            End If

        End If

    End Sub
#End Region

#Region "Data inicial "

    Private Sub mskDtInicial_ButtonClick() Handles mskDtInicial.ButtonClick

        glbDtCalendario = locdtInicial
        glbTopCalendario = mskDtInicial.Top + Me.Top + 1260.0!
        glbLeftCalendario = mskDtInicial.Left + mskDtInicial.Width + Me.Left + 270.0!
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1, Nothing)

        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskDtInicial.Text = CStr(glbDtCalendario)
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the final-date check, but an initial date later than the final date is not rejected:
    ''' it moves the final date instead.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskDtInicial.Leave

        If supCampoPreenchido(mskDtInicial) Then
            If supValidaCampo(mskDtInicial) Then
                If Not supValidaData(mskDtInicial, locdtInicial) Then
                    supVoltaCampo(mskDtInicial)
                    Exit Sub
                End If
            End If

            If mskDtInicial.Text <> "" Then
                If VB6Methods.Format6(locdtInicial, "yyyy", 0, 0) <> glbExercicio Then
                    supSMsgBox("Ano Inválido.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskDtInicial)
                    Exit Sub
                End If
            End If

            If mskDtInicial.Text <> "" And mskdtFinal.Text <> "" Then
                If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    ' For example initial 15/08 with final 31/07 sets the final date to the last
                    ' day of August in the fiscal year.
                    mskdtFinal.Text = fugRetornaUltimoDiaMes(VB6Methods.CDate6("01" & "/" & Month(CDate(mskDtInicial.Text)) & "/" & glbExercicio))
                End If
            End If

        End If

    End Sub
#End Region


#End Region

#Region "sbbButtonBar"
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ImprimeStimulSoft()
    End Sub

    Private Sub ImprimeStimulSoft()

        ' Both dates are required; printing stops silently if either is empty.
        If Not supCampoPreenchido(mskDtInicial) Then Exit Sub
        If Not supCampoPreenchido(mskdtFinal) Then Exit Sub

        ' An empty UG falls back to the creation UG.
        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
            mskcdUG.Description = glbdsUGCriacao
        End If

        ' Reruns the UG check so clsGrupoUnidadeGestora matches the text before it is used as a
        ' filter and report variable.
        mskcdUG_Leave()

        Try

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbFuncao = Me.Caption
            glbServico = "Relatório: Período de " & VB6Methods.Format6(mskDtInicial.Text, "DD/MM/YYYY", 0, 0) & " até " & VB6Methods.Format6(mskdtFinal.Text, "DD/MM/YYYY", 0, 0)

            ' The query must be logged first; if logging fails, nothing is printed.
            If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                Exit Sub
            End If

            ' The button stays disabled after this run until Limpa enables it again.
            Me.sbbButtonBar.ButtonEnabled("Imprime") = False

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Dim ingresso = funCarregaIngressos(CDate(mskDtInicial.Text), CDate(mskdtFinal.Text), chkDespesasPagar.Value, chkEstorno.Value, clsGrupoUnidadeGestora)

            ' Nothing covers both a failed load and an exception inside the loader.
            If ingresso Is Nothing OrElse ingresso.EOF Then
                supSMsgBox("Não existem dados a serem impressos para os filtros informados.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' The container is named and rewound so the report reads from the first row.
            ingresso.Name = "INGRESSOSEXTRA"
            ingresso.MoveFirst()

            ' Builds the landscape report from template CPRE037.mrt using report code 97, the UG
            ' and the period.
            Dim objReport = fugCreateDevReport(loccdRelatorio, "CPRE037.mrt", CShort(mskcdUG.Text), CDate(mskDtInicial.Text), CDate(mskdtFinal.Text), "", enuOrientacao.enuLandscape, False, 0, 0, #12/30/1899#)

            ' Printing stops if the report's signers cannot be published.
            If Not FugPublicarAssinantesRelatorio(objReport, loccdRelatorio, CShort(mskcdUG.Text), "") Then
                Exit Sub
            End If

            objReport.ConfiguraVariavel("cdUG", mskcdUG.Text)
            objReport.ConfiguraVariavel("dsUG", VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0) & " - " & mskcdUG.Description)
            objReport.ConfiguraVariavel("inUG", clsGrupoUnidadeGestora.inGrupoUnidadeGestora)
            objReport.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            objReport.ConfiguraVariavel("dsPeriodo", VB6Methods.Format6(mskDtInicial.Text, "DD/MM/YYYY", 0, 0) & " até " & VB6Methods.Format6(mskdtFinal.Text, "DD/MM/YYYY", 0, 0))
            objReport.ConfiguraVariavel("nmBancoCPC", glbPrefixoSql & "CPC")
            objReport.ConfiguraVariavel("filtroListarDespesas", chkDespesasPagar.Value)
            objReport.ConfiguraVariavel("filtroConsiderarEstornos", chkEstorno.Value)

            ' If neither ordering option is selected, no order variable is set.
            If optOrdenacaoDescricaoContaContabil.Value Then
                objReport.ConfiguraVariavel("order", "dsContaContabil")
            ElseIf optOrdenadaCodigoContaContabil.Value Then
                objReport.ConfiguraVariavel("order", "cdContaContabil")
            End If

            objReport.ConfiguraVariavel("nrPaginaInicial", 1)
            objReport.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

            objReport.AdicionaContainer("XML_INGRESSO", ingresso)
            objReport.MostraRelatorio()

        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        Finally
            ' Runs after success, early exit or error, so the form is cleared and the pointer
            ' restored on every path.
            Call supLimpaForm(Me)
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Defaults to the whole fiscal year, 01/01 to 31/12 of glbExercicio, and mirrors both
        ' dates into the parsed fields.
        mskDtInicial.Text = VB6Methods.CDate6("01" & "/" & "01" & "/" & glbExercicio)
        locdtInicial = mskDtInicial.Text

        mskdtFinal.Text = VB6Methods.CDate6("31" & "/" & "12" & "/" & glbExercicio)
        locdtFinal = mskdtFinal.Text

        ' A permission of 9999 shows the creation UG; any other permission value is itself used as
        ' the UG, for example 12 shown as "0012".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Loads the group for the default UG so the group object matches the field before any
        ' print.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' Report code used by both the configuration dialog and report creation.
        loccdRelatorio = 97
        locdsTitulo1 = "Balancete dos Ingressos Extraorçamentários"
        locdsTitulo2 = ""

        ' Both filters start checked, and ordering starts by account description.
        chkDespesasPagar.Value = VBRUN.CheckBoxConstants.vbChecked
        chkEstorno.Value = VBRUN.CheckBoxConstants.vbChecked
        optOrdenacaoDescricaoContaContabil.Value = True

        sbbButtonBar.ButtonEnabled("Imprime") = True
        Call supVoltaCampo(mskcdUG)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Only "Configura" is acted on; other events are ignored.
            Select Case parEvento
                Case "Configura" : Call cmdConfigura_Click()
            End Select

        Catch ex As Exception
            ' Errors from the configuration dialog are shown as translated messages and are not
            ' rethrown.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Builds the filter, asks the service for the SQL and loads the result into a container over
    ''' glbDatabaseMvtoODBC. Returns Nothing when loading fails or throws.
    ''' </summary>
    Public Function funCarregaIngressos(ByVal pardtInicial As Date, ByVal pardtFinal As Date, ByVal parListarDespesas As Boolean, ByVal parConsiderarEstorno As Boolean, ByVal parGrupoUnidadeGestora As objGrupoUnidadeGestora) As clsContainer
        Dim dados As New clsContainer
        Dim balanceteServico As IBalanceteReceitaExtraServico = New BalanceteReceitaExtraServico(False)
        Dim barra As New BarraProgresso("Carregando Ingressos Extraorçamentários...", 1)
        Try

            Dim filtro As New BalanceteReceitaExtraFiltroDTO With {
                                                                .ConsiderarEstorno = parConsiderarEstorno,
                                                                .ListarDespesas = parListarDespesas,
                                                                .DataInicial = pardtInicial,
                                                                .DataFinal = pardtFinal,
                                                                .RelacaoUgs = If(parGrupoUnidadeGestora.Consolidado, "", parGrupoUnidadeGestora.inGrupoUnidadeGestora)
                                                                }

            If Not dados.LoadFromSQL(balanceteServico.ObterSQLIngressos(filtro), glbDatabaseMvtoODBC, 0, False) Then
                Return Nothing
            End If

            Return dados
        Catch ex As Exception
            ' The exception message is passed on and Nothing is returned, so the caller only tests
            ' for Nothing.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return Nothing
        Finally
            ' The progress bar is closed on every path, including early returns.
            barra.Finaliza()
        End Try
    End Function

#End Region


End Class

' Main MDI window of the application. On load it fits itself to the screen and fills global
' captions, the company name and the reference date. It then shows the status panels and makes
' sure the actuarial table and its key exist in the company database. Menu handlers follow one
' order: an authorization check where present, a permission read, a log entry, then a form or
' class dialog. Shared state lives in globals such as glbPlataforma, glbSQL, glbDtRef and the
' database handles, which Load and Unload fill and close. A timer ends the program once
' glbDtExpiracao has passed.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Friend Class mdiPrincipal
    Inherits SUMdiForm
    '
    'vari?veis de codigo de lotacao e DATAS DE REFERENCIA
    Private locCdEmpresa As Short
    'vari?veis de base de dados da EMPRESA(LOCALIZA??O)
    Dim LocDataBaseEmpresa As DAODatabase
    Dim locWorkSpaceEmpresa As DAODatabase
    Dim LocDataBaseEmpresaODBC As DAODatabase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub mnuEventos_IPS_Click()

    End Sub

    Private Sub mnuGrupoUsuario_IPS_Click()

    End Sub
    ''' <summary>
    ''' The helper's return value becomes Cancel, so a nonzero result keeps the window open; if the
    ''' helper raises an error, Cancel keeps the value it came in with.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        'se o usu?rio fechar a MDI atrav?s das setas o systemMenu do form, chamamos o mdiForm_QueryUnload, que chama a rotina de desprogramacao
        '
        On Error GoTo TrataERRO
        '
        Cancel = supMDIFormQueryUnload()
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supTrataErro(Err, Nothing)
        Exit Sub
        '
    End Sub

    ''' <summary>
    ''' Shows the form modeless (style 0), so the MDI menus stay usable while it is open; no
    ''' authorization check runs here, only the permission read and the log.
    ''' </summary>
    Private Sub menuEsp1_IPA_Click() Handles menuEsp1_IPA.Click
        '
        ' ........................................................................................... MOVIMENTO
        '
        Call supLePermissoesFuncao(menuEsp1_IPA)
        Call supLog(menuEsp1_IPA, "")
        '
        Call frmSysaliaAutuarialEstadoCivil.Show(0, Nothing)
        '
    End Sub

    Private Sub menuEsp2_IPA_Click() Handles menuEsp2_IPA.Click
        '
        ' ........................................................................................... MOVIMENTO
        '
        Call supLePermissoesFuncao(menuEsp2_IPA)
        Call supLog(menuEsp2_IPA, "")
        '
        Call frmSysaliaAtuarialGera.Show(0, Nothing)
        '
    End Sub

    ''' <summary>
    ''' The object is created before the error handler is set, so a failure there is not caught by
    ''' TrataERRO; a failed authorization or a False from MostraJanela returns before the object is
    ''' released.
    ''' </summary>
    Private Sub mnuEventos_IPA_Click() Handles mnuEventos_IPA.Click
        '
        ' ........................................................................................... SUPORTE
        '
        Dim objEventos As clsEventos
        objEventos = New clsEventos
        '
        On Error GoTo TrataERRO
        '
        If Not supVerificaAutorizacao(mnuEventos_IPA, "") Then
            Exit Sub
        End If
        '
        Call supLePermissoesFuncao(mnuEventos_IPA)
        Call supLog(mnuEventos_IPA, "")
        '
        If Not objEventos.MostraJanela() Then
            Exit Sub
        End If
        '
        objEventos = Nothing
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
        '
    End Sub

    Private Sub mnusaida_IPA_Click() Handles mnusaida_IPA.Click
        '
        ' ........................................................................................... SAIDA
        'fecha a janela
        VB6Methods.Unload6(Me)
        '
    End Sub

    ''' <summary>
    ''' Authorization and permission reads run before the object is built and before the handler is
    ''' installed, so a denied check leaves without logging anything.
    ''' </summary>
    Private Sub mnusobresobre_IPA_Click() Handles mnusobresobre_IPA.Click
        '
        ' ........................................................................................... SOBRE O IPS
        '
        Dim objSobre As clsSobre
        '
        If Not supVerificaAutorizacao(mnusobresobre_IPA, "") Then Exit Sub
        Call supLePermissoesFuncao(mnusobresobre_IPA)
        '
        If Not supVerificaAutorizacao(mnusobresobre_IPA, "") Then Exit Sub
        Call supLePermissoesFuncao(mnusobresobre_IPA)
        '
        objSobre = New clsSobre
        '
        On Error GoTo TrataERRO
        '
        Call supLog(mnusobresobre_IPA, "")
        Call objSobre.MostraJanelaSobre()
        objSobre = Nothing
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
        '
    End Sub
    ''' <summary>
    ''' Same pattern as the events menu, but without a permission read: authorize, log, then let the
    ''' print class show the report preview.
    ''' </summary>
    Private Sub mnuSupVisualizaIPA_Click() Handles mnuSupVisualizaIPA.Click

        Dim objImpressao As clsImpressao
        objImpressao = New clsImpressao
        On Error GoTo TrataERRO
        If Not supVerificaAutorizacao(mnuSupVisualizaIPA, "") Then Exit Sub
        Call supLog(mnuSupVisualizaIPA, "")

        Call objImpressao.ApresentaVisualizacaoRelatorio()
        objImpressao = Nothing
        Exit Sub
TrataERRO:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub
    '
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        '
        On Error GoTo TrataERRO
        '
        Select Case parEvento
        '
        Case "Saida"
            ' Only the "Saida" event is acted on; any other event name passes through the Select
            ' without effect.
            Call cmdSaida_Click()
        '
        End Select
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
        '
    End Sub
    '
    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
        '
    End Sub
    '
    Private Sub cmdSaida_Click()
        '
        On Error GoTo TrataERRO
        VB6Methods.Unload6(Me)
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supTrataErro(Err, Nothing)
        Exit Sub
        '
    End Sub
    '
    Private Sub cmdSobre_Click()
        '
    End Sub

    ''' <summary>
    ''' Errors are ignored throughout, so if the table already exists the failed CREATE does not
    ''' stop the run and the key step is still tried.
    ''' </summary>
    Private Sub CriaTabelasSysalia()
        On Error Resume Next
        ' Value 2 gets SMALLINT columns with the first column NOT NULL; every other value gets
        ' plain INTEGER columns.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE SysaliaEstadoCivilAtuarial ("
            glbSQL = glbSQL + "cdEstadoCivil SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdEstadoCivilSysaliaAtuarial SMALLINT)"
        Else
            glbSQL = "CREATE TABLE SysaliaEstadoCivilAtuarial ("
            glbSQL = glbSQL + "cdEstadoCivil INTEGER,"
            glbSQL = glbSQL + "cdEstadoCivilSysaliaAtuarial INTEGER)"
        End If
        ' The empty Then branch means a reported failure just moves on to the key step; only on
        ' success with value 1 is the DAO TableDefs collection refreshed so the new table is
        ' visible.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                Call glbDatabase.TableDefs.Refresh()
            End If
        End If
        '
        If glbPlataforma = 2 Then
            '
            'Montando string de cria??o do PrimaryKey
            glbSQL = "ALTER TABLE SysaliaEstadoCivilAtuarial WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SysaliaEstadoCivilAtuarial PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdEstadoCivil, cdEstadoCivilSysaliaAtuarial)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            '
        ElseIf glbPlataforma = 1 Then
            '
            'Montando string de cria??o do PrimaryKey
            glbSQL = "CREATE INDEX PrimaryKey ON SysaliaEstadoCivilAtuarial"
            glbSQL = glbSQL + "(cdEstadoCivil, cdEstadoCivilSysaliaAtuarial) WITH PRIMARY"
            '
        Else
            '
            'Montando string de cria??o do PrimaryKey
            glbSQL = "ALTER TABLE SysaliaEstadoCivilAtuarial ADD PRIMARY KEY (cdEstadoCivil, cdEstadoCivilSysaliaAtuarial)"
            '
        End If
        '
        'Criando PrimaryKey
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            '
            Exit Sub
            '
        Else
            ' Refreshing TableDefs after the key is made keeps DAO's cached schema in step with
            ' the new index for value 1.
            If glbPlataforma = 1 Then
                Call glbDatabase.TableDefs.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs top to bottom with an hourglass cursor; table creation comes last, after the cursor is
    ''' reset, so the window is already usable while the schema check runs.
    ''' </summary>
    Private Sub MDIForm_Load()
        '
        On Error GoTo TrataERRO
        '
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        '
        Me.Top = 0
        Me.Left = 0
        '
        Me.Width = VB6Methods.Screen6.Width
        ' Height is the screen height plus 160, passed through supFormHeight rather than set
        ' directly.
        Call supFormHeight(Me, 160 + VB6Methods.Screen6.Height)
        '
        'grava os menus espec?ficos para depois apresenta-los no MoveRegistro e MenuEsp
        Call subGravaMenusEspecificos()
        glbnmSistema = "GPcetil - Gestão de Pessoal"
        '
        'GLB?s
        If UCase(VB6Methods.App6.EXEName) = "GP" Then
            glbCaption = Me.Caption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
        Else
            Me.Caption = glbCaption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
            glbDtRef = LeDataReferencia()
        End If
        'inicia globais com o valor padr?o antes do fechamento do sistema ,Demitidos=1, Admitidos=0
        glbHabiltaConsultaDemAtivos = 0
        'preenche totais de registros de funcion?rios ativos e demitidos
        stbMDI.Panels("Admitidos").Visible = True
        stbMDI.Panels("Demitidos").Visible = False
        'data de refer?ncia
        stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
        '
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        '
        'Cria as tabelas de SYSALIA (atuarial), caso ainda não existam
        CriaTabelasSysalia()
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supTrataErro(Err, Nothing)
        Exit Sub
        '
    End Sub

    ''' <summary>
    ''' Errors are skipped so that each Close is attempted even if an earlier one fails or the
    ''' object is already closed; the user connection is closed only when glbPlataforma is 1.
    ''' </summary>
    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        '
        On Error Resume Next
        '
        If glbPlataforma = 1 Then
            Call glbUsuarioXXX.Close()
        End If
        '
        If IsNothing(glbDataBaseEmpresa) = False Then glbDataBaseEmpresa.Close()
        If IsNothing(glbDatabase) = False Then glbDatabase.Close()
        '
        glbHierarquiaMenus = Nothing
        '
    End Sub
    '
    Private Sub mnusobreajuda_Click() Handles mnusobreajuda.Click
        '
        On Error GoTo TrataERRO
        '
        Call supLePermissoesFuncao(mnusobreajuda)
        '
        glbErro = WinHelp(hWnd, VB6Methods.App6.HelpFile, &H3, 0)
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supTrataErro(Err, Nothing)
        Exit Sub
        '
    End Sub
    '
    '
    Private Sub timDataHora_Timer()
        '
        Try

            '
            If VB6VariantMethods.DateDiff6("d", DateAndTime.Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                ' After the message the program exits, and End makes sure nothing after this line
                ' runs.
                Call supSMsgBox("Data sistema expirada, favor requisitar outra senha", 48)
                VB6Methods.ApplicationExit6()
                End
            End If
            '
        Catch ex As Exception
            '
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try

    End Sub
    '
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
        '
        On Error GoTo TrataERRO
        '
        Select Case parPanelName
        '
        Case "Admitidos", "Demitidos"
            '
            glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
            stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
            stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            '
        End Select
        '
        Exit Sub
        '
TrataERRO:
        '
        Call supTrataErro(Err, Nothing)
        Exit Sub
        '
    End Sub
    '
End Class

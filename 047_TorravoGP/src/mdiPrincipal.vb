' Main MDI window of the application. On load it sizes itself to the screen, fills shared globals
' such as the company name, caption and reference date, sets up the status bar panels, and then
' runs CriaTabelas to create and seed tables. Menu handlers follow one pattern: check
' authorization, read the function's permissions, log the access, then open a form or a library
' dialog. Both exit paths, from the menu and from the button bar, go through Unload6, and on
' unload the shared database connections are closed. A timer handler ends the process once
' glbDtExpiracao has passed, and clicking the status bar flips a shared flag between two panels.
Imports VBLibrary.VBRUN 'Constantes do VB
Imports SUControls 'Controles SU
Imports VBLibrary 'Funcoes VB6

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSuBD
Imports SULibrary.clsEventos
Imports SULibrary.clsSobre
Imports SULibrary.clsImpressao
Imports GP.Comum.modComum


''' <summary>
''' Inherits SUMdiForm; the InitializeComponents override at the end sets the base
''' ObjectIsInitializing flag while the designer setup runs.
''' </summary>
Friend Class mdiPrincipal
    Inherits SUMdiForm

    'A* mdiGPA Form_QueryUnload
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo MDIForm_QueryUnload_error

        'Verifica permissão de saida do mdi form
        Cancel = CShort(supMDIFormQueryUnload())


        Exit Sub

MDIForm_QueryUnload_error:
        supTrataErro(Err, Nothing)

    End Sub

    'A* mnuEventos_ABB Click
    Private Sub mnuEventos_ABB_Click() Handles mnuEventos_ABB.Click
        Dim clsEvento As New SULibrary.clsEventos
        On Error GoTo mnuEventos_ABB_error

        ' Same gate as the other menu items: an unauthorized user returns silently, before
        ' permissions are read or the access is logged.
        If supVerificaAutorizacao(mnuEventos_ABB, "") = False Then
            Exit Sub
        End If

        supLePermissoesFuncao(mnuEventos_ABB)
        supLog(mnuEventos_ABB, "")
        ' If the window reports False the handler returns at once and skips the release on the
        ' next lines.
        If clsEvento.MostraJanela() = False Then
            Exit Sub
        End If

        clsEvento = Nothing

        Exit Sub
mnuEventos_ABB_error:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    'A* sbbButtonBar_OutrosEventos
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        On Error GoTo sbbButtonBar_OutrosEventos_error

        ' Only the exact string "Saida" is acted on; every other button-bar event falls through
        ' and is ignored.
        Select Case parEvento
            Case "Saida"
                cmdSaida_Click()
                Exit Sub
        End Select

        Exit Sub
sbbButtonBar_OutrosEventos_error:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    'A* cmdAjuda_MouseDown
    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)

    End Sub

    'A* cmdSaida_Click
    Private Sub cmdSaida_Click()
        ' Also reached from the button bar's Saida event; mnusaida_Click performs the same unload
        ' from the menu.
        On Error GoTo cmdSaida_Click_error

        'Finaliza aplicacao GP
        VB6Methods.Unload6(Me)

        Exit Sub

cmdSaida_Click_error:
        supTrataErro(Err, Nothing)

    End Sub

    'A* cmdSobre_Click
    Private Sub cmdSobre_Click()

    End Sub

    Private Sub CriaTabelas()
        ' Errors are ignored throughout, so a CREATE on a table that already exists fails without
        ' stopping the remaining steps; the statements in the first two blocks run again on every
        ' load.
        On Error Resume Next

        ' Atualizacao Dezembro de 2003
        ' ----------------------------
        If glbPlataforma = 1 Then
            ' Column types depend on glbPlataforma: platform 1 gets unconstrained INTEGER/SMALLINT
            ' columns, the other platform gets NOT NULL columns.
            glbSQL = "CREATE TABLE InstalacaoFundoBB ("
            glbSQL = glbSQL & "cdMesDataBase INTEGER)"
        Else
            glbSQL = "CREATE TABLE InstalacaoFundoBB ("
            glbSQL = glbSQL & "cdMesDataBase SMALLINT NOT NULL)"
        End If
        ' A failed statement is simply passed over; only a success on platform 1 refreshes the
        ' table definitions, so later code using this database object sees the new table.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' The same CREATE is issued again with option 640 instead of 128; with errors ignored,
        ' whichever call fails is passed over.
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Atualizacao Dezembro de 2003
        ' ----------------------------
        If glbPlataforma = 1 Then
            glbSQL = "CREATE TABLE CadastroFundoBB ("
            glbSQL = glbSQL & "CdFundo SMALLINT,"
            glbSQL = glbSQL & "TpProcesso SMALLINT,"
            glbSQL = glbSQL & "TpCargo SMALLINT,"
            glbSQL = glbSQL & "CdCargo SMALLINT)"
        Else
            glbSQL = "CREATE TABLE CadastroFundoBB ("
            glbSQL = glbSQL & "CdFundo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "TpProcesso SMALLINT NOT NULL,"
            glbSQL = glbSQL & "TpCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "CdCargo SMALLINT NOT NULL)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' The four columns form the key: platform 1 builds it as a primary index, the other
        ' platform as a clustered primary key constraint added WITH NOCHECK.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON CadastroFundoBB"
            glbSQL = glbSQL & "(CdFundo,TpProcesso,TpCargo,CdCargo) WITH PRIMARY"
        Else
            glbSQL = "ALTER TABLE CadastroFundoBB WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT CadastroFundoBB PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdFundo,TpProcesso,TpCargo,CdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        End If
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Atualizacao Fevereiro de 2004
        ' -----------------------------

        If Not AuditaBaseDados("GP", "AtuBBTipoAposentadoria", "cdTipoAposentadoria", "", 0) Then
            ' Cria tabela tipos de aposentadoria
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE AtuBBTipoAposentadoria ("
                glbSQL = glbSQL & "cdTipoAposentadoria int NOT NULL ,"
                glbSQL = glbSQL & "dsTipoAposentadoria VARCHAR (30) NOT NULL)"
            Else
                glbSQL = "CREATE TABLE AtuBBTipoAposentadoria ("
                glbSQL = glbSQL & "cdTipoAposentadoria INTEGER,"
                glbSQL = glbSQL & "dsTipoAposentadoria TEXT(30))"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "INSERT INTO AtuBBTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            ' Each seed row pairs a fixed code from 1 to 4 with its description; the description
            ' passes through supDuplicaAspas and is wrapped in Chr(34) double quotes, and inserts
            ' use option 0.
            glbSQL = glbSQL & ") VALUES (" & 1 & ", " & Chr(34) & supDuplicaAspas("Tempo de Contribuição") & Chr(34)
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma)
            glbSQL = "INSERT INTO AtuBBTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            glbSQL = glbSQL & ") VALUES (" & 2 & ", " & Chr(34) & supDuplicaAspas("Idade") & Chr(34)
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma)
            glbSQL = "INSERT INTO AtuBBTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            glbSQL = glbSQL & ") VALUES (" & 3 & ", " & Chr(34) & supDuplicaAspas("Compulsória") & Chr(34)
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma)
            glbSQL = "INSERT INTO AtuBBTipoAposentadoria (cdTipoAposentadoria, dsTipoAposentadoria"
            glbSQL = glbSQL & ") VALUES (" & 4 & ", " & Chr(34) & supDuplicaAspas("Invalidez") & Chr(34)
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma)
        End If
        If Not AuditaBaseDados("GP", "AtuBBCgTpAposentadoria", "cdTpAposentadoria", "", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE AtuBBCgTpAposentadoria ("
                glbSQL = glbSQL & "cdTpAposentadoria int NOT NULL ,"
                glbSQL = glbSQL & "cdTpBeneficiario int NOT NULL)"
            Else
                glbSQL = "CREATE TABLE AtuBBCgTpAposentadoria ("
                glbSQL = glbSQL & "cdTpAposentadoria INTEGER,"
                glbSQL = glbSQL & "cdTpBeneficiario INTEGER)"
            End If
            ' Here a failed CREATE leaves the sub at once; since this is the last step, only the
            ' refresh is skipped.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUSnapshot1, glbPlataforma) Then Exit Sub
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub
    'A* mdiGPA Form_Load
    Private Sub MDIForm_Load()
        'Chama funcao para alteracao do ponteiro do mouse
        On Error GoTo MDIForm_Load_error
        ' The hourglass stays on while the form is sized and the globals and panels are set;
        ' CriaTabelas runs after the pointer is restored.
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        'cria a janela conforme tamanho padrao
        Me.Top = 0
        Me.Left = 0
        Me.Width = VB6Methods.Screen6.Width
        ' Height is the screen height plus 160, applied through supFormHeight rather than by
        ' setting Height directly.
        supFormHeight(Me, 160 + VB6Methods.Screen6.Height)

        'Preenche array para manipulação de menus específicos
        modMenuEspecifico.subGravaMenusEspecificos()

        'Seleciona os parametros comuns a todos os aplicativos (GPA)
        glbnmSistema = "GPcetil - Gestão de Pessoal"
        'Seleciona parametros do menu inicial da aplicacao de folha de pagamento
        If UCase(VB6Methods.App6.EXEName) = "GP" Then
            glbCaption = Me.Caption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
        Else
            Me.Caption = glbCaption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
            glbDtRef = LeDataReferencia()
        End If

        ' Starts with the flag True, Admitidos shown and Demitidos hidden; stbMDI_PanelClick
        ' changes these three together afterwards.
        glbHabiltaConsultaDemAtivos = True
        stbMDI.Panels.Item("Admitidos").Visible = True
        stbMDI.Panels.Item("Demitidos").Visible = False

        ' Reference date shown as two-digit month, slash, four-digit year.
        stbMDI.Panels.Item("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

        'Chama funcao para alteracao do ponteiro do mouse
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        CriaTabelas()

        Exit Sub

MDIForm_Load_error:
        supTrataErro(Err, Nothing)

    End Sub

    'A* mdiGPA Form_Unload
    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        'Ignora erros ao fechar aplicacao para evitar erro
        On Error Resume Next

        'Fecha conexao com banco de dados de usuarios
        If glbPlataforma = 1 Then
            ' Only platform 1 has this users connection to close; because errors are ignored, a
            ' failure here still lets the company and main databases close.
            glbUsuarioXXX.Close()
        End If
        'Fecha conexao com banco de dados da empresa
        If Not glbDataBaseEmpresa Is Nothing Then
            glbDataBaseEmpresa.Close()
        End If
        'fecha a conexao com o banco de dados
        If Not glbDatabase Is Nothing Then
            glbDatabase.Close()
        End If
        'Limpa arvore de menu
        glbHierarquiaMenus = Nothing

    End Sub

    'A* MenuTG_Click
    Private Sub MenuTG_ABB_Click() Handles MenuTG_ABB.Click
        ' Authorization gate, permission load and access log run in that order, then the form is
        ' shown modeless (first argument 0).
        If supVerificaAutorizacao(MenuTG_ABB, "") = False Then
            Exit Sub
        End If
        supLePermissoesFuncao(MenuTG_ABB)
        supLog(MenuTG_ABB, "")
        frmGeraAtuarialBB.Show(0, Nothing)


    End Sub

    'A* menuTipoBen_Click
    Private Sub menuTipoBen_ABB_Click() Handles menuTipoBen_ABB.Click
        If supVerificaAutorizacao(menuTipoBen_ABB, "") = False Then
            Exit Sub
        End If
        supLePermissoesFuncao(menuTipoBen_ABB)
        supLog(menuTipoBen_ABB, "")
        ' Shared selector set before Show, so the value is already in place when
        ' frmParametrosAtuBB opens.
        glbItemSelect = "1"
        frmParametrosAtuBB.Show(0, Nothing)
    End Sub

    'A* menuTP_Click
    Private Sub menuTP_ABB_Click() Handles menuTP_ABB.Click
        If supVerificaAutorizacao(menuTP_ABB, "") = False Then
            Exit Sub
        End If
        supLePermissoesFuncao(menuTP_ABB)
        supLog(menuTP_ABB, "")
        frmParametrizacaoAtuarialBB.Show(0, Nothing)
    End Sub

    'A* mnusaida_Click
    Private Sub mnusaida_Click() Handles mnusaida.Click
        On Error GoTo mnusaida_Click_error

        VB6Methods.Unload6(Me)

        Exit Sub

mnusaida_Click_error:
        supTrataErro(Err, Nothing)
    End Sub

    'A* mnusobreajuda_ABB_Click
    Private Sub mnusobreajuda_ABB_Click() Handles mnusobreajuda_ABB.Click
        supLePermissoesFuncao(mnusobreajuda_ABB)
        ' This item has no authorization check, only the permission read; the return value of
        ' WinHelp is stored in the shared glbErro.
        glbErro = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)
    End Sub

    'A* mnusobresobre_ABB_Click
    Private Sub mnusobresobre_ABB_Click() Handles mnusobresobre_ABB.Click
        If supVerificaAutorizacao(mnusobresobre_ABB, "") = False Then
            Exit Sub
        End If
        supLePermissoesFuncao(mnusobresobre_ABB)
        If supVerificaAutorizacao(mnusobresobre_ABB, "") = False Then
            Exit Sub
        End If
        supLePermissoesFuncao(mnusobresobre_ABB)
        Dim clsMostraSobre As New SULibrary.clsSobre
        ' The error handler is armed only after the checks and the object creation, so errors in
        ' those steps are not handled here.
        On Error GoTo mnusobre_ABB_error
        supLog(mnusobresobre_ABB, "")
        clsMostraSobre.MostraJanelaSobre()
        clsMostraSobre = Nothing
        Exit Sub
mnusobre_ABB_error:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    'A* mnuSupVisualiza_ABB_Click
    Private Sub mnuSupVisualiza_ABB_Click() Handles mnuSupVisualiza_ABB.Click
        Dim clsImprime As New SULibrary.clsImpressao
        On Error GoTo mnuSupVisualiza_ABB_error
        ' This item checks authorization and logs the access but does not call
        ' supLePermissoesFuncao.
        If supVerificaAutorizacao(mnuSupVisualiza_ABB, "") = False Then
            Exit Sub
        End If
        supLog(mnuSupVisualiza_ABB, "")
        clsImprime.ApresentaVisualizacaoRelatorio()
        clsImprime = Nothing
        Exit Sub
mnuSupVisualiza_ABB_error:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    'A* timDataHora Timer
    Private Sub timDataHora_Timer()

        On Error GoTo timDataHora_Timer_error

        'Ao executar a aplicacao, verifica se a data de expiracao esta ok
        If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            SULibrary.modSULIB.supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
            VB6Methods.ApplicationExit6()
            End
        End If

        Exit Sub

timDataHora_Timer_error:
        supTrataErro(Err, Nothing)
    End Sub

    'A* stbMDI_PanelClick
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        On Error GoTo stbMDI_PanelClick_error

        Select Case parPanelName

            Case "Admitidos", "Demitidos"

                ' Each click on either panel flips the flag, then shows Admitidos when it is False
                ' and Demitidos when it is True.
                glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels.Item("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels.Item("Demitidos").Visible = glbHabiltaConsultaDemAtivos

        End Select

        Exit Sub

stbMDI_PanelClick_error:
        supTrataErro(Err, Nothing)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class

' Provides the main MDI window of the personnel system: it sizes itself to the screen, fills
' global captions, company name and reference date, and creates two ParanaPrev tables on load.
' Each menu handler follows the same sequence: optionally check authorization, read permissions,
' write a log entry, then open a form or helper object. Errors are routed either to supTrataErro
' or to a translated message box. Closing runs QueryUnload first, and then Unload, which logs the
' exit and closes both database connections. A timer ends the application once the expiry date has
' passed.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Imports Torravo.GP.Comum.modComum
Imports SULibrary
Imports SULibrary.modSULIB

Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    ''' <summary>
    ''' Each table is created only when AuditaBaseDados returns False for its name. If creating
    ''' ParanaPrevParametros fails, the method exits, so ParanaPrevVerbas is not attempted.
    ''' </summary>
    Private Sub subCriaTabelas()


        If Not AuditaBaseDados("GP", "ParanaPrevParametros", Space(1), Space(1), 0) Then
            If Not supCreateRecordset("CREATE TABLE ParanaPrevParametros (" &
                  "cdOrgao             SMALLINT NOT NULL, " &
                  "cdVerbaSeguroObrig  SMALLINT NOT NULL)", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpOPEN_SNAPSHOT, glbPlataforma) Then Exit Sub
        End If

        If Not AuditaBaseDados("GP", "ParanaPrevVerbas", Space(1), Space(1), 0) Then
            If Not supCreateRecordset("CREATE TABLE ParanaPrevVerbas (" &
                    "cdVerbaBaseCalculo     SMALLINT NOT NULL, " &
                    "cdVerbaDescontoPrev    SMALLINT NOT NULL, " &
                    "cdTipoFundo            VARCHAR(2) NULL" &
                    ")", False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpOPEN_SNAPSHOT, glbPlataforma) Then Exit Sub
        End If
    End Sub


    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            ' The shared routine decides whether closing is cancelled. A nonzero Cancel keeps the
            ' window open.
            Cancel = supMDIFormQueryUnload()
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mnuEventos_E45_Click() Handles mnuEventos_E45.Click
        Dim objEventos As New clsEventos
        Try
            ' Authorization is checked before permissions and logging. A refusal leaves no log
            ' entry.
            If supVerificaAutorizacao(mnuEventos_E45, "") = False Then Exit Sub
            supLePermissoesFuncao(mnuEventos_E45)

            supLog(mnuEventos_E45, "")
            ' If MostraJanela returns False, the method exits before the reference is cleared.
            If objEventos.MostraJanela = False Then Exit Sub
            objEventos = Nothing
        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub mnuParGeracao_Click()

    End Sub

    Private Sub mnuGera_Click()
        Try
            supLePermissoesFuncao(Me.mnuParGerPPrev)

            supLog(Me.mnuParGerPPrev, "")
            My.Forms.frmParanaPrevParametrosGeracao.Show(0, Nothing)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the ParanaPrev generation parameters form. Permissions are read and a log entry is
    ''' written for this menu item, with no authorization check.
    ''' </summary>
    Private Sub mnuParGerPPrev_Click() Handles mnuParGerPPrev.Click
        Try
            supLePermissoesFuncao(Me.mnuParGerPPrev)

            supLog(Me.mnuParGerPPrev, "")
            My.Forms.frmParanaPrevParametrosGeracao.Show(0, Nothing)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the ParanaPrev generation form. It follows the same permission-and-log order as the
    ''' parameters menu.
    ''' </summary>
    Private Sub mnuPRPrevGera_Click() Handles mnuPRPrevGera.Click
        Try
            supLePermissoesFuncao(Me.mnuPRPrevGera)

            supLog(Me.mnuPRPrevGera, "")
            My.Forms.frmParanaPrevGera.Show(0, Nothing)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub mnusobresobre_E45_Click() Handles mnusobresobre_E45.Click
        If supVerificaAutorizacao(mnusobresobre_E45, "") = False Then Exit Sub
        supLePermissoesFuncao(mnusobresobre_E45)
        If supVerificaAutorizacao(mnusobresobre_E45, "") = False Then Exit Sub
        supLePermissoesFuncao(mnusobresobre_E45)
        Dim objSobre As New clsSobre
        Try
            supLog(mnusobresobre_E45, "")
            objSobre.MostraJanelaSobre()
            objSobre = Nothing
        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub mnuSupVisualiza_E45_Click() Handles mnuSupVisualiza_E45.Click
        Dim objImpressao As New clsImpressao
        Try
            ' Only authorization and the log precede the preview; permissions are not read here.
            If supVerificaAutorizacao(mnuSupVisualiza_E45, "") = False Then Exit Sub
            supLog(mnuSupVisualiza_E45, "")
            objImpressao.ApresentaVisualizacaoRelatorio()
            objImpressao = Nothing
        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Only "Saida" is acted on. Any other event name from the button bar is ignored.
            Select Case parEvento
                Case "Saida"
                    cmdSaida_Click()
            End Select
        Catch ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdSaida_Click()
        Try
            Unload6(Me)
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub MDIForm_Load()

        Try
            ' The pointer is changed before layout and reset to 0 once the status bar is filled.
            ' The reset happens before table creation.
            Screen6.MousePointer = 11

            Me.Top = 0
            Me.Left = 0

            Me.Width = Screen6.Width

            ' The form height is set to the screen height plus 160.
            supFormHeight(Me, 160 + Screen6.Height)

            subGravaMenusEspecificos()

            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' When the executable is named GP, the form's caption becomes the global caption and
            ' the company name is read from "Parametros". Otherwise the form takes the existing
            ' global caption, reads the company from "Empresa" and loads the reference date.
            If UCase(App6.EXEName) = "GP" Then
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Parametros")
            Else
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If
            ' The query mode starts off, so Admitidos is shown and Demitidos is hidden.
            glbHabiltaConsultaDemAtivos = 0
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False
            ' The reference date is shown as month/year, for example 03/2024.
            stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            Screen6.MousePointer = 0


            ' Tables are created last, after globals and the status bar are set up.
            subCriaTabelas()

        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        ' Errors are skipped so that every cleanup step is still tried even if an earlier one
        ' fails.
        On Error Resume Next

        'Grava o log de logout
        If glbInformouSenha Then
            supLog("SAIDA DO SISTEMA", "")
        End If

        ' Both connections are closed independently. A Nothing connection is skipped.
        If Not glbDataBaseEmpresa Is Nothing Then
            glbDataBaseEmpresa.Close()
        End If

        If Not glbDatabase Is Nothing Then
            glbDatabase.Close()
        End If

        glbHierarquiaMenus = Nothing

    End Sub


    Private Sub menuEsp1_E45_Click()

    End Sub
    Private Sub mnusaida_E45_Click() Handles mnusaida_E45.Click
        Unload6(Me)
    End Sub

    Private Sub mnusobreajuda_E45_Click() Handles mnusobreajuda_E45.Click
        supLePermissoesFuncao(mnusobreajuda_E45)
        ' The return value of WinHelp is kept in glbErro.
        glbErro = WinHelp(Me.hWnd, App6.HelpFile, 3, 0)
    End Sub

    Private Sub timDataHora_Timer()
        Try
            'Conferindo se as datas folha/sistema foram alteradas
            If DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("Data sistema expirada, favor requisitar outra senha", MsgBoxStyle.Exclamation)
                ApplicationExit6()
                End
            End If
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
        Try
            Select Case parPanelName
                Case "Admitidos", "Demitidos"
                    ' Each click on either panel inverts the flag. From the 0 set at load, the
                    ' first click shows Demitidos and hides Admitidos, and a second click restores
                    ' the original state, so exactly one panel is visible at a time.
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            End Select
        Catch ex As System.Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class

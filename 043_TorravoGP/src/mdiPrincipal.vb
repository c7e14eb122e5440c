' Main MDI window of the personnel module. On load it fills the screen, takes its caption and
' company name from one of two sources depending on the executable name, shows the
' admitted/dismissed status panel and the reference month, and then creates three lookup tables if
' they are missing. Menu handlers check authorization and permissions, log the action, and open a
' child form or a helper class. Errors go to supTrataErro or a translated message box. A timer
' enforces the expiration date and tracks elapsed minutes for periodic queries. State is shared
' through glb* globals, and unload closes the open databases.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

Partial Class mdiPrincipal
    Inherits SUMdiForm
    ''' <summary>
    ''' Set to True at the end of MDIForm_Load and cleared on the first activation; no other code in
    ''' this class reads it.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reached from the button bar's "Saida" event; unloads this MDI form.
    ''' </summary>
    Private Sub Saida()
        Unload6(Me)
    End Sub

    ''' <summary>
    ''' Each table is created only when AuditaBaseDados_AuditaDB reports it absent under "GP", so
    ''' calling this on every load leaves existing tables and their data untouched. Every table uses
    ''' a BIGINT identity column as its primary key.
    ''' </summary>
    Public Sub subCriaTabelas()

        ' Rows pair a CD_CARGO with a CD_NATUREZA_CARGO; the second column accepts NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "TCMPA_NATUREZA_CARGO", "", "", 0) Then

            glbSQL = "CREATE TABLE TCMPA_NATUREZA_CARGO"
            glbSQL = glbSQL & "  ("
            glbSQL = glbSQL & " ID                BIGINT IDENTITY ( 1, 1 ) NOT NULL,"
            glbSQL = glbSQL & " CD_CARGO          SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_NATUREZA_CARGO SMALLINT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCMPA_NATUREZA_CARGO PRIMARY KEY ( ID )"
            glbSQL = glbSQL & " )"

            ' The DDL runs through supCreateRecordset on the company database with a forward-only
            ' recordset, the same routine used for queries. The shared glbSQL is overwritten
            ' before each statement.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnlyRecordset, glbPlataforma)

        End If

        ' Pairs a CD_SITUACAO_CONTRATO (INTEGER) with a CD_CATEGORIA_SITUACAO; neither column
        ' accepts NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "TCMPA_CATEGORIA_SITUACAO", "", "", 0) Then

            glbSQL = "CREATE TABLE TCMPA_CATEGORIA_SITUACAO"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " ID                    BIGINT IDENTITY ( 1, 1 ) NOT NULL,"
            glbSQL = glbSQL & " CD_SITUACAO_CONTRATO  INTEGER NOT NULL,"
            glbSQL = glbSQL & " CD_CATEGORIA_SITUACAO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCMPA_CATEGORIA_SITUACAO PRIMARY KEY ( ID )"
            glbSQL = glbSQL & ")"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnlyRecordset, glbPlataforma)

        End If

        ' Pairs CD_VERBA with CD_TIPO; neither column accepts NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "TCMPA_VERBAS", "", "", 0) Then

            glbSQL = "CREATE TABLE TCMPA_VERBAS"
            glbSQL = glbSQL & " ("
            glbSQL = glbSQL & " ID       BIGINT IDENTITY ( 1, 1 ) NOT NULL,"
            glbSQL = glbSQL & " CD_VERBA SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_TIPO  SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCMPA_VERBAS PRIMARY KEY ( ID )"
            glbSQL = glbSQL & " )"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnlyRecordset, glbPlataforma)

        End If

    End Sub

    Private Sub MDIForm_Activate()
        Try

            If glfPrimeiraVez Then
                glfPrimeiraVez = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel comes from supMDIFormQueryUnload; under the VB6 convention, a nonzero value keeps the
    ''' form open.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            Cancel = supMDIFormQueryUnload

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The four cadastre menus follow one pattern: read the function's permissions, log the menu
    ''' Tag, then show the form. Unlike mnuEventos_1377, they make no supVerificaAutorizacao call.
    ''' </summary>
    Private Sub menuCategoriaSit_Click() Handles menuCategoriaSit.Click
        Try
            supLePermissoesFuncao(menuCategoriaSit)
            supLog(CStr(menuCategoriaSit.Tag))

            frmTCMCategoriaSituacao.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuGeracaoArquivo_Click() Handles menuGeracaoArquivo.Click
        Try
            supLePermissoesFuncao(menuGeracaoArquivo)
            supLog(CStr(menuGeracaoArquivo.Tag))

            frmTCMPAGera.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuNaturezaCargo_Click() Handles menuNaturezaCargo.Click
        Try
            supLePermissoesFuncao(menuNaturezaCargo)
            supLog(CStr(menuNaturezaCargo.Tag))

            frmTCMNaturezaCargo.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub menuVerbas_Click() Handles menuVerbas.Click
        Try
            supLePermissoesFuncao(menuVerbas)
            supLog(CStr(menuVerbas.Tag))

            frmTCMVerbas.Show()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The authorization check comes before logging, so a denied attempt leaves no log entry.
    ''' lobjEventos is set to Nothing only when MostraJanela returns True.
    ''' </summary>
    Private Sub mnuEventos_1377_Click() Handles mnuEventos_1377.Click
        Dim lobjEventos As New clsEventos
        Try

            If Not supVerificaAutorizacao(mnuEventos_1377) Then
                Exit Sub
            End If

            supLePermissoesFuncao(mnuEventos_1377)
            supLog(mnuEventos_1377)

            If Not lobjEventos.MostraJanela Then
                Exit Sub
            End If

            lobjEventos = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub mnusobresobre_1377_Click() Handles mnusobresobre_1377.Click
        If Not supVerificaAutorizacao(mnusobresobre_1377) Then
            Exit Sub
        End If
        supLePermissoesFuncao(mnusobresobre_1377)
        If Not supVerificaAutorizacao(mnusobresobre_1377) Then
            Exit Sub
        End If
        supLePermissoesFuncao(mnusobresobre_1377)
        Dim lclsSobre As clsSobre
        lclsSobre = New clsSobre
        ' Only the log and the About window are inside the Try. Exceptions from the authorization
        ' and permission calls above propagate to the caller.
        Try

            supLog(mnusobresobre_1377)

            lclsSobre.MostraJanelaSobre()
            lclsSobre = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Checks authorization but does not read function permissions before showing the report
    ''' preview.
    ''' </summary>
    Private Sub mnuSupVisualiza_1377_Click() Handles mnuSupVisualiza_1377.Click
        Dim lobjImpressao As New clsImpressao
        Try

            If Not supVerificaAutorizacao(mnuSupVisualiza_1377) Then
                Exit Sub
            End If

            supLog(mnuSupVisualiza_1377)
            lobjImpressao.ApresentaVisualizacaoRelatorio()

            lobjImpressao = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Only "Saida" is handled; every other button bar event is ignored.
            Select Case parEvento
                Case "Saida"
                    Saida()
            End Select
            Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
    End Sub

    ''' <summary>
    ''' Flips glbHabiltaConsultaDemAtivos but does not update the status bar panels, unlike
    ''' stbMDI_PanelClick.
    ''' </summary>
    Private Sub cmdAtivosDemitidos_Click()
        Try

            If Not glbHabiltaConsultaDemAtivos Then
                glbHabiltaConsultaDemAtivos = True
            Else
                glbHabiltaConsultaDemAtivos = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSaida_Click()
        Try

            Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub cmdSobre_Click()
    End Sub


    Private Sub MDIForm_Load()
        Try

            ' The hourglass pointer covers the whole load and is reset only at its end.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Top = 0
            Left = 0
            Width = Screen6.Width
            ' Height is the screen height plus 160 units.
            supFormHeight(Me, 160 + Screen6.Height)

            subGravaMenusEspecificos()

            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' Comparison is case-insensitive. When running as GP, the designer caption becomes the
            ' global caption and the company name is read from "Parametros". When hosted by
            ' another executable, the global caption is applied and the reference date is also
            ' read.
            If UCase(App6.EXEName) = "GP" Then
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Parametros")
            Else
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If

            ' The session starts with the admitted view: the flag is False and only the
            ' "Admitidos" panel is visible.
            glbHabiltaConsultaDemAtivos = False
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False

            ' The reference date is shown as two-digit month, a slash, and four-digit year, so
            ' March shows as 03/ followed by the year.
            stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy")
            glfPrimeiraVez = True

            ' Runs after the globals are loaded because table creation uses glbDataBaseEmpresa and
            ' glbPlataforma.
            subCriaTabelas()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        ' Resume Next ensures that a failed close of one database does not stop the other close or
        ' the menu cleanup.
        On Error Resume Next

        ' The exit is logged only when a password was entered during the session.
        If glbInformouSenha Then
            supLog("SAIDA DO SISTEMA")
        End If

        If Not glbDataBaseEmpresa Is Nothing Then
            glbDataBaseEmpresa.Close()
        End If

        If Not glbDatabase Is Nothing Then
            glbDatabase.Close()
        End If

        glbHierarquiaMenus = Nothing

    End Sub
    Private Sub mnusaida_1377_Click() Handles mnusaida_1377.Click
        Unload6(Me)
    End Sub

    Private Sub mnusobreajuda_1377_Click() Handles mnusobreajuda_1377.Click
        supLePermissoesFuncao(mnusobreajuda_1377)
        ' Command 3 is the WinHelp contents command, with no extra data; the return value is kept
        ' in glbErro.
        glbErro = WinHelp(Me.hWnd, App6.HelpFile, &H3, 0)
    End Sub

    Private Sub timDataHora_Timer()
        ' Static keeps the last recorded time between ticks; on the first tick it is empty, so it
        ' is simply set.
        Static glbDataHoraSelect As Object

        ' A negative day difference means today is past glbDtExpiracao. For example, an expiration
        ' one day earlier gives -1, which ends the application. This check runs outside the Try.
        If DateDiff6("d", Now, glbDtExpiracao) < 0 Then
            supSMsgBox("Data sistema expirada, favor requisitar outra senha", MsgBoxStyle.Exclamation)

            ApplicationExit6()
            End
        End If

        Try

            ' Applies to every platform except MSSQL, including AzureSql. For example, a time
            ' recorded at 10:00 and a tick at 10:09 give 9 minutes: Sybase runs SELECT @@VERSION
            ' on the main database, and the timestamp resets on all these platforms.
            If glbPlataforma <> TpPlataforma.MSSQL Then

                If glbDataHoraSelect = "" Then
                    glbDataHoraSelect = TimeOfDay

                Else
                    ' TimeOfDay has no date part, so after midnight the difference is negative and
                    ' no reset happens until the stored time is overwritten.
                    If DateDiff6("n", glbDataHoraSelect, TimeOfDay) >= 9 Then

                        If glbPlataforma = TpPlataforma.Sybase Then
                            supCreateRecordset("SELECT @@VERSION", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.CreateForwardOnlyRecordset, glbPlataforma)
                        End If

                        glbDataHoraSelect = TimeOfDay

                    End If
                End If
            End If

            ' AzureSql shares the same stored time as the block above and resets it after 3
            ' minutes, so the 9-minute branch rarely fires on AzureSql while ticks keep coming.
            If glbPlataforma = TpPlataforma.AzureSql Then

                If glbDataHoraSelect = "" Then
                    glbDataHoraSelect = TimeOfDay
                Else
                    If DateDiff6("n", glbDataHoraSelect, TimeOfDay) >= 3 Then
                        glbDataHoraSelect = TimeOfDay
                    End If
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick
        Try

            Select Case parPanelName
                Case "Admitidos", "Demitidos"

                    ' Either panel flips the flag, and the two panels always end in opposite
                    ' visibility. For example, going from False to True hides "Admitidos" and
                    ' shows "Demitidos".
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos

                    stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

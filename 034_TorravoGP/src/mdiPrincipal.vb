' Main MDI window: each menu handler checks authorization, loads the function's permissions, logs
' the access and then opens a form or helper object. On load it fills the screen, sets the caption
' and company name from shared globals, sets up the status-bar toggle between admitted and
' dismissed and runs CriaTabelas so the ActRpps tables exist. On unload it closes the global
' database handles. State is shared through glb-prefixed globals such as glbSQL, glbPlataforma,
' glbDataBaseEmpresa and glbHabiltaConsultaDemAtivos.
Imports System.Math
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.VisualBasic.VB6
Imports Microsoft.VisualBasic.Information
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32

Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Friend Class mdiPrincipal

    Private Sub MenuTV_Click()

    End Sub

    Private Sub MenuPar_Click()

    End Sub

    Private Sub MenuT_Click()

    End Sub

    Private Sub MenuST_Click()

    End Sub

    Private Sub MenuTipoCargo_Click()

    End Sub

    Private Sub MenuVE_Click()

    End Sub


    Private Sub MenuVI_Click()

    End Sub

    Private Sub menuGG_Click()

    End Sub

    ''' <summary>
    ''' Cancel takes the value returned by supMDIFormQueryUnload; by the VB6 convention a nonzero
    ''' value stops the window from closing.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try
            Cancel = supMDIFormQueryUnload()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' If authorization fails, the handler returns before reading permissions, logging or showing
    ''' the form, so nothing is recorded for a refused access.
    ''' </summary>
    Private Sub MenuGG_Prb_Click() Handles MenuGG_Prb.Click

        If supVerificaAutorizacao(MenuGG_Prb, "") = False Then
            Exit Sub
        End If
        '
        supLePermissoesFuncao(MenuGG_Prb)
        '
        supLog(CStr(MenuGG_Prb.Tag), "")
        '
        frmActRppsGera.Show()
        '
    End Sub
    ''' <summary>
    ''' Same gate, log and show sequence as the handler above, here for frmActRppsCargoProfessor.
    ''' </summary>
    Private Sub MenuPC_Prb_Click() Handles MenuPC_Prb.Click
        If supVerificaAutorizacao(MenuPC_Prb, "") = False Then
            Exit Sub
        End If
        '
        supLePermissoesFuncao(MenuPC_Prb)
        '
        supLog(CStr(MenuPC_Prb.Tag), "")
        '
        frmActRppsCargoProfessor.Show()

    End Sub
    Private Sub MenuPV_Prb_Click() Handles MenuPV_Prb.Click
        If supVerificaAutorizacao(MenuPV_Prb, "") = False Then
            Exit Sub
        End If
        '
        supLePermissoesFuncao(MenuPV_Prb)
        '
        supLog(CStr(MenuPV_Prb.Tag), "")
        '
        frmActRppsVerbas.Show()

    End Sub

    ''' <summary>
    ''' objEventos is created before the Try, so a failure in its constructor is not caught by the
    ''' message box below.
    ''' </summary>
    Private Sub mnuEventos_Prb_Click() Handles mnuEventos_Prb.Click

        Dim objEventos As New clsEventos

        Try

            If supVerificaAutorizacao(mnuEventos_Prb, "") = False Then
                Exit Sub
            End If
            '
            supLePermissoesFuncao(mnuEventos_Prb)
            '
            supLog(mnuEventos_Prb, "")
            '
            If objEventos.MostraJanela() = False Then
                Exit Sub
            End If
            '
            objEventos = Nothing

        Catch ex As Exception

            ' Errors here are shown as a translated message with an error icon rather than passed
            ' to supTrataErro as the Saida handler does.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)
            '

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other menu handlers, this one has no authorization check and no log call; the
    ''' WinHelp return value is stored in glbErro.
    ''' </summary>
    Private Sub mnusobreajuda_Prb_Click() Handles mnusobreajuda_Prb.Click
        '
        supLePermissoesFuncao(mnusobreajuda_Prb)
        '
        'Chama ajuda
        glbErro = WinHelp(hWnd, App6.HelpFile, HELP_INDEX, 0)
        '
    End Sub

    Private Sub mnusobresobre_Prb_Click() Handles mnusobresobre_Prb.Click

        If supVerificaAutorizacao(mnusobresobre_Prb, "") = False Then
            Exit Sub
        End If
        '
        supLePermissoesFuncao(mnusobresobre_Prb)
        '
        If supVerificaAutorizacao(mnusobresobre_Prb, "") = False Then
            Exit Sub
        End If
        '
        supLePermissoesFuncao(mnusobresobre_Prb)
        '
        Dim objSobre As New clsSobre

        Try
            '
            supLog(mnusobresobre_Prb, "")
            '
            objSobre.MostraJanelaSobre()
            '
            objSobre = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)
            '

        End Try

    End Sub

    ''' <summary>
    ''' The button bar passes an event name; only "Saida" is acted on and any other name is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento

                Case "Saida"

                    cmdSaida_Click()

            End Select


        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)

        End Try


    End Sub

    ''' <summary>
    ''' Closes this main window through Unload6, which leads to the QueryUnload and Unload handlers
    ''' of this form.
    ''' </summary>
    Private Sub cmdSaida_Click()

        Try

            Unload6(Me)

        Catch ex As Exception
            '
            Call supTrataErro(Err, Nothing)
            '
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure ActRppsVerbas and ActRppsCargoProfessor exist with their primary keys and removes
    ''' ActRppsVerbas rows whose verba no longer has a description.
    ''' </summary>
    Private Sub CriaTabelas()

        Dim objAuditoria As DAORecordset

        ' With On Error Resume Next, any failing statement is skipped and execution continues with
        ' the next one, so a failed query or DDL step does not stop the routine.
        On Error Resume Next

        ' This branch runs only when the table already exists, and it removes orphan rows before
        ' the creation check below.
        If AuditaBaseDados("GP", "ActRppsVerbas ", " ", " ", 0) Then

            On Error Resume Next

            glbSQL = "SELECT cdVerba from ActRppsVerbas"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SqlRecordset, glbPlataforma, objAuditoria) Then

            End If

            While Not (objAuditoria.EOF = True)

                ' BuscaDescricao looks up dsVerba for this cdVerba in the Verba table; a blank
                ' result means the code is no longer defined. For example, cdVerba 15 with no
                ' Verba row builds DELETE FROM ActRppsVerbas WHERE CdVerba = 15.
                glbItemSelect = BuscaDescricao("Verba", objAuditoria("cdVerba").Value, "cdVerba", "dsVerba", "")
                If Trim(glbItemSelect) = "" Then
                    glbSQL = "DELETE FROM ActRppsVerbas WHERE "
                    glbSQL = glbSQL & ("CdVerba = " & CLng(objAuditoria("cdVerba").Value))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SqlExecDirect, glbPlataforma) Then
                    End If
                End If
                ' MoveNext runs for every row, deleted or not, so the loop always moves toward
                ' EOF.
                objAuditoria.MoveNext()
                '
            End While

            objAuditoria.Close()

        End If

        ' The table is checked again, and it is created only when AuditaBaseDados reports it as
        ' missing.
        If Not AuditaBaseDados("GP", "ActRppsVerbas ", " ", " ", 0) Then

            ' On SQL Server the key columns are declared NOT NULL because a primary key there
            ' cannot include nullable columns; the other platforms use INTEGER and TEXT(1).
            If glbPlataforma = ACC_MSSQL Then
                glbSQL = "CREATE TABLE ActRppsVerbas ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "intpCalculo VARCHAR(1),"
                glbSQL = glbSQL & "inOperacao VARCHAR(1),"
                glbSQL = glbSQL & "inValor VARCHAR(1))"
            Else
                glbSQL = "CREATE TABLE ActRppsVerbas ("
                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "intpCalculo TEXT(1),"
                glbSQL = glbSQL & "inOperacao TEXT(1),"
                glbSQL = glbSQL & "inValor TEXT(1))"

            End If
            '
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SqlExecDirect, glbPlataforma) Then
            Else

                ' On Access, TableDefs is refreshed so DAO sees the new table before the key
                ' statement runs against it.
                If glbPlataforma = ACC_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If

            ' The composite key (cdTipo,cdVerba) allows one row per type and verba pair. Access
            ' uses CREATE INDEX WITH PRIMARY, SQL Server adds a named clustered constraint, and
            ' other platforms use a plain ALTER TABLE.
            If glbPlataforma = ACC_ACCESS Then
                '
                glbSQL = "CREATE INDEX PrimaryKey ON ActRppsVerbas"
                glbSQL = glbSQL & "(cdTipo,cdVerba) WITH PRIMARY"
                '
            Else
                '
                If glbPlataforma = ACC_MSSQL Then
                    glbSQL = "ALTER TABLE ActRppsVerbas WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_ActRppsVerbas PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdTipo,cdVerba)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE ActRppsVerbas ADD PRIMARY KEY (cdTipo,cdVerba)"
                End If
                '
            End If
            '

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SqlExecDirect, glbPlataforma) Then


            Else
                '
                If glbPlataforma = ACC_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                '
            End If

        End If


        ' Same create, refresh and key sequence for ActRppsCargoProfessor, whose only column
        ' cdCargo is its key, so each cargo is listed once.
        If Not AuditaBaseDados("GP", "ActRppsCargoProfessor ", " ", " ", 0) Then
            '
            If glbPlataforma = ACC_MSSQL Then
                glbSQL = "CREATE TABLE ActRppsCargoProfessor  ("
                glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL "
                glbSQL = glbSQL & ")"
            Else
                glbSQL = "CREATE TABLE ActRppsCargoProfessor  ("
                glbSQL = glbSQL & "cdCargo INTEGER"
                glbSQL = glbSQL & ")"
            End If
            '
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SqlExecDirect, glbPlataforma) Then
            Else
                '
                If glbPlataforma = ACC_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                '
            End If
            '
            If glbPlataforma = ACC_ACCESS Then
                '
                glbSQL = "CREATE INDEX PrimaryKey ON ActRppsCargoProfessor "
                glbSQL = glbSQL & "(cdCargo) WITH PRIMARY"
                '
            Else
                '
                If glbPlataforma = ACC_MSSQL Then
                    glbSQL = "ALTER TABLE ActRppsCargoProfessor  WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_ActRppsCargoProfessor  PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdCargo)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE ActRppsCargoProfessor  ADD PRIMARY KEY (cdCargo)"
                End If
                '
            End If
            '
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SqlExecDirect, glbPlataforma) Then
                Exit Sub

            Else
                '
                If glbPlataforma = ACC_ACCESS Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                '
            End If
            '
        End If

    End Sub


    Private Sub MDIForm_Load()

        Try

            ' The hourglass is shown during setup and set back to default after CriaTabelas
            ' finishes.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            '
            Me.Top = 0
            Me.Left = 0
            Me.Width = Screen6.Width
            '
            supFormHeight(Me, 160 + Screen6.Height)
            '
            subGravaMenusEspecificos()
            '
            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' When the executable is named GP, the form's own caption is stored in glbCaption.
            ' Otherwise the form takes glbCaption as already set elsewhere and also reads the
            ' reference date. The company name is read in both cases.
            If UCase(App6.EXEName) = "GP" Then

                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")

            Else

                Me.Caption = glbCaption

                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                '
                glbDtRef = LeDataReferencia()

            End If

            ' The status bar starts in admitted mode, matching glbHabiltaConsultaDemAtivos =
            ' False. The DataRef panel shows only the month and year of glbDtRef.
            glbHabiltaConsultaDemAtivos = False
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False
            stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' CriaTabelas runs after the globals above are set and uses glbPlataforma and
            ' glbDataBaseEmpresa, which must already be open at this point.
            CriaTabelas()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            '
            supTrataErro(Err, Nothing)
            '
        End Try

    End Sub

    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        ' Resume Next lets each later close run even if an earlier one fails.
        On Error Resume Next

        ' glbUsuarioXXX is closed only on the Access platform; the company and main databases are
        ' closed only when they are not Nothing.
        If glbPlataforma = ACC_ACCESS Then
            glbUsuarioXXX.Close()
        End If

        If Not glbDataBaseEmpresa Is Nothing Then
            glbDataBaseEmpresa.Close()
        End If

        If Not glbDatabase Is Nothing Then
            glbDatabase.Close()
        End If

        glbHierarquiaMenus = Nothing

    End Sub

    ''' <summary>
    ''' Print preview checks authorization and logs the access but does not call
    ''' supLePermissoesFuncao.
    ''' </summary>
    Private Sub mnuSupVisualiza_Prb_Click() Handles mnuSupVisualiza_Prb.Click

        Dim objImpressao As New clsImpressao

        Try
            '
            If supVerificaAutorizacao(mnuSupVisualiza_Prb, "") = False Then
                Exit Sub
            End If
            '
            supLog(mnuSupVisualiza_Prb, "")
            '
            objImpressao.ApresentaVisualizacaoRelatorio()
            '
            objImpressao = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)

        End Try

    End Sub

    ''' <summary>
    ''' A click on either panel flips glbHabiltaConsultaDemAtivos and shows exactly one of the two
    ''' panels. For example, going from False to True hides Admitidos and shows Demitidos, and a
    ''' second click restores the first state.
    ''' </summary>
    Private Sub stbMDI_PanelClick(parPanelName As String) Handles stbMDI.PanelClick

        Try

            Select Case parPanelName

                Case "Admitidos", "Demitidos"

                    glbHabiltaConsultaDemAtivos = Not (glbHabiltaConsultaDemAtivos)
                    stbMDI.Panels("Admitidos").Visible = Not (glbHabiltaConsultaDemAtivos)
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos

            End Select

        Catch ex As Exception
            '
            Call supTrataErro(Err, Nothing)
            '
        End Try


    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class

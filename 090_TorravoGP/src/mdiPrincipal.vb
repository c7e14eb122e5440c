' Main MDI window of the personnel system. On load it sizes itself to the screen, calls
' subGravaMenusEspecificos and sets the caption, company name and reference date. It then creates
' the Sysalia tables in the current company database and, for each company in RolEmpresas, creates
' the grouping tables in that company's ODBC database. Most menu handlers follow one pattern:
' optionally check authorization, read the item's permissions, log the item, then open a child
' form or a library dialog. SQL text, snapshots and database handles live in globals, so
' CriaTabelasSysalia saves the company database globals before its loop and puts them back
' afterwards.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class mdiPrincipal
    Inherits SUMdiForm

    ''' <summary>
    ''' Holds the code of the company currently being processed inside the RolEmpresas loop of
    ''' CriaTabelasSysalia; it is reset to 0 before that loop.
    ''' </summary>
    Private locCdEmpresa As Short

    ''' <summary>
    ''' CriaTabelasSysalia declares locals with these same names, so inside that method the locals
    ''' are used and these fields are not touched.
    ''' </summary>
    Dim LocDataBaseEmpresa As DAODatabase
    Dim locWorkSpaceEmpresa As DAODatabase
    Dim LocDataBaseEmpresaODBC As DAODatabase

    ''' <summary>
    ''' Leaves the decision to supMDIFormQueryUnload. In VB unload semantics, a nonzero value copied
    ''' into Cancel keeps the window open and zero lets it close.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Dim iRetorno As Short
        Dim cMousePonterAux As VBRUN.MousePointerConstants

        Try
            iRetorno = supMDIFormQueryUnload()

            Cancel = CShort(iRetorno)

        Catch ex As Exception
            Call supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the grouped-company parameters form modeless (style 0) after reading permissions and
    ''' logging. Unlike the events handler, this one does not check authorization first.
    ''' </summary>
    Private Sub menuEsp4_IPS_Click() Handles menuEsp4_IPS.Click
        supLePermissoesFuncao((menuEsp4_IPS))

        supLog(menuEsp4_IPS, "")

        frmParametrosEmpresaAgrupada.Show(0, Nothing)
    End Sub

    Private Sub mnuEventos_IPS_Click() Handles mnuEventos_IPS.Click
        ' Cadastro de Eventos GPw

        Dim ObjEventos As New SULibrary.clsEventos

        Try
            ' Returns silently when the user may not use this item, before permissions are read or
            ' anything is logged.
            If Not supVerificaAutorizacao(mnuEventos_IPS, "") Then Exit Sub

            supLePermissoesFuncao((mnuEventos_IPS))

            supLog(mnuEventos_IPS, "")

            ' The early exit only skips releasing the object reference; the window has already
            ' been handled by MostraJanela.
            If Not ObjEventos.MostraJanela() Then
                Exit Sub
            End If

            ObjEventos = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mnusobresobre_IPS_Click() Handles mnusobresobre_IPS.Click

        ' Authorization and permission reading run twice in a row here, with the same arguments
        ' each time.
        If Not supVerificaAutorizacao(mnusobresobre_IPS, "") Then Exit Sub

        supLePermissoesFuncao((mnusobresobre_IPS))

        If Not supVerificaAutorizacao(mnusobresobre_IPS, "") Then Exit Sub
        supLePermissoesFuncao((mnusobresobre_IPS))

        Dim clsSobre1 As New SULibrary.clsSobre

        Try
            supLog(mnusobresobre_IPS, "")

            clsSobre1.MostraJanelaSobre()

            clsSobre1 = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Only the "Saida" event is acted on; it routes to the same exit path as the exit button. Any
    ''' other event name falls through the Select and does nothing.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Dim Button As Short
        Dim Shift As Short

        Try
            Select Case parEvento
                Case "Saida"
                    cmdSaida_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try

    End Sub

    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
    End Sub

    ''' <summary>
    ''' Unload6 triggers the normal unload sequence, so MDIForm_QueryUnload can still cancel the
    ''' close.
    ''' </summary>
    Private Sub cmdSaida_Click()

        Try
            VB6Methods.Unload6(Me)

        Catch ex As Exception
            Call supTrataErro(VB.Err, Nothing)
        End Try
    End Sub


    Private Sub cmdSobre_Click()
    End Sub
    ''' <summary>
    ''' Builds the Sysalia mapping tables in the current company database, then walks RolEmpresas to
    ''' build the grouping tables in each company's ODBC database. On Error Resume Next makes every
    ''' failing statement, such as a CREATE TABLE for a table that already exists, fall through to
    ''' the next one, so the routine can run on every load.
    ''' </summary>
    Private Sub CriaTabelasSysalia()
        On Error Resume Next
        glbSQL = "CREATE TABLE SysaliaParametro ("
        glbSQL = glbSQL & "cdFundoPrevidencia SMALLINT)"
        supCreateRecordset(glbsql, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
        glbSQL = "SELECT * FROM SysaliaParametro"
        supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma)
        ' Seeds the parameter table with a single row whose cdFundoPrevidencia is 0, but only when
        ' the preceding select returned no rows, so later runs do not add duplicates.
        If glbSnapShot.EOF Then
            glbSQL = "INSERT INTO SysaliaParametro (cdFundoPrevidencia) VALUES  (0)"
            supCreateRecordset(glbsql, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
        End If
        glbSnapShot.Close()
        'Tabela de Estado Civil SysaliaEstadoCivil
        glbSQL = "CREATE TABLE SysaliaEstadoCivil ("
        glbSQL = glbSQL & "cdEstadoCivil SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdEstadoCivilSysalia SMALLINT)"
        supCreateRecordset(glbsql, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
        glbSQL = "ALTER TABLE SysaliaEstadoCivil WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_SysaliaEstadoCivil PRIMARY KEY CLUSTERED"
        ' Allows one SYSALIA mapping per local marital status code.
        glbSQL = glbSQL & "(cdEstadoCivil)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        ' The primary keys are added with separate ALTER statements after each CREATE. If the
        ' table already existed, the constraint statement fails as well and is skipped.
        supCreateRecordset(glbsql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        'Tabela de Situacao SysaliaSituacao
        glbSQL = "CREATE TABLE SysaliaSituacao ("
        glbSQL = glbSQL & "cdDesligamento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdSituacaoSysalia SMALLINT)"
        supCreateRecordset(glbsql, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        glbSQL = "ALTER TABLE SysaliaSituacao WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_SysaliaSituacao PRIMARY KEY CLUSTERED"
        ' Allows one SYSALIA situation per termination code.
        glbSQL = glbSQL & "(cdDesligamento)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        supCreateRecordset(glbsql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        'Tabela de Verbas SysaliaVerbas
        glbSQL = "CREATE TABLE SysaliaVerbas ("
        glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
        glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
        glbSQL = glbSQL & "inOperacao VARCHAR (1),"
        glbSQL = glbSQL & "inDecimo SMALLINT,"
        glbSQL = glbSQL & "inValor VARCHAR (1))"
        supCreateRecordset(glbsql, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        glbSQL = "ALTER TABLE SysaliaVerbas WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_SysaliaVerbas PRIMARY KEY CLUSTERED"
        ' Composite key: each verba code may appear once per cdTipo, so the same cdVerba can exist
        ' under different types.
        glbSQL = glbSQL & "(cdTipo, cdVerba)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        supCreateRecordset(glbsql, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        'criação tabelas na RolEmpresas SysaliaAgrupadoraEmpresas
        Dim LocSnapShot As DAORecordset
        Dim LocDataBaseEmpresa As DAODatabase
        Dim LocDataBaseEmpresaODBC As DAODatabase
        Dim LocDataBaseBackup As DAODatabase
        Dim LocDataBaseEmpresaODBCbackup As DAODatabase
        ' Keeps the current company database handles so they can be restored after the loop, which
        ' reassigns these globals for every company.
        LocDataBaseEmpresaODBCbackup = glbDatabaseEmpresaODBC
        LocDataBaseBackup = glbDataBaseEmpresa
        locCdEmpresa = 0
        glbSQL = "Select * from RolEmpresas "
        ' Reads the company list from the main database (glbDataBase), not the company database.
        ' If this query fails, nothing is restored and nothing is closed, because the method exits
        ' before the loop.
        If Not supCreateRecordset(glbsql, 0, glbDataBase, glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, LocSnapShot) Then Exit Sub
        If Not LocSnapShot.EOF Then
            Do While Not LocSnapShot.EOF
                locCdEmpresa = LocSnapShot("cdEmpresa").Value
                On Error Resume Next
                ' Changes to the company's folder: the database path, plus a backslash only when
                ' the path does not already end with one, plus the code padded to four digits. For
                ' example, base "D:\Base" with company 7 gives "D:\Base\0007".
                ChDir(glbPathDatabase & If(VB.Right(glbPathDatabase, 1) = "\", "", "\") &
                      VB6Methods.Format6(locCdEmpresa, "0000", 0, 0))
                glbItemSelect = TraduzBancoDadosINI(locCdEmpresa, "")

                'Cria tabela de Empresas Agrupadoras
                'abrindo banco de dados
                glbDataBaseEmpresa = LocDataBaseEmpresa
                ' The ODBC global is only swapped when the platform is not SQL Server. The restore
                ' after the loop uses the same condition, so the two steps stay paired.
                If glbPlataforma <> plataSQLServer Then
                    glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBC
                End If
                Call VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
                ' Opens this company's ODBC connection into the local handle. A failure ends the
                ' whole routine at this company, so later companies are not processed.
                If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", LocDataBaseEmpresaODBC) Then
                    Exit Sub
                End If

                'SysaliaEmpresasAgrupadoras criada
                glbSQL = "CREATE TABLE EmpresaAgrupadoraSYSALIA ("
                glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL"
                glbSQL = glbSQL & ")"
                supCreateRecordset(glbsql, dbFailOnError, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSQL = "ALTER TABLE  EmpresaAgrupadoraSYSALIA WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_EmpresaAgrupadoraSYSALIA PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & "(cdEmpresa)"
                glbSQL = glbSQL & " ON [PRIMARY]"
                supCreateRecordset(glbsql, dbFailOnError, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                'SysaliaEmpresasAgrupadas criada
                glbSQL = "CREATE TABLE EmpresaAgrupadaSYSALIA ("
                glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL"
                glbSQL = glbSQL & ")"
                supCreateRecordset(glbsql, dbFailOnError, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSQL = "ALTER TABLE  EmpresaAgrupadaSYSALIA WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_EmpresaAgrupadaSYSALIA PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & "(cdEmpresa)"
                glbSQL = glbSQL & " ON [PRIMARY]"
                supCreateRecordset(glbsql, dbFailOnError, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenDynaset, glbPlataforma)
                'Table Sysalia Agrupadas
                glbSQL = "CREATE TABLE SYSALIAAgrupada ("
                glbSQL = glbSQL & "cdMatricula LONG NOT NULL,"
                glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrInscricao FLOAT NOT NULL,"
                glbSQL = glbSQL & "cdSysalia Float NOT NULL,"
                glbSQL = glbSQL & "cdSituacao SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nmFuncionario VARCHAR(50) NOT NULL,"
                glbSQL = glbSQL & "dsEndereco VARCHAR(60) NOT NULL,"
                glbSQL = glbSQL & "cdCep Float NOT NULL,"
                glbSQL = glbSQL & "dtIngresso DATETIME NULL,"
                glbSQL = glbSQL & "dtSituacao DATETIME NULL,"
                glbSQL = glbSQL & "dtNascimento DATETIME NULL,"
                glbSQL = glbSQL & "dtRescisao DATETIME NULL,"
                glbSQL = glbSQL & "dtAdmissao DATETIME NULL,"
                glbSQL = glbSQL & "inSituacaoFuncional SMALLINT NULL,"
                glbSQL = glbSQL & "cdSexo SMALLINT NULL,"
                glbSQL = glbSQL & "cdEstadoCivil SMALLINT NULL,"
                glbSQL = glbSQL & "nrIdentidade Float NULL,"
                glbSQL = glbSQL & "nrCpf Float NULL,"
                glbSQL = glbSQL & "vlMovimento Float NULL"
                glbSQL = glbSQL & ")"
                supCreateRecordset(glbsql, dbFailOnError, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                glbSQL = "ALTER TABLE SYSALIAAgrupada WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SYSALIAAgrupada PRIMARY KEY CLUSTERED "
                ' One row per registration, contract, company and inscription number.
                glbSQL = glbSQL & "(cdMatricula, sqContrato, cdEmpresa, nrInscricao)"
                glbSQL = glbSQL & " ON [PRIMARY]"
                supCreateRecordset(glbsql, dbFailOnError, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                ' Advances the forward-only snapshot. Without this call the loop would never reach
                ' EOF.
                LocSnapShot.MoveNext()
            Loop
        End If
        ' Puts the saved company database globals back, so code that runs after load sees the same
        ' company as before this routine.
        glbDataBaseEmpresa = LocDataBaseBackup
        If glbPlataforma <> plataSQLServer Then
            glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBCbackup
        End If
        LocSnapShot.Close()
    End Sub
    Private Sub MDIForm_Load()

        Try
            ' The hourglass is reset before CriaTabelasSysalia runs, so the pointer is normal
            ' while the tables are being created.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Me.Top = 0
            Me.Left = 0
            Me.Width = VB6Methods.Screen6.Width

            ' The form height is computed from the screen height plus a fixed offset and passed to
            ' supFormHeight.
            supFormHeight(Me, CInt(160.0F + VB6Methods.Screen6.Height))

            ' Cria Menus Especificos
            Call subGravaMenusEspecificos()

            glbnmSistema = "GPcetil - Gestão de Pessoal"

            ' The executable name is compared in upper case, so "gp" also matches. When running as
            ' GP, the form's own caption becomes the global caption. Otherwise the global caption
            ' replaces the form's caption and the reference date is read here.
            If UCase(VB6Methods.App6.EXEName) = "GP" Then

                glbCaption = MyBase.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                MyBase.Caption = glbCaption

                glbNomeEmpresa = LeNomeEmpresa("Empresa")

                glbDtRef = LeDataReferencia()

            End If

            ' Starts in the admitted view. stbMDI_PanelClick toggles this flag and keeps the two
            ' panels in step with it.
            glbHabiltaConsultaDemAtivos = 0

            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False


            ' Shows the reference date as month and year only; for example, a reference date in
            ' March 2024 displays "03/2024".
            stbMDI.Panels("DataRef").Text = VB6Methods.Format6(glbDtRef,
                                                   "mm/yyyy", 0, 0)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


            ' Runs last, after the caption, company name and reference date have been set.
            CriaTabelasSysalia()

        Catch ex As Exception
            Call supTrataErro(VB.Err, Nothing)
        End Try

    End Sub


    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        ' And other resource allocations like database and recordset connections

        On Error Resume Next
        ' With On Error Resume Next, a failure on one Close does not stop the others, so each open
        ' handle still gets a close attempt. The user connection is only closed on SQL Server.
        If glbPlataforma = plataSQLServer Then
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

    Private Sub menuEsp0_IPS_Click() Handles menuEsp0_IPS.Click
        supLePermissoesFuncao((menuEsp0_IPS))

        supLog(menuEsp0_IPS, "")

        ' The four specific menu entries each open their Sysalia maintenance form modeless, after
        ' reading permissions and logging the item.
        frmSysaliaSituacao.Show(0, Nothing)


    End Sub

    Private Sub menuEsp1_IPS_Click() Handles menuEsp1_IPS.Click
        supLePermissoesFuncao((menuEsp1_IPS))
        supLog(menuEsp1_IPS, "")
        frmSysaliaEstadoCivil.Show(0, Nothing)

    End Sub

    Private Sub menuEsp2_IPS_Click() Handles menuEsp2_IPS.Click
        supLePermissoesFuncao((menuEsp2_IPS))
        supLog(menuEsp2_IPS, "")

        frmSysaliaMovimento.Show(0, Nothing)

    End Sub

    Private Sub MenuEsp3_IPS_Click() Handles MenuEsp3_IPS.Click
        supLePermissoesFuncao((MenuEsp3_IPS))
        supLog(MenuEsp3_IPS, "")
        frmSysaliaVerbas.Show(0, Nothing)

    End Sub
    ''' <summary>
    ''' Closes the window directly, without the permission read or log used by the other menu items.
    ''' </summary>
    Private Sub mnusaida_IPS_Click() Handles mnusaida_IPS.Click
        VB6Methods.Unload6(Me)
    End Sub

    Private Sub mnusobreajuda_Click() Handles mnusobreajuda.Click
        Try
            supLePermissoesFuncao((mnusobreajuda))

            ' The WinHelp return value is kept in glbErro and is not checked here.
            glbErro = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)

        Catch ex As Exception
            Call supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub mnuSupVisualizaIPS_Click() Handles mnuSupVisualizaIPS.Click
        Dim clsImpressao1 As New SULibrary.clsImpressao

        Try
            ' Checks authorization only; no permissions are read before the report preview opens.
            If Not supVerificaAutorizacao((mnuSupVisualizaIPS), "") Then Exit Sub

            supLog(mnuSupVisualizaIPS, "")


            clsImpressao1.ApresentaVisualizacaoRelatorio()

            clsImpressao1 = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), vbCritical)
        End Try
    End Sub

    Private Sub timDataHora_Timer()

        Try
            ' DateDiff counts days from now to the expiration date. It becomes negative once the
            ' expiration date is in the past; for example, an expiration of yesterday gives -1,
            ' which shows the message and ends the process.
            If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
                VB6Methods.ApplicationExit6()
                End
            End If

        Catch ex As Exception
            Call supTrataErro(VB.Err, Nothing)
        End Try
    End Sub


    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        Try
            Select Case parPanelName

                Case "Admitidos", "Demitidos"

                    ' Flips the flag with Not and shows exactly one of the two panels. Starting
                    ' from the 0 set at load, the first click shows "Demitidos" and hides
                    ' "Admitidos", and a second click restores them.
                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos

                    stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos

            End Select

        Catch ex As Exception
            Call supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava


    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class

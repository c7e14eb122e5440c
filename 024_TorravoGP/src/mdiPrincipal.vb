' Runs the main MDI window of a personnel system, including its startup, menu actions and
' shutdown. Load sizes the window, sets the caption and status bar, then calls CriaTabelas, which
' prunes and creates the Actuary tables and finally calls CarregaTabelas to seed lookup rows. Each
' menu handler checks authorization for its item, loads that item's permissions, then opens a form
' or library window. Shared state lives in globals such as glbSQL, glbItemSelect and
' glbPlataforma, and the globals that hold database connections. glbSQL is rebuilt before every
' database call, and glbPlataforma selects the SQL dialect.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Class mdiPrincipal
    Inherits SUControls.SUMdiForm


    ''' <summary>
    ''' Seeds the fixed lookup rows after CriaTabelas has created the tables. The Boolean from each
    ''' supCreateRecordset is not acted on, so a failed insert does not stop the later ones. This
    ''' includes an insert whose code collides with the primary key because the row already exists
    ''' from an earlier load.
    ''' </summary>
    Private Sub CarregaTabelas()

        ' Benefit types use codes 1 to 4, each with a short abbreviation of at most 5 characters,
        ' which fits the TEXT(10)/VARCHAR(10) abbreviation column.
        glbSQL = " INSERT INTO ActuaryTipoBeneficio (cdTipoBeneficio,dsTipoBeneficioAbrev,dsTipoBeneficio)"
        glbSQL = glbSQL + " values (1,'ATS','Aposentadoria por tempo de serviço')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO ActuaryTipoBeneficio (cdTipoBeneficio,dsTipoBeneficioAbrev,dsTipoBeneficio)"
        glbSQL = glbSQL + " values (2,'AI','Aposentadoria por idade')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO ActuaryTipoBeneficio (cdTipoBeneficio,dsTipoBeneficioAbrev,dsTipoBeneficio)"
        glbSQL = glbSQL + " values (3,'AIN','Aposentadoria por invalidez')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO ActuaryTipoBeneficio (cdTipoBeneficio,dsTipoBeneficioAbrev,dsTipoBeneficio)"
        glbSQL = glbSQL + " values (4,'ACOMP','Aposentadoria compulsória')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        End If

        ' Kinship codes 1 to 3 go into ActuaryVinculoParentesco, whose description column holds up
        ' to 50 characters.
        glbSQL = " INSERT INTO ActuaryVinculoParentesco (cdVinculoParentesco,dsVinculoParentesco)"
        glbSQL = glbSQL + " values (1,'Cônjuge')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO ActuaryVinculoParentesco (cdVinculoParentesco,dsVinculoParentesco)"
        glbSQL = glbSQL + " values (2,'Filho')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        End If

        glbSQL = " INSERT INTO ActuaryVinculoParentesco (cdVinculoParentesco,dsVinculoParentesco)"
        glbSQL = glbSQL + " values (3,'Filho inválido')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Cancel is returned ByRef to the unload machinery. The value comes entirely from
    ''' supMDIFormQueryUnload, so any decision to keep the window open is made there.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try
            Cancel = supMDIFormQueryUnload()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' This is the pattern the menu handlers follow: authorize the item, load its permissions, then
    ''' show the form. If authorization is refused, nothing happens.
    ''' </summary>
    Private Sub mnuEsp2_ACT_Click() Handles mnuEsp2_ACT.Click

        If supVerificaAutorizacao(mnuEsp2_ACT, "") Then
            supLePermissoesFuncao(mnuEsp2_ACT)
            My.Forms.frmActuaryGera.Show(0, Nothing)
        End If

    End Sub

    Private Sub mnuEsp3_ACT_Click() Handles mnuEsp3_ACT.Click

        If supVerificaAutorizacao(mnuEsp3_ACT, "") Then
            supLePermissoesFuncao(mnuEsp3_ACT)
            My.Forms.frmActuaryVerbas.Show(0, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Opens the same frmActuaryDePara as mnuEsp5_ACT_Click, and differs only in storing "1" rather
    ''' than "2" in glbItemSelect before Show. Changing either value changes which variant the
    ''' shared form is opened with.
    ''' </summary>
    Private Sub mnuEsp4_ACT_Click() Handles mnuEsp4_ACT.Click

        If supVerificaAutorizacao(mnuEsp4_ACT, "") Then
            supLePermissoesFuncao(mnuEsp4_ACT)
            glbItemSelect = "1"
            My.Forms.frmActuaryDePara.Show(0, Nothing)
        End If

    End Sub

    Private Sub mnuEsp5_ACT_Click() Handles mnuEsp5_ACT.Click

        If supVerificaAutorizacao(mnuEsp5_ACT, "") Then
            supLePermissoesFuncao(mnuEsp5_ACT)
            glbItemSelect = "2"
            My.Forms.frmActuaryDePara.Show(0, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Shows the events window from the library. If authorization is refused or MostraJanela
    ''' returns False, Exit Try leaves before the object reference is cleared. Errors are shown as a
    ''' translated message instead of going to supTrataErro.
    ''' </summary>
    Private Sub mnuEventos_ACT_Click() Handles mnuEventos_ACT.Click

        Dim objSobre As New SULibrary.clsEventos

        Try
            If Not supVerificaAutorizacao(mnuEventos_ACT, "") Then
                Exit Try
            End If
            ' Call the module procedure by its full path, which has the same effect as the
            ' unqualified calls in the other handlers.
            SULibrary.modSULIB.supLePermissoesFuncao(Me.mnuEventos_ACT)
            supLog(mnuEventos_ACT, "")
            If Not objSobre.MostraJanela() Then
                Exit Try
            End If
            objSobre = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the help file named by App6.HelpFile through WinHelp, and stores the return value in
    ''' glbErro. Unlike the other menu items, there is no authorization check before this.
    ''' </summary>
    Private Sub mnusobreajuda_ACT_Click() Handles mnusobreajuda_ACT.Click

        supLePermissoesFuncao(mnusobreajuda_ACT)
        glbErro = WinHelp(hWnd, App6.HelpFile, 3, 0)
    End Sub

    ''' <summary>
    ''' Shows the About window. Authorization is tested before anything is logged or opened, and a
    ''' refusal leaves through Exit Sub before the Try block.
    ''' </summary>
    Private Sub mnusobresobre_ACT_Click() Handles mnusobresobre_ACT.Click

        If Not supVerificaAutorizacao(mnusobresobre_ACT, "") Then
            Exit Sub
        End If
        supLePermissoesFuncao(mnusobresobre_ACT)
        If Not supVerificaAutorizacao(mnusobresobre_ACT, "") Then
            Exit Sub
        End If
        supLePermissoesFuncao(mnusobresobre_ACT)
        Dim objSobre As New SULibrary.clsSobre
        Try
            supLog(mnusobresobre_ACT, "")
            objSobre.MostraJanelaSobre()
            objSobre = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub mnuSupVisualiza_Click()

    End Sub

    ''' <summary>
    ''' Opens frmActuaryCargoProfessor. It works with the ActuaryCargoProfessor table that
    ''' CriaTabelas creates.
    ''' </summary>
    Private Sub mnuEsp6_ACT_Click() Handles mnuEsp6_ACT.Click

        If supVerificaAutorizacao(mnuEsp6_ACT, "") Then
            supLePermissoesFuncao(mnuEsp6_ACT)
            My.Forms.frmActuaryCargoProfessor.Show(0, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The button bar reports events by name. Only "Saida" is acted on, by routing it to the same
    ''' exit path as cmdSaida_Click; any other name falls through the Select and is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Saida"
                    cmdSaida_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Brings an open window titled "Calculadora" to the front. Otherwise it starts Calc.exe from
    ''' the Windows directory, then tries the System directory, and shows a message when neither has
    ''' the file. Chr(92) is the backslash that joins directory and file name.
    ''' </summary>
    Private Sub cmdCalculadora_Click()

        Dim vetHandles As Long
        Dim X As Long

        Try

            ' FindWindow matches by exact window title only, so a calculator window with a
            ' different title is not detected and a new one is started.
            vetHandles = FindWindow(vbNullString, "Calculadora")

            If vetHandles > 0 Then
                AppActivate6("Calculadora", False)
            ElseIf Dir6(glbDiretorioWindows & Chr(92) & "Calc.exe", vbNormal) <> "" Then
                X = Shell(glbDiretorioWindows & Chr(92) & "Calc.exe", vbNormalFocus, False, -1)
            ElseIf Dir6(glbDiretorioSystem & Chr(92) & "Calc.exe", vbNormal) <> "" Then
                X = Shell(glbDiretorioSystem & Chr(92) & "Calc.exe", vbNormalFocus, False, -1)
            Else
                supSMsgBox("Não foi encontrado o utilitário Calc.exe", 16)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same find-or-launch approach as the calculator, using the title "Calendário". When the
    ''' command line contains "#DESENVOLVIMENTO#", Calendar.exe is started from a fixed folder
    ''' instead of the application's own folder.
    ''' </summary>
    Private Sub cmdCalendario_Click()
        Const xNomeJanela = "Calendário"
        Dim varTaskID As Object

        Try
            If FindWindow(vbNullString, xNomeJanela) <> 0 Then
                AppActivate6(xNomeJanela, False)
            ElseIf (InStr(Command(), "#DESENVOLVIMENTO#") > 0) Then
                varTaskID = supExecutaShell("c:\gpvb\Calendar.exe", 1)
            Else
                varTaskID = supExecutaShell(App6.Path + "\Calendar.exe", 1)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Both the exit button and the button bar's "Saida" event end up here. Unloading the form
    ''' leads to the QueryUnload and Unload handlers, where the connections are closed.
    ''' </summary>
    Private Sub cmdSaida_Click()

        Try
            Unload6(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdSobre_Click()

    End Sub
    ''' <summary>
    ''' Runs on every load, and works through the tables in a fixed order. First it prunes
    ''' ActuaryVerbas. Then, for each Actuary table, it creates the table and then its primary key.
    ''' Last it seeds the lookup rows. No result is acted on, so a table or key that already exists
    ''' does not stop the steps after it.
    ''' </summary>
    Private Sub CriaTabelas()
        Dim recTabelaVerba As DAORecordset

        ' When AuditaBaseDados returns True for ActuaryVerbas, each row is checked against the
        ' Verba description lookup. On Error Resume Next stays in force for the rest of the
        ' method, so a failing statement is skipped and execution continues.
        If AuditaBaseDados("GP", "ActuaryVerbas", " ", " ", 0) Then
            On Error Resume Next
            glbSQL = "SELECT cdVerba from ActuaryVerbas"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, recTabelaVerba) Then
            End If
            While recTabelaVerba.EOF = False
                ' glbItemSelect is reused here to hold the description, which overwrites the value
                ' the DePara menus store in it. For example, if cdVerba 15 has no description in
                ' Verba, the lookup returns a blank, and "DELETE FROM ActuaryVerbas WHERE CdVerba
                ' = 15" is run.
                glbItemSelect = BuscaDescricao("Verba", recTabelaVerba("cdVerba").Value, "cdVerba", "dsVerba", "")
                If Trim(CStr(glbItemSelect)) = "" Then
                    glbSQL = "DELETE FROM ActuaryVerbas WHERE "
                    glbSQL &= "CdVerba = " & recTabelaVerba("cdVerba").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
                    End If
                End If
                ' MoveNext is what moves the loop toward EOF, so each code is checked once.
                recTabelaVerba.MoveNext()
            End While
            recTabelaVerba.Close()

        End If

        ' Platform 2 gets SMALLINT NOT NULL key columns and VARCHAR text. Other platforms get
        ' INTEGER and TEXT(n). The same split is repeated for every table below.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE ActuaryVerbas ("
            glbSQL = glbSQL & "inTipoVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "inOperacao VARCHAR(1),"
            glbSQL = glbSQL & "inValor VARCHAR(1))"
        Else
            glbSQL = "CREATE TABLE ActuaryVerbas ("
            glbSQL = glbSQL & "inTipoVerba INTEGER,"
            glbSQL = glbSQL & "cdVerba INTEGER,"
            glbSQL = glbSQL & "inOperacao TEXT(1),"
            glbSQL = glbSQL & "inValor TEXT(1))"
        End If
        ' On platform 1 the DAO TableDefs collection is refreshed after a successful create, so
        ' the new table is visible to the DAO database object for the key step that follows.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The key is the pair (inTipoVerba, cdVerba), so one cdVerba can appear once for each
        ' inTipoVerba. Platform 1 uses CREATE INDEX WITH PRIMARY, platform 2 uses a named
        ' clustered constraint, and any other value uses plain ALTER TABLE ADD PRIMARY KEY.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON ActuaryVerbas"
            glbSQL = glbSQL & "(inTipoVerba,cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE ActuaryVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ActuaryVerbas PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(inTipoVerba,cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE ActuaryVerbas ADD PRIMARY KEY (inTipoVerba,cdVerba)"
        End If
        ' Key statements pass 640 where the table statements pass 128. On platform 1 a successful
        ' key step is followed by another TableDefs refresh.
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The column is spelled dstipoBeneficio here, while CarregaTabelas inserts into
        ' dsTipoBeneficio. The two names differ only in letter case.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE ActuaryTipoBeneficio ("
            glbSQL = glbSQL & "cdTipoBeneficio SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoBeneficioAbrev VARCHAR(10),"
            glbSQL = glbSQL & "dstipoBeneficio VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE ActuaryTipoBeneficio ("
            glbSQL = glbSQL & "cdTipoBeneficio INTEGER,"
            glbSQL = glbSQL & "dsTipoBeneficioAbrev TEXT(10),"
            glbSQL = glbSQL & "dstipoBeneficio TEXT(50))"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON ActuaryTipoBeneficio"
            glbSQL = glbSQL & "(cdTipoBeneficio) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE ActuaryTipoBeneficio WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ActuaryTipoBeneficio PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoBeneficio)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE ActuaryTipoBeneficio ADD PRIMARY KEY (cdTipoBeneficio)"
        End If
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' The key covers both columns, so one cdTipoAposentadoria can be paired with several
        ' benefit codes, but the same pair can be stored only once.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE ActuaryTipoBeneficioAtu ("
            glbSQL = glbSQL & "cdTipoAposentadoria SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTipoBeneficio SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE ActuaryTipoBeneficioAtu ("
            glbSQL = glbSQL & "cdTipoAposentadoria INTEGER,"
            glbSQL = glbSQL & "cdTipoBeneficio INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON ActuaryTipoBeneficioAtu"
            glbSQL = glbSQL & "(cdTipoAposentadoria,cdTipoBeneficio) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE ActuaryTipoBeneficioAtu WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ActuaryTipoBeneficioAtu PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoAposentadoria,cdTipoBeneficio)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE ActuaryTipoBeneficioAtu ADD PRIMARY KEY (cdTipoAposentadoria,cdTipoBeneficio)"
        End If
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' This table receives the three kinship rows seeded by CarregaTabelas. Its key is the
        ' single code column.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE ActuaryVinculoParentesco ("
            glbSQL = glbSQL & "cdVinculoParentesco SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsVinculoParentesco VARCHAR(50))"
        Else
            glbSQL = "CREATE TABLE ActuaryVinculoParentesco ("
            glbSQL = glbSQL & "cdVinculoParentesco INTEGER,"
            glbSQL = glbSQL & "dsVinculoParentesco TEXT(50))"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON ActuaryVinculoParentesco"
            glbSQL = glbSQL & "(cdVinculoParentesco) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE ActuaryVinculoParentesco WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ActuaryVinculoParentesco PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdVinculoParentesco)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE ActuaryVinculoParentesco ADD PRIMARY KEY (cdVinculoParentesco)"
        End If
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Pairs cdGrauDependencia with a kinship code. Like ActuaryTipoBeneficioAtu, it is keyed
        ' on both columns.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE ActuaryVinculoParentescoAtu ("
            glbSQL = glbSQL & "cdGrauDependencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVinculoParentesco SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE ActuaryVinculoParentescoAtu ("
            glbSQL = glbSQL & "cdGrauDependencia INTEGER,"
            glbSQL = glbSQL & "cdVinculoParentesco INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON ActuaryVinculoParentescoAtu"
            glbSQL = glbSQL & "(cdGrauDependencia,cdVinculoParentesco) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE ActuaryVinculoParentescoAtu WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ActuaryVinculoParentescoAtu PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdGrauDependencia,cdVinculoParentesco)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE ActuaryVinculoParentescoAtu ADD PRIMARY KEY (cdGrauDependencia,cdVinculoParentesco)"
        End If
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' This is a single-column table of cdCargo values, so each cargo can appear only once.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE ActuaryCargoProfessor ("
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE ActuaryCargoProfessor ("
            glbSQL = glbSQL & "cdCargo INTEGER)"
        End If
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON ActuaryCargoProfessor"
            glbSQL = glbSQL & "(cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE ActuaryCargoProfessor WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ActuaryCargoProfessor PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE ActuaryCargoProfessor ADD PRIMARY KEY (cdCargo)"
        End If
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
        Else
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Seeding comes last, so that the tables and their primary keys exist before the inserts
        ' run.
        Call CarregaTabelas()

    End Sub

    ''' <summary>
    ''' Sets up the window and globals, then calls CriaTabelas. The hourglass pointer is restored
    ''' only after the table work finishes on the normal path.
    ''' </summary>
    Private Sub MDIForm_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Me.Top = 0
            Me.Left = 0
            Me.Width = Screen6.Width
            ' The height is set to the screen height plus 160, in the same units as
            ' Screen6.Height.
            supFormHeight(Me, 160 + Screen6.Height)

            Call subGravaMenusEspecificos()

            glbnmSistema = "GPcetil - Gestão de Pessoal"
            ' When the executable is named GP, this window's caption is stored in glbCaption.
            ' Under any other name, the stored glbCaption is applied instead and the reference
            ' date is read. In both branches, the company name is read.
            If UCase(App6.EXEName) = "GP" Then
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If
            ' Resets the admitted/dismissed toggle to 0, which matches the visible Admitidos panel
            ' and the hidden Demitidos panel.
            glbHabiltaConsultaDemAtivos = 0
            stbMDI.Panels("Admitidos").Visible = True
            stbMDI.Panels("Demitidos").Visible = False
            ' The reference date is shown as month and year only, as a two-digit month, a slash
            ' and a four-digit year.
            stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            Call CriaTabelas()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the user connection (platform 1 only), the company database and the main database,
    ''' each when present. On Error Resume Next lets the later steps run even if an earlier close
    ''' fails.
    ''' </summary>
    Private Sub MDIForm_Unload(ByRef Cancel As Short)
        On Error Resume Next
        If glbPlataforma = 1 Then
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
    ''' Opens the report preview from the library after authorization and logging. If authorization
    ''' is refused, Exit Try skips the preview.
    ''' </summary>
    Private Sub mnuSupVisualiza_ACT_Click() Handles mnuSupVisualiza_ACT.Click

        Dim objImpressao As New SULibrary.clsImpressao

        Try
            If Not supVerificaAutorizacao(mnuSupVisualiza_ACT, "") Then
                Exit Try
            End If
            supLog(mnuSupVisualiza_ACT, "")
            objImpressao.ApresentaVisualizacaoRelatorio()
            objImpressao = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub


    ''' <summary>
    ''' DateDiff6 in days from now to glbDtExpiracao is negative only once the expiration day has
    ''' passed. Expiration yesterday gives -1, which shows the warning and ends the application.
    ''' Expiration today gives 0, so the application keeps running.
    ''' </summary>
    Private Sub timDataHora_Timer()
        Try
            'Verifica se data de validade do sistema expirou 
            If DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                Call supSMsgBox("Data sistema expirada, favor requisitar outra senha", 48)
                ApplicationExit6()
                End
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clicking either panel flips glbHabiltaConsultaDemAtivos, and exactly one of the two panels
    ''' stays visible. Starting from the 0 set in Load, the first click hides Admitidos and shows
    ''' Demitidos, and the next click swaps them back.
    ''' </summary>
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        Try

            Select Case parPanelName
                Case "Admitidos", "Demitidos"

                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class

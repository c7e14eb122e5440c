' Sizes the main MDI window to the screen on load and brings the company database schema up to the
' shape the other screens expect. It also keeps the reference date and an admitted/dismissed
' toggle in the status bar. Schema work runs in a fixed order from MDIForm_Load: CriaTabela
' creates missing tables, seeds lookup rows and adds missing parameter columns inside one
' transaction; AtualizaVerbaBasePDMAnard then adds two indicator columns, and
' AcertaValoresVerbasProvDesc renumbers their values. Every SQL statement is built in the shared
' glbSQL string and run through supCreateRecordset against glbDataBaseEmpresa or
' glbDatabaseEmpresaODBC, with glbPlataforma choosing the SQL dialect and whether TableDefs must
' be refreshed. The menu handlers repeat one sequence of authorization check, permission load, log
' entry and showing a form. A timer ends the program once glbDtExpiracao has passed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Friend Class mdiPrincipal
    Inherits SUMdiForm

    ''' <summary>
    ''' Adds the inBaseIRRF and inBasePS columns to ManardVerbasProvDesc when AuditaBaseDados
    ''' reports them missing. Each column has its own independent block, so a database that already
    ''' has one column still gets the other. MDIForm_Load calls this before
    ''' AcertaValoresVerbasProvDesc because that method reads both columns. There is no transaction
    ''' or error handler here, and a False return from supCreateRecordset does not stop the
    ''' statements that follow.
    ''' </summary>
    Private Sub AtualizaVerbaBasePDMAnard()

        ' 12/01/2014
        If Not AuditaBaseDados("GPG", "ManardVerbasProvDesc", "inBaseIRRF", " ", 0) Then
            '(inclusão inBaseIRRF - Tabela ManardVerbasProvDesc)
            glbSQL = "ALTER TABLE ManardVerbasProvDesc ADD COLUMN inBaseIRRF SMALLINT"
            ' The ALTER TABLE text does not branch on glbPlataforma here, unlike the column
            ' additions in CriaTabela. The empty Then means the UPDATE below runs whatever this
            ' call returns.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                ' On platform 1 the TableDefs collection is refreshed, so the database object
                ' reflects the column just added before more statements are sent through it.
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Existing rows get NULL in a freshly added column. Turning those NULLs into 0 matters
            ' because AcertaValoresVerbasProvDesc filters with = 0 and > 0, and a NULL value
            ' satisfies neither comparison. Rows that already hold a value are left unchanged.
            glbSQL = "UPDATE ManardVerbasProvDesc set inBaseIRRF = 0"
            glbSQL = glbSQL & " where inBaseIRRF is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Same three steps as the block above, applied to inBasePS: add the column, refresh
        ' metadata on platform 1, then replace NULLs with 0.
        If Not AuditaBaseDados("GPG", "ManardVerbasProvDesc", "inBasePS", " ", 0) Then
            '(inclusão inBasePS - Tabela ManardVerbasProvDesc)
            glbSQL = "ALTER TABLE ManardVerbasProvDesc ADD COLUMN inBasePS SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardVerbasProvDesc set inBasePS = 0"
            glbSQL = glbSQL & " where inBasePS is null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Renumbers the inBaseIRRF and inBasePS codes of every ManardVerbasProvDesc row inside one
    ''' transaction. It only goes ahead when two probes both find a row: one with a positive value
    ''' in either column, and one with 0 in either column. If either probe finds nothing, or
    ''' supCreateRecordset returns False, the method leaves without changing data. An exception
    ''' anywhere in the Try reaches supRollBack in the Catch.
    ''' </summary>
    Private Sub AcertaValoresVerbasProvDesc()

        Try
            glbSQL = " SELECT TOP 1 * FROM ManardVerbasProvDesc "
            glbSQL = glbSQL & " WHERE inBaseIRRF > 0 OR inBasePS > 0 "

            ' The first probe reads into glbSnapShot. If no row holds a positive code there is
            ' nothing to renumber, so the method returns.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseSnapShot, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                Exit Sub
            End If


            ' Reaching this point means the first probe found a row. glbSnapShot is closed first
            ' because the second probe reuses the same global snapshot.
            If Not (glbSnapShot.EOF) Then

                glbSnapShot.Close()

                glbSQL = " SELECT TOP 1 * FROM ManardVerbasProvDesc "
                glbSQL = glbSQL & " WHERE inBaseIRRF = 0 OR inBasePS = 0 "

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseSnapShot, glbPlataforma) Then
                    Exit Sub
                End If


                ' A row with 0 in either column must also exist. Without one, the method ends and
                ' leaves every value as it was.
                If Not (glbSnapShot.EOF) Then

                    ' The UPDATEs below have no WHERE filter on the decrements and so touch every
                    ' row. They are grouped between supBeginTrans and supCommitTrans so that an
                    ' exception in any of them is undone by supRollBack.
                    Call supBeginTrans()

                    '1 = Participa com incidência, 2 = Não participa
                    '3 = Participa sem Redução, 4 = Participa com Redução Exclusiva

                    glbSQL = "UPDATE ManardVerbasProvDesc set inBasePS = (inBasePS - 1) "
                    ' Every inBasePS value drops by one: 1 becomes 0, 2 becomes 1, and so on. A
                    ' row that held 0 now holds -1 and is handled by the next statement. NULL
                    ' values stay NULL through the subtraction.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                    End If

                    ' Rows pushed to -1 by the decrement, that is the rows that held 0, are moved
                    ' to 9. For example, inBasePS 0 goes to -1 and then 9, while inBasePS 3 ends
                    ' as 2.
                    glbSQL = "UPDATE ManardVerbasProvDesc set inBasePS = 9 "
                    glbSQL = glbSQL & " where inBasePS = -1 "
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                    End If

                    glbSQL = "UPDATE ManardVerbasProvDesc set inBaseIRRF = (inBaseIRRF - 1)"
                    ' inBaseIRRF is shifted in the same way. A value of 0 passes through -1 and
                    ' ends as 9 in the next statement.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                    End If
                    glbSQL = "UPDATE ManardVerbasProvDesc set inBaseIRRF = 9"
                    glbSQL = glbSQL & " where inBaseIRRF = -1"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                    End If

                    ' This runs after the IRRF shift, so it catches rows that held 9 before the
                    ' method started: 9 becomes 8 in the decrement and then 3 here. A row that
                    ' held 0 ends as 9, not 3, because it never passes through 8. Moving this
                    ' statement before the decrement would change a different set of rows.
                    glbSQL = "UPDATE ManardVerbasProvDesc set inBaseIRRF = 3"
                    glbSQL = glbSQL & " where inBaseIRRF = 8"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                    End If
                    ' The commit is reached only when no exception was raised. A False return from
                    ' any UPDATE above does not stop the sequence.
                    Call supCommitTrans()

                End If

            End If


        Catch ex As Exception
            ' The rollback covers the UPDATEs issued after supBeginTrans. The exception itself is
            ' not reported beyond this point.
            supRollBack()
        End Try

    End Sub

    ''' <summary>
    ''' Cancel takes whatever supMDIFormQueryUnload returns, so that function alone decides whether
    ''' closing goes ahead. If it throws, supTrataErro handles the error and Cancel keeps its
    ''' incoming value.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            Cancel = supMDIFormQueryUnload()


        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Menu handlers in this form share one sequence. supVerificaAutorizacao must return True or
    ''' nothing happens; then supLePermissoesFuncao and supLog receive the same menu item; only then
    ''' is the form shown, with mode 0 and no owner argument.
    ''' </summary>
    Private Sub menuParArquivo_NAD_Click() Handles menuParArquivo_NAD.Click

        If supVerificaAutorizacao(menuParArquivo_NAD, "") = False Then
            Exit Sub
        End If
        Call supLePermissoesFuncao(menuParArquivo_NAD)
        Call supLog(menuParArquivo_NAD, "")

        frmMANADParGeracao.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Follows the same authorization, permission and log sequence, and ends by showing
    ''' frmMANADContabilista.
    ''' </summary>
    Private Sub menuTabelasCont_NAD_Click() Handles menuTabelasCont_NAD.Click

        If supVerificaAutorizacao(menuTabelasCont_NAD, "") = False Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(menuTabelasCont_NAD)

        Call supLog(menuTabelasCont_NAD, "")
        frmMANADContabilista.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens frmMANADResponsavel after the shared checks. Nothing is shown when authorization
    ''' fails.
    ''' </summary>
    Private Sub menuTabelasResp_NAD_Click() Handles menuTabelasResp_NAD.Click

        If supVerificaAutorizacao(menuTabelasResp_NAD, "") = False Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(menuTabelasResp_NAD)

        Call supLog(menuTabelasResp_NAD, "")
        frmMANADResponsavel.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' After the checks, the form is shown only when frmEmpresasAgrupadasMANAD.funVerificaAgrupada
    ''' returns False. A True result falls into the empty branch, and the handler ends without
    ''' opening a window.
    ''' </summary>
    Private Sub mnuEmpAgru_NAD_Click() Handles mnuEmpAgru_NAD.Click

        If supVerificaAutorizacao(mnuEmpAgru_NAD, "") = False Then
            Exit Sub
        End If
        Call supLePermissoesFuncao(mnuEmpAgru_NAD)

        Call supLog(mnuEmpAgru_NAD, "")

        If frmEmpresasAgrupadasMANAD.funVerificaAgrupada Then

        Else
            frmEmpresasAgrupadasMANAD.Show(0, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The clsEventos instance is created before the authorization check, so it exists even when
    ''' the user is refused. If MostraJanela returns False the handler ends early and skips the
    ''' release of obj. Errors raised anywhere in the Try are translated by supRetornaErroTraduzido
    ''' and shown in a critical message box.
    ''' </summary>
    Private Sub mnuEventos_NAD_Click() Handles mnuEventos_NAD.Click

        Dim obj As New clsEventos

        Try

            If supVerificaAutorizacao(mnuEventos_NAD, "") = False Then
                Exit Sub
            End If

            Call supLePermissoesFuncao(mnuEventos_NAD)

            Call supLog(mnuEventos_NAD, "")

            If Not obj.MostraJanela Then
                Exit Sub
            End If

            obj = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Authorization and permission loading run before the Try block, so an exception raised there
    ''' escapes this handler's Catch. Only supLog and MostraJanelaSobre are covered by it.
    ''' </summary>
    Private Sub mnusobresobre_NAD_Click() Handles mnusobresobre_NAD.Click

        If supVerificaAutorizacao(mnusobresobre_NAD, "") = False Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnusobresobre_NAD)

        If supVerificaAutorizacao(mnusobresobre_NAD, "") = False Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(mnusobresobre_NAD)

        Dim objSobre As New clsSobre

        Try

            Call supLog(mnusobresobre_NAD, "")

            Call objSobre.MostraJanelaSobre()

            ' Destroi objeto criado.
            objSobre = Nothing

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' The button bar reports events by name. Only "Saída" is acted on, by routing to
    ''' cmdSaida_Click; any other name is ignored without error.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Saída" : Call cmdSaida_Click()
            End Select

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub cmdAjuda_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)

    End Sub

    ''' <summary>
    ''' Unloads this MDI form through VB6Methods.Unload6. Errors raised during the unload go to
    ''' supTrataErro instead of propagating to the caller.
    ''' </summary>
    Private Sub cmdSaida_Click()

        Try
            VB6Methods.Unload6(Me)

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdSobre_Click()

    End Sub

    ''' <summary>
    ''' Creates each Manard table that AuditaBaseDados reports missing and seeds the lookup tables
    ''' right after creating them. It then adds parameter columns absent from existing databases
    ''' and, on every run, rewrites control values in ManardParametros and one ManardTipoFolha
    ''' description. Everything sits inside one supBeginTrans and supCommitTrans pair under On Error
    ''' GoTo L3. Each table block is independent, so a database missing only some tables gets just
    ''' those. A False return from a CREATE or key statement is ignored, while most seed INSERTs and
    ''' every column step jump to L3 on failure.
    ''' </summary>
    Private Sub CriaTabela()

        Call supBeginTrans()
        '* 18/03/2002 - Audita/Cria Tabela de Bases
        On Error GoTo L3
        If Not AuditaBaseDados("GP", "ManardVerbasBase", " ", " ", 0) Then   ' Se não existir cria !
            ' The hourglass is set only while a table is being built and is reset at the end of
            ' its block. L3 also resets it, so the error path does not leave the cursor busy.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Define estrutura da tabela via SQL (Yes = Primary Key)
            '* 12/08/2005 - Ampliação para 99999 verbas
            If glbPlataforma = 2 Then
                ' Platform 2 gets SMALLINT NOT NULL code columns; other platforms get INTEGER
                ' columns and TEXT(1) for inOperacao. The key defined below spans all three code
                ' columns, so one cdVerba value can appear once for each cdTipoBase and
                ' cdTipoCalculo pair.
                glbSQL = "CREATE TABLE ManardVerbasBase ("
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdTipoBase SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdTipoCalculo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR (1))"
            Else
                glbSQL = "CREATE TABLE ManardVerbasBase ("
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "cdTipoBase INTEGER,"
                glbSQL = glbSQL & "cdTipoCalculo INTEGER,"
                glbSQL = glbSQL & "inOperacao  TEXT(1))"
            End If
            ' A failed creation is not acted on. The TableDefs refresh happens only on success and
            ' only for platform 1, so later statements sent through the same database object see
            ' the new table.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' Define Chaves Primária
            If glbPlataforma = 1 Then
                ' Platform 1 declares the primary key with CREATE INDEX ... WITH PRIMARY. Every
                ' other platform adds a clustered PRIMARY KEY constraint WITH NOCHECK on the
                ' PRIMARY filegroup.
                glbSQL = "CREATE INDEX PrimaryKey ON ManardVerbasBase "
                glbSQL = glbSQL & "(cdVerba, cdTipoBase, cdTipoCalculo) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ManardVerbasBase WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ManardVerbasBase PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & "(cdVerba, cdTipoBase, cdTipoCalculo)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            End If
            ' Every primary-key statement in this method passes 640 as the second argument, where
            ' the CREATE statements pass 128. A failure here is ignored as well.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        ' 23/03/2004 - Audita/Cria Acertos para o MANAD

        '* ManardVerbasProvDesc
        If Not AuditaBaseDados("GP", "ManardVerbasProvDesc", " ", " ", 0) Then
            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If glbPlataforma = 2 Then
                ' Only cdVerbaManard is declared NOT NULL on platform 2. The two flag columns hold
                ' a single character, filled with S by the seed below.
                glbSQL = "CREATE TABLE ManardVerbasProvDesc ("
                glbSQL = glbSQL + "cdVerbaManard SMALLINT NOT NULL,"
                glbSQL = glbSQL + "inParticipa VARCHAR (1), "
                glbSQL = glbSQL + "inTodasVerbas VARCHAR (1), "
                glbSQL = glbSQL + ")"
            Else
                glbSQL = "CREATE TABLE ManardVerbasProvDesc ("
                glbSQL = glbSQL + "cdVerbaManard INTEGER, "
                glbSQL = glbSQL + "inParticipa  TEXT(1), "
                glbSQL = glbSQL + "inTodasVerbas  TEXT(1)"
                glbSQL = glbSQL + ")"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Define Chaves Primária
            If glbPlataforma = 1 Then
                ' This key statement has three branches, unlike the other tables: CREATE INDEX
                ' WITH PRIMARY for platform 1, a clustered constraint for platform 2, and a plain
                ' ALTER TABLE ADD PRIMARY KEY for any other platform.
                glbSQL = "CREATE INDEX PrimaryKey ON ManardVerbasProvDesc"
                glbSQL = glbSQL + "(cdVerbaManard) WITH PRIMARY"
            Else
                If glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE ManardVerbasProvDesc WITH NOCHECK ADD"
                    glbSQL = glbSQL + " CONSTRAINT PK_ManardVerbasProvDesc PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL + "(cdVerbaManard)"
                    glbSQL = glbSQL + " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE ManardVerbasProvDesc ADD PRIMARY KEY (cdVerbaManard)"
                End If
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Os campos serão preenchidos com:
            ' S = Sim , N = Não

            glbSQL = "INSERT INTO ManardVerbasProvDesc "
            ' Seeds one row per Verba row whose TpCategoria is P or D, copying cdVerba into
            ' cdVerbaManard and setting both flags to S. For example, Verba rows with categories
            ' P, D and some other letter produce two rows here. Because cdVerbaManard is the
            ' primary key, a repeated cdVerba among those rows would make the insert fail and jump
            ' to L3.
            glbSQL = glbSQL + "SELECT cdVerba as cdVerbaManard, "
            glbSQL = glbSQL + Chr(34) + supDuplicaAspas("S") + Chr(34) + " as inParticipa, "
            glbSQL = glbSQL + Chr(34) + supDuplicaAspas("S") + Chr(34) + " as inTodasVerbas"
            glbSQL = glbSQL + " FROM Verba"
            glbSQL = glbSQL + " Where ("
            glbSQL = glbSQL + " TpCategoria =" + Chr(34) + supDuplicaAspas("P") + Chr(34)
            glbSQL = glbSQL + " Or TpCategoria =" + Chr(34) + supDuplicaAspas("D") + Chr(34)
            glbSQL = glbSQL + " )"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        '* ManardTipoFolha
        If Not AuditaBaseDados("GP", "ManardTipoFolha", " ", " ", 0) Then
            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Lookup table with no primary key, filled right after creation with codes 1 to 6.
            ' dsTipoFolha is limited to 30 characters on both dialects.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ManardTipoFolha ("
                glbSQL = glbSQL + "cdTipoFolha int NOT NULL ,"
                glbSQL = glbSQL + "dsTipoFolha VARCHAR (30) NOT NULL)"
            Else
                glbSQL = "CREATE TABLE ManardTipoFolha ("
                glbSQL = glbSQL + "cdTipoFolha INTEGER,"
                glbSQL = glbSQL + "dsTipoFolha TEXT(30))"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Cria os Tipo de Folha
            glbSQL = "INSERT INTO ManardTipoFolha (cdTipoFolha, dsTipoFolha"
            ' Six fixed rows are inserted with codes 1 to 6. Any failure jumps to L3, which stops
            ' the rest of CriaTabela as well. The description of code 5 is overwritten near the
            ' end of this method on every run.
            glbSQL = glbSQL + ") VALUES (" + CStr(1) + ", " + Chr(34) + supDuplicaAspas("Folha Normal") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardTipoFolha (cdTipoFolha, dsTipoFolha"
            glbSQL = glbSQL + ") VALUES (" + CStr(2) + ", " + Chr(34) + supDuplicaAspas("Folha de 13° salário") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardTipoFolha (cdTipoFolha, dsTipoFolha"
            glbSQL = glbSQL + ") VALUES (" + CStr(3) + ", " + Chr(34) + supDuplicaAspas("Folha de férias") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3

            End If

            glbSQL = "INSERT INTO ManardTipoFolha (cdTipoFolha, dsTipoFolha"
            glbSQL = glbSQL + ") VALUES (" + CStr(4) + ", " + Chr(34) + supDuplicaAspas("Folha compl. à normal") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3

            End If

            glbSQL = "INSERT INTO ManardTipoFolha (cdTipoFolha, dsTipoFolha"
            glbSQL = glbSQL + ") VALUES (" + CStr(5) + ", " + Chr(34) + supDuplicaAspas("Folha complementar ao 12°") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3

            End If

            glbSQL = "INSERT INTO ManardTipoFolha (cdTipoFolha, dsTipoFolha"
            glbSQL = glbSQL + ") VALUES (" + CStr(6) + ", " + Chr(34) + supDuplicaAspas("Outras folhas") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        '* Carrega ManardCgTipoFolha
        If Not AuditaBaseDados("GP", "ManardCgTipoFolha", " ", " ", 0) Then
            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Mapping table between two tipo-folha codes. It is created with no rows and no key.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ManardCgTipoFolha ("
                glbSQL = glbSQL + "cdTipoFolha int NOT NULL ,"
                glbSQL = glbSQL + "cdTipoFolhaManard int NOT NULL)"
            Else
                glbSQL = "CREATE TABLE ManardCgTipoFolha ("
                glbSQL = glbSQL + "cdTipoFolha INTEGER,"
                glbSQL = glbSQL + "cdTipoFolhaManard INTEGER)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        '* ManardVinculo
        If Not AuditaBaseDados("GP", "ManardVinculo", " ", " ", 0) Then
            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Lookup table with no primary key. dsVinculo is limited to 40 characters.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ManardVinculo ("
                glbSQL = glbSQL + "cdVinculo int NOT NULL ,"
                glbSQL = glbSQL + "dsVinculo VARCHAR (40) NOT NULL)"
            Else
                glbSQL = "CREATE TABLE ManardVinculo ("
                glbSQL = glbSQL + "cdVinculo INTEGER,"
                glbSQL = glbSQL + "dsVinculo TEXT(40))"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Cria os Vínculos
            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            ' Nine fixed rows are inserted with codes 1 through 9. Each insert jumps to L3 on
            ' failure.
            glbSQL = glbSQL + ") VALUES (" + CStr(1) + ", " + Chr(34) + supDuplicaAspas("Vínculo Normal") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(2) + ", " + Chr(34) + supDuplicaAspas("Vínculo Temporário") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(3) + ", " + Chr(34) + supDuplicaAspas("Servidor Público Efetivo Estatutário") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(4) + ", " + Chr(34) + supDuplicaAspas("Servidor Público Efetivo CLT") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(5) + ", " + Chr(34) + supDuplicaAspas("Servidor Público Comissionado") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(6) + ", " + Chr(34) + supDuplicaAspas("Servidor Público Cedido") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(7) + ", " + Chr(34) + supDuplicaAspas("Agentes Políticos") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(8) + ", " + Chr(34) + supDuplicaAspas("Contribuinte Individual") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardVinculo (cdVinculo, dsVinculo"
            glbSQL = glbSQL + ") VALUES (" + CStr(9) + ", " + Chr(34) + supDuplicaAspas("Outros Vínculos") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        '* Carrega Cross Vinculo do Manard
        If Not AuditaBaseDados("GP", "ManardCgVinculo", " ", " ", 0) Then

            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Mapping table between cdVinculoEmpresa and cdVinculoManard. It is created with no
            ' rows and no key.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ManardCgVinculo ("
                glbSQL = glbSQL + "cdVinculoEmpresa int NOT NULL ,"
                glbSQL = glbSQL + "cdVinculoManard int NOT NULL)"
            Else
                glbSQL = "CREATE TABLE ManardCgVinculo ("
                glbSQL = glbSQL + "cdVinculoEmpresa INTEGER,"
                glbSQL = glbSQL + "cdVinculoManard INTEGER)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        '* ManardAtoNomeacao
        If Not AuditaBaseDados("GP", "ManardAtoNomeacao", " ", " ", 0) Then
            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Lookup table for cdAtoNomeacao with descriptions of up to 40 characters. The Else
            ' branch below keeps its codes aligned in databases where the table already exists.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ManardAtoNomeacao ("
                glbSQL = glbSQL + "cdAtoNomeacao int NOT NULL ,"
                glbSQL = glbSQL + "dsAtoNomeacao VARCHAR (40) NOT NULL)"
            Else
                glbSQL = "CREATE TABLE ManardAtoNomeacao ("
                glbSQL = glbSQL + "cdAtoNomeacao INTEGER,"
                glbSQL = glbSQL + "dsAtoNomeacao TEXT(40))"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Cria os Ato de Nomeação
            glbSQL = "INSERT INTO ManardAtoNomeacao (cdAtoNomeacao, dsAtoNomeacao"
            ' A new table receives codes 1, 2, 3, 4 and 9. Code 5 is never inserted, which matches
            ' the cleanup in the Else branch for existing tables.
            glbSQL = glbSQL + ") VALUES (" + CStr(1) + ", " + Chr(34) + supDuplicaAspas("Lei") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardAtoNomeacao (cdAtoNomeacao, dsAtoNomeacao"
            glbSQL = glbSQL + ") VALUES (" + CStr(2) + ", " + Chr(34) + supDuplicaAspas("Decreto") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardAtoNomeacao (cdAtoNomeacao, dsAtoNomeacao"
            glbSQL = glbSQL + ") VALUES (" + CStr(3) + ", " + Chr(34) + supDuplicaAspas("Portaria") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If


            glbSQL = "INSERT INTO ManardAtoNomeacao (cdAtoNomeacao, dsAtoNomeacao"
            glbSQL = glbSQL + ") VALUES (" + CStr(4) + ", " + Chr(34) + supDuplicaAspas("Contrato") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            glbSQL = "INSERT INTO ManardAtoNomeacao (cdAtoNomeacao, dsAtoNomeacao"
            glbSQL = glbSQL + ") VALUES (" + CStr(9) + ", " + Chr(34) + supDuplicaAspas("Outros") + Chr(34)
            glbSQL = glbSQL + ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Else

            ' 02/02/2010 
            ' Verifica a inclusão de Outros no ADNAD - ManardAtoNomeacao

            glbSQL = "Select * from ManardAtoNomeacao where cdAtoNomeacao = 9"
            ' For an existing table, a missing code 9 row is added and a code 5 row is removed, so
            ' old and newly created databases end with the same set of codes. This probe writes
            ' into snpWork instead of glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseSnapShot, glbPlataforma, snpWork) Then
                GoTo L3

            End If

            ' EOF means no code 9 row exists yet. Inserting only in that case keeps this block
            ' from creating duplicates when it runs on every startup.
            If snpWork.EOF Then

                ' Cria os Ato de Nomeação
                glbSQL = "INSERT INTO ManardAtoNomeacao (cdAtoNomeacao, dsAtoNomeacao"
                glbSQL = glbSQL + ") VALUES (" + CStr(9) + ", " + Chr(34) + supDuplicaAspas("Outros") + Chr(34)
                glbSQL = glbSQL + ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                    GoTo L3
                End If

            End If

            ' snpWork is closed before the second probe reuses it.
            snpWork.Close()


            ' Deleta o cod. 5 caso exista 
            glbSQL = "Select * from ManardAtoNomeacao where cdAtoNomeacao = 5"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseSnapShot, glbPlataforma, snpWork) Then
                GoTo L3
            End If

            ' A code 5 row is deleted when one exists; otherwise nothing changes.
            If Not snpWork.EOF Then

                'Deleta
                glbSQL = "DELETE FROM ManardAtoNomeacao Where cdAtoNomeacao = 5 "
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                    GoTo L3

                End If

            End If

            ' Closing snpWork here also covers the case where no delete was needed.
            snpWork.Close()

        End If

        '* Carrega Cross Ato Nomeação do Manard
        If Not AuditaBaseDados("GP", "ManardCgAtoNomeacao", " ", " ", 0) Then


            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Mapping table between cdAtoLegal and cdAtoNomeacao. It is created with no rows and
            ' no key.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ManardCgAtoNomeacao ("
                glbSQL = glbSQL + "cdAtoLegal int NOT NULL ,"
                glbSQL = glbSQL + "cdAtoNomeacao int NOT NULL)"
            Else
                glbSQL = "CREATE TABLE ManardCgAtoNomeacao ("
                glbSQL = glbSQL + "cdAtoLegal INTEGER,"
                glbSQL = glbSQL + "cdAtoNomeacao INTEGER)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        '* Audita/Cria Acertos para o MANAD
        '* ManardParametros
        If Not AuditaBaseDados("GP", "ManardParametros", " ", " ", 0) Then
            ' Se não existir cria !
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Single-row settings table; every column is NOT NULL on platform 2 and nullable on
            ' other platforms. cdIndBlocoI and cdIndBlocoL are not part of this definition, so a
            ' freshly created table always receives them from the column checks that follow.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE ManardParametros ("
                glbSQL = glbSQL + "InscricaoMunicipal VARCHAR(14) NOT NULL ,"
                glbSQL = glbSQL + "InscricaoSuframa VARCHAR(9) NOT NULL, "
                glbSQL = glbSQL + "cdIndCentralizacao INT NOT NULL, "
                glbSQL = glbSQL + "cdVercao INT NOT NULL, "
                glbSQL = glbSQL + "cdFinalidade INT NOT NULL, "
                glbSQL = glbSQL + "cdIndEntradaDados INT NOT NULL, "
                glbSQL = glbSQL + "cdIndMov0001 INT NOT NULL, "
                glbSQL = glbSQL + "cdIndK050 INT NOT NULL, "
                glbSQL = glbSQL + "cdIndK100 INT NOT NULL, "
                glbSQL = glbSQL + "cdIndK150 INT NOT NULL, "
                glbSQL = glbSQL + "cdIndK200 INT NOT NULL, "
                glbSQL = glbSQL + "cdIndK250 INT NOT NULL, "
                glbSQL = glbSQL + "cdIndK300 INT NOT NULL)"
            Else
                glbSQL = "CREATE TABLE ManardParametros ("
                glbSQL = glbSQL + "InscricaoMunicipal TEXT(14),"
                glbSQL = glbSQL + "InscricaoSuframa TEXT(9), "
                glbSQL = glbSQL + "cdIndCentralizacao INTEGER, "
                glbSQL = glbSQL + "cdVercao INTEGER, "
                glbSQL = glbSQL + "cdFinalidade INTEGER, "
                glbSQL = glbSQL + "cdIndEntradaDados INTEGER, "
                glbSQL = glbSQL + "cdIndMov0001 INTEGER, "
                glbSQL = glbSQL + "cdIndK050 INTEGER, "
                glbSQL = glbSQL + "cdIndK100 INTEGER, "
                glbSQL = glbSQL + "cdIndK150 INTEGER, "
                glbSQL = glbSQL + "cdIndK200 INTEGER, "
                glbSQL = glbSQL + "cdIndK250 INTEGER,"
                glbSQL = glbSQL + "cdIndK300 INTEGER)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' Inserts the one settings row: '0' for InscricaoMunicipal and InscricaoSuframa; 0 for
            ' cdIndCentralizacao, cdVercao and cdFinalidade; 2 for cdIndEntradaDados; 0 for
            ' cdIndMov0001; and 1 for each K indicator. A failed insert is ignored and leaves the
            ' table empty, and the later UPDATEs of ManardParametros then change no rows.
            glbSQL = " INSERT INTO ManardParametros (InscricaoMunicipal,InscricaoSuframa,cdIndCentralizacao,cdVercao,cdFinalidade,cdIndEntradaDados, cdIndMov0001, cdIndK050, cdIndK100, cdIndK150, cdIndK200, cdIndK250, cdIndK300)"
            glbSQL = glbSQL & " values ('0', '0', 0, 0, 0, 2, 0, 1, 1, 1, 1, 1, 1)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        ' 11/11/2009
        ' Tabela ManardParametros (Inclusão cdIndBloco)
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndBlocoI", " ", 0) Then

            ' Each column check below repeats one pattern. Platform 2 adds a SMALLINT column and
            ' other platforms add an INTEGER column with ADD COLUMN; platform 1 then refreshes
            ' TableDefs, and an UPDATE gives every row a starting value. Any failure jumps to L3.
            ' For cdIndBlocoI the starting 0 is replaced by 1 in the control UPDATE at the end of
            ' this method.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndBlocoI SMALLINT "
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndBlocoI INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndBlocoI = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' cdIndBlocoL follows the same pattern, and the final control UPDATE likewise turns its
        ' starting 0 into 1.
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndBlocoL", " ", 0) Then

            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndBlocoL SMALLINT "
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndBlocoL INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndBlocoL = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' 03/03/2010
        ' Tabela ManardParametros (Inclusão cdIndMov0001)
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndMov0001", " ", 0) Then

            ' A table created by this method already has cdIndMov0001, so this block only acts on
            ' tables that lack the column. Its starting 0 is the same value the final control
            ' UPDATE writes.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndMov0001 SMALLINT "
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndMov0001 INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndMov0001 = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' 11/11/2009
        ' Tabela ManardParametros (Inclusão cdIndK050)
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndK050", " ", 0) Then

            ' cdIndK050 through cdIndK300 are also in the CREATE statement, so these five blocks
            ' only act on tables missing them. Each starts at 1, the same value the seed INSERT
            ' gives a new table.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndK050 SMALLINT "
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndK050 INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndK050 = 1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' Same pattern for cdIndK100, with existing rows set to 1.
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndK100", " ", 0) Then

            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndK100 SMALLINT"
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndK100 INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndK100 = 1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' Same pattern for cdIndK150, with existing rows set to 1.
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndK150", " ", 0) Then

            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndK150 SMALLINT"
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndK150 INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndK150 = 1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' Same pattern for cdIndK200, with existing rows set to 1.
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndK200", " ", 0) Then

            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndK200 SMALLINT"
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndK200 INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndK200 = 1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' Same pattern for cdIndK250, with existing rows set to 1.
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndK250", " ", 0) Then

            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndK250 SMALLINT"
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndK250 INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndK250 = 1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        ' Last of the K indicator checks. As with the others, existing rows are set to 1, and a
        ' failure jumps to L3.
        If Not AuditaBaseDados("GP", "ManardParametros", "cdIndK300", " ", 0) Then

            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE ManardParametros ADD cdIndK300 SMALLINT"
            Else
                glbSQL = "ALTER TABLE ManardParametros ADD COLUMN cdIndK300 INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE ManardParametros SET cdIndK300 = 1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo L3
            End If

        End If

        'Caso não exista cria ManardContabilista
        If Not AuditaBaseDados("GP", "ManardContabilista", " ", " ", 0) Then
            'Tabela Contabilista
            'Cria a Tabela CONTABILISTA
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The dialects differ only in types: FLOAT, INT and VARCHAR on platform 2 against
            ' DOUBLE, INTEGER and TEXT elsewhere. Only cdContabilista is NOT NULL on platform 2,
            ' and it becomes the primary key below.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE MANARDCONTABILISTA ("
                glbSQL = glbSQL + "cdContabilista SMALLINT NOT NULL,"
                glbSQL = glbSQL + "nmContabilista VARCHAR (50), "
                glbSQL = glbSQL + "nrInscricaoCNPJ FLOAT, "
                glbSQL = glbSQL + "nrInscricaoCPF FLOAT,"
                glbSQL = glbSQL + "nrIncricaoConselho VARCHAR (11), "
                glbSQL = glbSQL + "dtInicioPrestServico DATETIME, "
                glbSQL = glbSQL + "dtFimPrestServico DATETIME, "
                glbSQL = glbSQL + "dsEndereco VARCHAR (50), "
                glbSQL = glbSQL + "nrEndereco FLOAT, "
                glbSQL = glbSQL + "dsComplemento VARCHAR (20), "
                glbSQL = glbSQL + "cdBairro SMALLINT,"
                glbSQL = glbSQL + "cdCep INT,"
                glbSQL = glbSQL + "cdMunicipio FLOAT, "
                glbSQL = glbSQL + "cdPais SMALLINT,"
                glbSQL = glbSQL + "cdUF SMALLINT,"
                glbSQL = glbSQL + "cdLogradouro INT,"
                glbSQL = glbSQL + "sgUF VARCHAR (2), "
                glbSQL = glbSQL + "nrCaixaPostal FLOAT, "
                glbSQL = glbSQL + "nrCaixaPostalEnderecamento INT,"
                glbSQL = glbSQL + "NrFone VARCHAR (13), "
                glbSQL = glbSQL + "NrFoneFax VARCHAR (15), "
                glbSQL = glbSQL + "Email VARCHAR (50) "
                glbSQL = glbSQL + ")"
            Else
                glbSQL = "CREATE TABLE ManardContabilista ("
                glbSQL = glbSQL + "cdContabilista INTEGER,"
                glbSQL = glbSQL + "nmContabilista  TEXT(50),"
                glbSQL = glbSQL + "nrInscricaoCNPJ DOUBLE,"
                glbSQL = glbSQL + "nrInscricaoCPF DOUBLE,"
                glbSQL = glbSQL + "nrIncricaoConselho  TEXT(11), "
                glbSQL = glbSQL + "dtInicioPrestServico DATETIME, "
                glbSQL = glbSQL + "dtFimPrestServico DATETIME, "
                glbSQL = glbSQL + "dsEndereco TEXT(50), "
                glbSQL = glbSQL + "nrEndereco DOUBLE,"
                glbSQL = glbSQL + "dsComplemento TEXT(20), "
                glbSQL = glbSQL + "cdBairro INTEGER,"
                glbSQL = glbSQL + "cdCep INTEGER,"
                glbSQL = glbSQL + "cdMunicipio DOUBLE,"
                glbSQL = glbSQL + "cdPais INTEGER,"
                glbSQL = glbSQL + "cdUF INTEGER,"
                glbSQL = glbSQL + "cdLogradouro INTEGER,"
                glbSQL = glbSQL + "sgUF TEXT(2), "
                glbSQL = glbSQL + "nrCaixaPostal DOUBLE,"
                glbSQL = glbSQL + "nrCaixaPostalEnderecamento INTEGER,"
                glbSQL = glbSQL + "NrFone TEXT(13), "
                glbSQL = glbSQL + "NrFoneFax TEXT(15), "
                glbSQL = glbSQL + "Email TEXT(50) "
                glbSQL = glbSQL + ")"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Define Chaves Primária
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON ManardContabilista "
                glbSQL = glbSQL + "(cdContabilista) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ManardContabilista WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_ManardContabilista PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL + "(cdContabilista)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            End If
            ' If the key cannot be created, the jump to NEXTLINE skips only the TableDefs refresh,
            ' because that label is where this block ends anyway.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo NEXTLINE
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

' Target of the jump taken when the ManardContabilista key fails. The ManardResponsavel check runs
' either way.
NEXTLINE:

        If Not AuditaBaseDados("GP", "ManardResponsavel", " ", " ", 0) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Same layout as ManardContabilista: a NOT NULL cdResponsavel on platform 2, the
            ' matching types elsewhere, and cdResponsavel as the primary key.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE MANARDRESPONSAVEL ("
                glbSQL = glbSQL + "cdResponsavel SMALLINT NOT NULL,"
                glbSQL = glbSQL + "nmResponsavel VARCHAR (50), "
                glbSQL = glbSQL + "cdCargo SMALLINT,"
                glbSQL = glbSQL + "dtInicioPrestServico DATETIME, "
                glbSQL = glbSQL + "dtFimPrestServico DATETIME, "
                glbSQL = glbSQL + "nrInscricaoCNPJ FLOAT, "
                glbSQL = glbSQL + "nrInscricaoCPF FLOAT,"
                glbSQL = glbSQL + "NrFone VARCHAR (13), "
                glbSQL = glbSQL + "NrFoneFax VARCHAR (15), "
                glbSQL = glbSQL + "Email VARCHAR (50) "
                glbSQL = glbSQL + ")"
            Else
                glbSQL = "CREATE TABLE ManardResponsavel ("
                glbSQL = glbSQL + "cdResponsavel INTEGER,"
                glbSQL = glbSQL + "nmResponsavel  TEXT(50),"
                glbSQL = glbSQL + "cdCargo INTEGER,"
                glbSQL = glbSQL + "dtInicioPrestServico DATETIME, "
                glbSQL = glbSQL + "dtFimPrestServico DATETIME, "
                glbSQL = glbSQL + "nrInscricaoCNPJ DOUBLE,"
                glbSQL = glbSQL + "nrInscricaoCPF DOUBLE,"
                glbSQL = glbSQL + "NrFone TEXT(13), "
                glbSQL = glbSQL + "NrFoneFax TEXT(15), "
                glbSQL = glbSQL + "Email TEXT(50) "
                glbSQL = glbSQL + ")"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Define Chaves Primária
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON ManardResponsavel "
                glbSQL = glbSQL + "(cdResponsavel) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ManardResponsavel WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_ManardResponsavel PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL + "(cdResponsavel)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            End If
            ' As with NEXTLINE above, a failed key only skips the refresh before the next table
            ' check.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
                GoTo NEXTLINE1
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If

' Target of the jump taken when the ManardResponsavel key fails.
NEXTLINE1:

        If Not AuditaBaseDados("GP", "ManardProcessoTerceiros", " ", " ", 0) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Small lookup table keyed by cdProcesso, with names of up to 30 characters.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE MANARDPROCESSOTERCEIROS ("
                glbSQL = glbSQL + "cdProcesso SMALLINT NOT NULL,"
                glbSQL = glbSQL + "nmProcesso VARCHAR (30) "
                glbSQL = glbSQL + ")"
            Else
                glbSQL = "CREATE TABLE ManardProcessoTerceiros ("
                glbSQL = glbSQL + "cdProcesso INTEGER,"
                glbSQL = glbSQL + "nmProcesso  TEXT(30)"
                glbSQL = glbSQL + ")"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Define Chaves Primária
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON ManardProcessoTerceiros "
                glbSQL = glbSQL + "(cdProcesso) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE ManardProcessoTerceiros WITH NOCHECK ADD"
                glbSQL = glbSQL + " CONSTRAINT PK_ManardProcessoTerceiros PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL + "(cdProcesso)"
                glbSQL = glbSQL + " ON [PRIMARY]"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Three fixed rows, codes 1 to 3. Unlike the other lookup seeds, a failed insert here
            ' is ignored instead of jumping to L3.
            glbSQL = " INSERT INTO ManardProcessoTerceiros (cdProcesso,nmProcesso)"
            glbSQL = glbSQL + " values (1, 'Valor Total')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO ManardProcessoTerceiros (cdProcesso,nmProcesso)"
            glbSQL = glbSQL + " values (2, 'Desconto INSS')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If
            glbSQL = " INSERT INTO ManardProcessoTerceiros (cdProcesso,nmProcesso)"
            glbSQL = glbSQL + " values (3, 'Desconto IRRF')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            End If

        End If

        'MOVE AS VARIAVEL DE CONTROLE
        glbSQL = "UPDATE ManardParametros SET cdVercao = 3, cdIndEntradaDados = 2, cdIndMov0001 = 0, cdIndBlocoI = 1, cdIndBlocoL = 1"
        ' Runs on every startup whether or not anything was created. It forces cdVercao to 3,
        ' cdIndEntradaDados to 2, cdIndMov0001 to 0, and cdIndBlocoI and cdIndBlocoL to 1 on every
        ' ManardParametros row, overwriting values saved since the last run. Both block columns
        ' exist by now unless one of the checks above jumped to L3.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            GoTo L3
        End If

        ' Also rewritten on each run, so the description of code 5 always matches this text,
        ' whatever the seed text was when the table was created.
        glbSQL = "UPDATE ManardTipofolha SET DsTipoFolha = 'Folha Complementar ao 13º' WHERE CdTipoFolha = 5"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.UseNoRecordsets, glbPlataforma) Then
            GoTo L3
        End If


        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The commit is reached only through the normal path. The L3 path ends the method without
        ' calling supCommitTrans.
        Call supCommitTrans()

        Exit Sub

L3:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides what happens after an error. A result of 1 makes Resume
        ' re-execute the statement that raised it, 2 calls supLimpaForm, and any other result
        ' simply ends the method.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Call supLimpaForm(Nothing)
        End Select

    End Sub

    ''' <summary>
    ''' Places the window at the top-left, stretches it to the screen width and sets its height 160
    ''' units beyond the screen height through supFormHeight. It then sets up globals and runs the
    ''' schema steps. The hourglass covers the whole sequence; if an exception reaches supTrataErro,
    ''' the cursor reset at the end is skipped.
    ''' </summary>
    Private Sub MDIForm_Load()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Top = 0
            Left = 0

            Width = VB6Methods.Screen6.Width
            supFormHeight(Me, VB6Methods.Screen6.Height + 160)
            Call subGravaMenusEspecificos()

            glbnmSistema = "GPcetil - Gestão de Pessoal"
            ' When the executable is named GP in any letter case, the form's designed caption is
            ' stored in glbCaption. Otherwise the caption is taken from glbCaption and glbDtRef is
            ' read by LeDataReferencia. In the GP branch glbDtRef is not set here, so the DataRef
            ' panel shows whatever value it already holds.
            If UCase(VB6Methods.App6.EXEName) = "GP" Then
                glbCaption = Me.Caption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
            Else
                Me.Caption = glbCaption
                glbNomeEmpresa = LeNomeEmpresa("Empresa")
                glbDtRef = LeDataReferencia()
            End If

            ' CriaTabela must come first, because the next two steps read and alter
            ' ManardVerbasProvDesc, which CriaTabela creates when it is missing.
            ' AtualizaVerbaBasePDMAnard in turn adds the columns that AcertaValoresVerbasProvDesc
            ' filters on.
            Call CriaTabela()


            'Novos Acertos para Geração TXT d RN
            Call AtualizaVerbaBasePDMAnard()


            ' 28/08/2014
            Call AcertaValoresVerbasProvDesc()

            'Consulta Mostra ativos e inativos
            glbHabiltaConsultaDemAtivos = 0
            ' Starts with glbHabiltaConsultaDemAtivos at 0, so Admitidos is visible and Demitidos
            ' hidden, the same state stbMDI_PanelClick restores on every second click. DataRef
            ' shows glbDtRef as a two-digit month and a four-digit year separated by a slash.
            stbMDI.Panels.Item("Admitidos").Visible = True
            stbMDI.Panels.Item("Demitidos").Visible = False
            stbMDI.Panels.Item("DataRef").Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets each close run even if an earlier one fails. glbUsuarioXXX is
    ''' closed only on platform 1, the two database objects are closed only when they are set, and
    ''' the glbHierarquiaMenus reference is dropped last.
    ''' </summary>
    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        On Error Resume Next

        If glbPlataforma = 1 Then
            glbUsuarioXXX.Close()
        End If

        If glbDataBaseEmpresa Is Nothing = False Then
            glbDataBaseEmpresa.Close()
        End If

        If glbDatabase Is Nothing = False Then
            glbDatabase.Close()
        End If

        glbHierarquiaMenus = Nothing

    End Sub

    ''' <summary>
    ''' Opens frmMANADGeracao after the shared authorization, permission and log steps.
    ''' </summary>
    Private Sub menuEsp4_NAD_Click() Handles menuEsp4_NAD.Click

        If supVerificaAutorizacao(menuEsp4_NAD, "") = False Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(menuEsp4_NAD)

        Call supLog(menuEsp4_NAD, "")
        frmMANADGeracao.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' The three handlers that open frmMANADParametros differ only in the value placed in
    ''' glbItemSelect before Show: "1" for menuMTipofolha_NAD, "2" for menuMVinculoEmp_NAD and "3"
    ''' here.
    ''' </summary>
    Private Sub menuMAtoNomeacao_NAD_Click() Handles menuMAtoNomeacao_NAD.Click

        If supVerificaAutorizacao(menuMAtoNomeacao_NAD, "") = False Then
            Exit Sub
        End If

        Call supLePermissoesFuncao(menuMAtoNomeacao_NAD)

        Call supLog(menuMAtoNomeacao_NAD, "")
        glbItemSelect = "3"
        frmMANADParametros.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Sets glbItemSelect to "1" before showing the shared parameters form.
    ''' </summary>
    Private Sub menuMTipofolha_NAD_Click() Handles menuMTipofolha_NAD.Click

        If supVerificaAutorizacao(menuMTipofolha_NAD, "") = False Then
            Exit Sub
        End If
        Call supLePermissoesFuncao(menuMTipofolha_NAD)
        Call supLog(menuMTipofolha_NAD, "")
        glbItemSelect = "1"
        frmMANADParametros.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Sets glbItemSelect to "2" before showing the shared parameters form.
    ''' </summary>
    Private Sub menuMVinculoEmp_NAD_Click() Handles menuMVinculoEmp_NAD.Click

        If supVerificaAutorizacao(menuMVinculoEmp_NAD, "") = False Then
            Exit Sub
        End If
        Call supLePermissoesFuncao(menuMVinculoEmp_NAD)
        Call supLog(menuMVinculoEmp_NAD, "")
        glbItemSelect = "2"
        frmMANADParametros.Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Opens frmMANADVerbasBase after the shared authorization, permission and log steps.
    ''' </summary>
    Private Sub MenuV_NAD_Click() Handles MenuV_NAD.Click

        If supVerificaAutorizacao(MenuV_NAD, "") = False Then
            Exit Sub
        End If
        Call supLePermissoesFuncao(MenuV_NAD)
        Call supLog(MenuV_NAD, "")
        frmMANADVerbasBase.Show(0, Nothing)
    End Sub

    ''' <summary>
    ''' Exiting from the menu unloads the form directly, with no authorization check and no error
    ''' handler, unlike cmdSaida_Click.
    ''' </summary>
    Private Sub mnusaida_NAD_Click() Handles mnusaida_NAD.Click

        VB6Methods.Unload6(Me)

    End Sub

    ''' <summary>
    ''' Loads permissions for the help item without calling supVerificaAutorizacao. It then opens
    ''' the application's help file through WinHelp with command 3 and data 0, and stores the
    ''' WinHelp return value in glbErro.
    ''' </summary>
    Private Sub mnusobreajuda_NAD_Click() Handles mnusobreajuda_NAD.Click

        Call supLePermissoesFuncao(mnusobreajuda_NAD)
        glbErro = WinHelp(Me.hWnd, VB6Methods.App6.HelpFile, 3, 0)

    End Sub

    ''' <summary>
    ''' Requires authorization and writes a log entry, but does not call supLePermissoesFuncao
    ''' before showing the report preview through clsImpressao. Errors are shown in a critical
    ''' message box.
    ''' </summary>
    Private Sub mnuSupVisualiza_NAD_Click() Handles mnuSupVisualiza_NAD.Click

        Dim objImpres As New clsImpressao

        Try

            If supVerificaAutorizacao(mnuSupVisualiza_NAD, "") = False Then
                Exit Sub
            End If

            Call supLog(mnuSupVisualiza_NAD, "")

            Call objImpres.ApresentaVisualizacaoRelatorio()

            objImpres = Nothing

        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub timDataHora_Timer()

        Try

            ' DateDiff in days from Now to glbDtExpiracao is negative only once the expiration
            ' date lies before today. For example, an expiration two days back gives -2, so the
            ' message appears and the program ends. An expiration equal to today gives 0, and
            ' nothing happens.
            If VB6VariantMethods.DateDiff6("d", Now, glbDtExpiracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then

                supSMsgBox("Data sistema expirada, favor requisitar outra senha", vbExclamation)
                ' End follows ApplicationExit6, so nothing after the message runs even if the exit
                ' call returns.
                VB6Methods.ApplicationExit6()
                End
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        Try

            Select Case parPanelName
                ' Clicking either panel toggles glbHabiltaConsultaDemAtivos and leaves exactly one
                ' of the two panels visible. Starting from the 0 set in MDIForm_Load, the first
                ' click hides Admitidos and shows Demitidos, and the next click restores the
                ' original state.
                Case "Admitidos", "Demitidos"

                    glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels.Item("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                    stbMDI.Panels.Item("Demitidos").Visible = glbHabiltaConsultaDemAtivos
            End Select

        Catch
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class

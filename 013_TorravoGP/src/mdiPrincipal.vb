' Acts as the main MDI window: on load it sizes itself to the screen, sets caption, company name
' and status-bar panels, and then creates or upgrades several tables in the company database. Most
' menu handlers follow one sequence: an authorization gate through supVerificaAutorizacao, a
' permission read and a log entry for the same menu item, then a modeless form or library window
' opens. Table setup branches on glbPlataforma to build different DDL for each platform, and sends
' every statement through supCreateRecordset against the shared glbDataBaseEmpresa and ODBC
' connection. Closing runs through QueryUnload, then Unload, which closes the global connections
' and releases the menu hierarchy.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Variable
Imports VBLibrary.VB6Constant
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Control
Imports VBLibrary.VB6Collection
Imports VBLibrary.VB6FileMethods

''' <summary>
''' Main window class; it only reads glbPlataforma and the global connections, so they must already
''' be set and open before this form loads and CriaTabelas runs.
''' </summary>
Friend Class mdiPrincipal
    Inherits SUControls.SUMdiForm

    Private Sub MenuTV_Click ()

    End Sub

    Private Sub MenuPar_Click ()

    End Sub

    Private Sub MenuT_Click ()

    End Sub


    Private Sub MenuST_Click ()

    End Sub

    Private Sub MenuTipoCargo_Click ()

    End Sub

    Private Sub MenuVE_Click ()

    End Sub

    Private Sub MenuVI_Click ()

    End Sub

    Private Sub menuGG_Click ()

    End Sub

    ''' <summary>
    ''' Hands the close decision to supMDIFormQueryUnload; under VB form rules a nonzero Cancel
    ''' keeps the window open, so that return value decides whether Unload follows. If the call
    ''' raises an error, Cancel keeps its incoming value and the error goes to supTrataErro.
    ''' </summary>
    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        On Error GoTo err_Form_Unload

        Cancel = supMDIFormQueryUnload()


        Exit Sub

err_Form_Unload:

        supTrataErro(Err())

    End Sub

    ''' <summary>
    ''' Keeps the gate-permission-log-show order; supVerificaAutorizacao returning False ends the
    ''' click before any permissions are read or a log entry is written.
    ''' </summary>
    Private Sub MenuPar2TipoFal_PBS_Click () Handles MenuPar2TipoFal_PBS.Click

        If supVerificaAutorizacao(MenuPar2TipoFal_PBS) = False Then Exit Sub

        supLePermissoesFuncao(MenuPar2TipoFal_PBS)

        supLog(MenuPar2TipoFal_PBS)

        ' The shared glbItemSelect is written before Show so the value is in place when the form
        ' loads; no other handler in this class sets it.
        glbItemSelect = "1"

        ' Show(0) opens the form modeless, so the click returns at once and the MDI menus stay
        ' usable while it is open.
        frmPhobosDeParaFaltas.Show(0)

    End Sub

    Private Sub MenuParFaltas_PBS_Click () Handles MenuParFaltas_PBS.Click

        If supVerificaAutorizacao(MenuParFaltas_PBS) = False Then Exit Sub

        supLePermissoesFuncao(MenuParFaltas_PBS)

        supLog(MenuParFaltas_PBS)

        frmPhobosFaltas.Show(0)

    End Sub

    Private Sub MenuParGeracao_PBS_Click () Handles MenuParGeracao_PBS.Click


        If supVerificaAutorizacao(MenuParGeracao_PBS) = False Then Exit Sub

        supLePermissoesFuncao(MenuParGeracao_PBS)

        supLog(MenuParGeracao_PBS)

        frmPhobosParam.Show(0)

    End Sub

    Private Sub MenuParTipoFal_PBS_Click () Handles MenuParTipoFal_PBS.Click

        If supVerificaAutorizacao(MenuParTipoFal_PBS) = False Then Exit Sub

        supLePermissoesFuncao(MenuParTipoFal_PBS)

        supLog(MenuParTipoFal_PBS)

        frmPhobosTipoFaltas.Show(0)

    End Sub

    ''' <summary>
    ''' The events object is created before the error handler is armed. Any error raised later
    ''' during the gate, permission read, log or window display is translated by
    ''' supRetornaErroTraduzido and shown with a stop icon rather than propagated.
    ''' </summary>
    Private Sub mnuEventos_PBS_Click () Handles mnuEventos_PBS.Click

        Dim objEventos As New SULibrary.clsEventos

        On Error GoTo Err_mnuEventos_Click

        If supVerificaAutorizacao(mnuEventos_PBS) = False Then Exit Sub

        supLePermissoesFuncao(mnuEventos_PBS)

        supLog(mnuEventos_PBS)

        If objEventos.MostraJanela() = False Then Exit Sub

        objEventos = Nothing

        Exit Sub

Err_mnuEventos_Click:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), MB_ICONSTOP)

    End Sub

    ''' <summary>
    ''' Opens the help file named in App6.HelpFile through WinHelp for this window; unlike the
    ''' neighbouring menu handlers it reads permissions but calls neither supVerificaAutorizacao nor
    ''' supLog.
    ''' </summary>
    Private Sub mnusobreajuda_PBS_Click () Handles mnusobreajuda_PBS.Click

        supLePermissoesFuncao(mnusobreajuda_PBS)

        Dim I As Integer

        I = WinHelp(Me.hWnd, App6.HelpFile, 3, 0)

        ' The WinHelp return value overwrites the shared glbErro, so code that reads glbErro
        ' afterwards sees this result.
        glbErro = I 

    End Sub

    ''' <summary>
    ''' Shows the library's About window after the authorization gate, permission read and log
    ''' entry.
    ''' </summary>
    Private Sub mnusobresobre_PBS_Click () Handles mnusobresobre_PBS.Click

        Dim objSobre As SULibrary.clsSobre

        If supVerificaAutorizacao(mnusobresobre_PBS) = False Then Exit Sub

        supLePermissoesFuncao(mnusobresobre_PBS)

        If supVerificaAutorizacao(mnusobresobre_PBS) = False Then Exit Sub

        supLePermissoesFuncao(mnusobresobre_PBS)

        objSobre = New SULibrary.clsSobre

        ' The handler is armed only from here on, so Err_mnusobresobre_Click covers only the log
        ' call and the window display.
        On Error GoTo Err_mnusobresobre_Click

        supLog(mnusobresobre_PBS)

        objSobre.MostraJanelaSobre()

        objSobre = Nothing

        Exit Sub

Err_mnusobresobre_Click:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), MB_ICONSTOP)

    End Sub

    ''' <summary>
    ''' Receives named events from the button bar. Only "Saida" is acted on, and it routes to the
    ''' same exit path as cmdSaida_Click; any other name falls through the Select and has no effect.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo Err_sbbButtonBar_OutrosEventos

        Select Case parEvento

            Case "Saida"
                cmdSaida_Click()

        End Select

        Exit Sub

Err_sbbButtonBar_OutrosEventos:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), MB_ICONSTOP)

    End Sub

    ''' <summary>
    ''' Unloads this MDI form; errors raised while unloading are caught here and passed to
    ''' supTrataErro, so they never reach the button-bar handler that called it.
    ''' </summary>
    Private Sub cmdSaida_Click ()

        On Error GoTo err_cmdSaida_Click

        'Pressionou o botão sair

        'Descarrega o form

        Unload6(Me)

        Exit Sub

err_cmdSaida_Click:

        supTrataErro(Err())

    End Sub

    ''' <summary>
    ''' Brings the company database schema up to date on every start. AuditaBaseDados is called with
    ''' a blank column argument to test whether a table exists, and with a column name to test
    ''' whether that column exists. A missing table is created and then keyed; for an existing
    ''' parameters table, each missing newer column is added and backfilled. Work is done only where
    ''' something is missing, so repeated starts change nothing once the schema is complete.
    ''' </summary>
    Private Sub CriaTabelas ()


        Dim iRetorno as Integer

        ' Errors from any DDL or DML are not raised out of this routine; each step runs even when
        ' the one before it raised an error.
        On Error Resume Next

        'Cria Tabela de Parametros
        iRetorno = AuditaBaseDados("GP", "PHOBOSPARAMETROS", " ", " ", 0)
        ' Taken when the audit reports the table missing. Platform 2 gets NOT NULL SMALLINT
        ' columns; every other platform gets INTEGER and TEXT types with no NOT NULL.
        If Not iRetorno Then

            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE PHOBOSPARAMETROS ("
                glbSQL = glbSQL & "cdNivelLotacao SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inStatus SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inSistemaOnLine VARCHAR(1), "
                glbSQL = glbSQL & "inCracha SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inHorEntrada SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inHorAlmoco SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inHorRetorno SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inHorSaida SMALLINT NOT NULL, "
                glbSQL = glbSQL & "cdIndicadorFuncional SMALLINT NOT NULL, "
                glbSQL = glbSQL & "cdTipoHorario SMALLINT NOT NULL, "
                glbSQL = glbSQL & "cdIndicadorFuncionario SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inCrachaDV SMALLINT NOT NULL, "
                glbSQL = glbSQL & "inGeraEscala SMALLINT NOT NULL "
                glbSQL = glbSQL & ")"

            Else

                glbSQL = "CREATE TABLE PHOBOSPARAMETROS ("
                glbSQL = glbSQL & "cdNivelLotacao INTEGER,"
                glbSQL = glbSQL & "inStatus INTEGER,"
                glbSQL = glbSQL & "inSistemaOnLine TEXT(1),"
                glbSQL = glbSQL & "inCracha INTEGER,"
                glbSQL = glbSQL & "inHorEntrada INTEGER,"
                glbSQL = glbSQL & "inHorAlmoco INTEGER,"
                glbSQL = glbSQL & "inHorRetorno INTEGER,"
                glbSQL = glbSQL & "inHorSaida INTEGER, "
                glbSQL = glbSQL & "cdIndicadorFuncional INTEGER, "
                glbSQL = glbSQL & "cdTipoHorario INTEGER, "
                glbSQL = glbSQL & "cdIndicadorFuncionario INTEGER, "
                glbSQL = glbSQL & "inCrachaDV INTEGER, "
                glbSQL = glbSQL & "inGeraEscala INTEGER"
                glbSQL = glbSQL & ")"

            End If

            ' On success, platform 1 refreshes the DAO TableDefs collection so the new table is
            ' known to the database object before the key statement runs.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'Para todas as plataformas a chave primaria é criada de maneira difernte

            If glbPlataforma = 1 Then

                ' Platform 1 builds the key as an index marked WITH PRIMARY, platform 2 adds a
                ' named clustered constraint with WITH NOCHECK, and all other platforms use a
                ' plain ALTER TABLE ADD PRIMARY KEY; the CREATE text above declares no key.
                glbSQL = "CREATE INDEX PrimaryKey ON PHOBOSPARAMETROS"
                glbSQL = glbSQL & "(cdNivelLotacao) WITH PRIMARY"

            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE PHOBOSPARAMETROS WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PHOBOSPARAMETROS PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdNivelLotacao)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else

                glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD PRIMARY KEY (cdNivelLotacao)"

            End If

            If Not supCreateRecordset(glbSQL, 128 Or 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Seeds one row whose key cdNivelLotacao is 3, with inSistemaOnLine 'S', the four
            ' inHor columns and inGeraEscala at 1, and the rest at 0. This runs only in the branch
            ' where the table did not exist, so on later starts no existing row is overwritten and
            ' no duplicate key is attempted.
            glbSQL = " INSERT INTO PHOBOSPARAMETROS "
            glbSQL = glbSQL & "(cdNivelLotacao,inStatus,inSistemaOnLine, "
            glbSQL = glbSQL & "inCracha, inHorEntrada, inHorAlmoco, "
            glbSQL = glbSQL & "inHorRetorno, inHorSaida, cdIndicadorFuncional, "
            glbSQL = glbSQL & "cdTipoHorario,cdIndicadorFuncionario,inCrachaDV,inGeraEscala)"
            glbSQL = glbSQL & " values (3, 0, 'S', 0, 1, 1, 1, 1, 0, 0, 0, 0, 1)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            End If

        Else
            ' Existing table: each newer column is checked on its own, so a database missing only
            ' some of them gets just those. Platform 1 adds a nullable column; other platforms add
            ' it as NOT NULL DEFAULT 0, so rows already present receive 0 at once.
            If Not AuditaBaseDados("GP", "PHOBOSPARAMETROS", "cdIndicadorFuncional", " ", 0) Then

                If glbPlataforma = 1 Then
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD COLUMN cdIndicadorFuncional SMALLINT"
                Else
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD cdIndicadorFuncional SMALLINT NOT NULL DEFAULT 0"
                End If

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

                ' Platform 1 refreshes TableDefs so the added column is known before the backfill
                ' update runs.
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()

                'Seta o indicador do usuário já cadastrado no sistena como RJU
                glbSQL = "update PHOBOSPARAMETROS set cdIndicadorFuncional = 0"
                ' The backfill matters mainly on platform 1, where the column was added with no
                ' default and existing rows would otherwise hold Null; on other platforms it
                ' rewrites the default 0.
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

            End If

            ' Follows the same add, refresh and backfill pattern as cdIndicadorFuncional.
            If Not AuditaBaseDados("GP", "PHOBOSPARAMETROS", "cdTipoHorario", " ", 0) Then

                If glbPlataforma = 1 Then
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD COLUMN cdTipoHorario SMALLINT"
                Else
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD cdTipoHorario SMALLINT NOT NULL DEFAULT 0"
                End If

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()

                glbSQL = "update PHOBOSPARAMETROS set cdTipoHorario = 0"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

            End If

            If Not AuditaBaseDados("GP", "PHOBOSPARAMETROS", "cdIndicadorFuncionario", " ", 0) Then

                If glbPlataforma = 1 Then
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD COLUMN cdIndicadorFuncionario SMALLINT"
                Else
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD cdIndicadorFuncionario SMALLINT NOT NULL DEFAULT 0"
                End If

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()

                glbSQL = "update PHOBOSPARAMETROS set cdIndicadorFuncionario = 0"
                ' This backfill passes 0 as the second argument where the earlier ones passed 128;
                ' the step otherwise mirrors the ones above.
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

            End If

            If Not AuditaBaseDados("GP", "PHOBOSPARAMETROS", "inCrachaDV", " ", 0) Then

                If glbPlataforma = 1 Then
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD COLUMN inCrachaDV SMALLINT"
                Else
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD inCrachaDV SMALLINT NOT NULL DEFAULT 0"
                End If

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()

                glbSQL = "update PHOBOSPARAMETROS set inCrachaDV = 0"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

            End If

            If Not AuditaBaseDados("GP", "PHOBOSPARAMETROS", "inGeraEscala", " ", 0) Then

                If glbPlataforma = 1 Then
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD COLUMN inGeraEscala SMALLINT"
                Else
                    glbSQL = "ALTER TABLE PHOBOSPARAMETROS ADD inGeraEscala SMALLINT NOT NULL DEFAULT 0"
                End If

                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()

                ' This column alone is backfilled to 1, which overwrites the DEFAULT 0 on the
                ' other platforms. An upgraded database thus ends with inGeraEscala 1 on every
                ' row, matching the 1 in the seed row of a fresh install.
                glbSQL = "update PHOBOSPARAMETROS set inGeraEscala = 1"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma)

            End If

        End If

        'Cria Tabela de Faltas
        iRetorno = AuditaBaseDados("GP", "PHOBOSFALTAS", " ", " ", 0)
        ' This table holds a cdFalta key and a 30-character dsFalta. It is created and keyed in
        ' the same two steps as the parameters table and gets no seed row.
        If Not iRetorno Then
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE PHOBOSFALTAS ("
                glbSQL = glbSQL & "cdFalta SMALLINT NOT NULL, "
                glbSQL = glbSQL & "dsFalta VARCHAR(30), "
                glbSQL = glbSQL & ")"

            Else

                glbSQL = "CREATE TABLE PHOBOSFALTAS ("
                glbSQL = glbSQL & "cdFalta INTEGER,"
                glbSQL = glbSQL & "dsFalta TEXT(30)"
                glbSQL = glbSQL & ")"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'Para todas as plataformas a chave primaria é criada de maneira difernte

            If glbPlataforma = 1 Then

                glbSQL = "CREATE INDEX PrimaryKey ON PHOBOSFALTAS"
                glbSQL = glbSQL & "(cdFalta) WITH PRIMARY"

            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE PHOBOSFALTAS WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PHOBOSFALTAS PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdFalta)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else

                glbSQL = "ALTER TABLE PHOBOSFALTAS ADD PRIMARY KEY (cdFalta)"

            End If

            If Not supCreateRecordset(glbSQL, 128 Or 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Cria Tabela de Tipo de Faltas
        iRetorno = AuditaBaseDados("GP", "PHOBOSTIPOFALTAS", " ", " ", 0)
        ' Same columns and key as the previous table under a separate name; it is also created
        ' empty.
        If Not iRetorno Then
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE PHOBOSTIPOFALTAS ("
                glbSQL = glbSQL & "cdFalta SMALLINT NOT NULL, "
                glbSQL = glbSQL & "dsFalta VARCHAR(30), "
                glbSQL = glbSQL & ")"

            Else

                glbSQL = "CREATE TABLE PHOBOSTIPOFALTAS ("
                glbSQL = glbSQL & "cdFalta INTEGER,"
                glbSQL = glbSQL & "dsFalta TEXT(30)"
                glbSQL = glbSQL & ")"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'Para todas as plataformas a chave primaria é criada de maneira difernte

            If glbPlataforma = 1 Then

                glbSQL = "CREATE INDEX PrimaryKey ON PHOBOSTIPOFALTAS"
                glbSQL = glbSQL & "(cdFalta) WITH PRIMARY"

            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE PHOBOSTIPOFALTAS WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PHOBOSTIPOFALTAS PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdFalta)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else

                glbSQL = "ALTER TABLE PHOBOSTIPOFALTAS ADD PRIMARY KEY (cdFalta)"

            End If

            If Not supCreateRecordset(glbSQL, 128 Or 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Cria Tabela de Tipo de Faltas
        iRetorno = AuditaBaseDados("GP", "PHOBOS2TIPOFALTAS", " ", " ", 0)
        ' Pairs cdFalta with cdFaltaPhobos and is keyed on cdFalta alone, so each cdFalta can
        ' appear in at most one row and maps to one cdFaltaPhobos.
        If Not iRetorno Then
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE PHOBOS2TIPOFALTAS ("
                glbSQL = glbSQL & "cdFalta SMALLINT NOT NULL, "
                glbSQL = glbSQL & "cdFaltaPhobos SMALLINT NOT NULL, "
                glbSQL = glbSQL & ")"

            Else

                glbSQL = "CREATE TABLE PHOBOS2TIPOFALTAS ("
                glbSQL = glbSQL & "cdFalta INTEGER,"
                glbSQL = glbSQL & "cdFaltaPhobos INTEGER"
                glbSQL = glbSQL & ")"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'Para todas as plataformas a chave primaria é criada de maneira difernte

            If glbPlataforma = 1 Then

                glbSQL = "CREATE INDEX PrimaryKey ON PHOBOS2TIPOFALTAS"
                glbSQL = glbSQL & "(cdFalta) WITH PRIMARY"

            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE PHOBOS2TIPOFALTAS WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PHOBOS2TIPOFALTAS PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdFalta)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else

                glbSQL = "ALTER TABLE PHOBOS2TIPOFALTAS ADD PRIMARY KEY (cdFalta)"

            End If

            If Not supCreateRecordset(glbSQL, 128 Or 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Cria Tabela de Histórico
        iRetorno = AuditaBaseDados("GP", "PHOBOSHISTORICOGERACAO", " ", " ", 0)
        ' History table keyed on the combination SqGeracao, cdRegistro, SqMovimento and cdChave. A
        ' row is unique only on all four, so the same cdChave may repeat under different SqGeracao
        ' or SqMovimento values.
        If Not iRetorno Then
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE PHOBOSHISTORICOGERACAO ("
                glbSQL = glbSQL & "SqGeracao SMALLINT NOT NULL, "
                glbSQL = glbSQL & "cdRegistro SMALLINT NOT NULL, "
                glbSQL = glbSQL & "SqMovimento SMALLINT NOT NULL, "
                glbSQL = glbSQL & "cdChave VARCHAR(50) NOT NULL, "
                glbSQL = glbSQL & "DsConteudo MEMO NOT NULL, "
                glbSQL = glbSQL & "DtCompetencia DATETIME NOT NULL, "
                glbSQL = glbSQL & "dtGravacao DATETIME NOT NULL, "
                glbSQL = glbSQL & ")"

            Else

                glbSQL = "CREATE TABLE PHOBOSHISTORICOGERACAO ("
                glbSQL = glbSQL & "SqGeracao INTEGER,"
                glbSQL = glbSQL & "cdRegistro INTEGER,"
                glbSQL = glbSQL & "SqMovimento INTEGER,"
                glbSQL = glbSQL & "cdChave TEXT(50),"
                glbSQL = glbSQL & "DsConteudo MEMO,"
                glbSQL = glbSQL & "DtCompetencia DATETIME,"
                glbSQL = glbSQL & "dtGravacao DATETIME"
                glbSQL = glbSQL & ")"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'Para todas as plataformas a chave primaria é criada de maneira difernte

            If glbPlataforma = 1 Then

                glbSQL = "CREATE INDEX PrimaryKey ON PHOBOSHISTORICOGERACAO"
                glbSQL = glbSQL & "(SqGeracao, cdRegistro, SqMovimento, cdChave) WITH PRIMARY"

            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE PHOBOSHISTORICOGERACAO WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PHOBOSHISTORICOGERACAO PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(SqGeracao, cdRegistro, SqMovimento, cdChave)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else

                glbSQL = "ALTER TABLE PHOBOSHISTORICOGERACAO ADD PRIMARY KEY (SqGeracao, cdRegistro, SqMovimento, cdChave)"

            End If

            If Not supCreateRecordset(glbSQL, 128 Or 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            Else
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        'Chamado 17857 - Incluido em 13/04/2011
        'Chamado 17857 - Incluido em 13/04/2011 - Início

        iRetorno = AuditaBaseDados("GP", "PhobosParametros", "InMatricula", " ", 0)

        ' This check sits outside the create and upgrade branches above, so it also runs right
        ' after the parameters table was created and gives a fresh table the InMatricula column as
        ' well.
        If Not iRetorno Then

            glbSQL = "ALTER TABLE PhobosParametros ADD COLUMN InMatricula  SMALLINT"

            ' This is the only failure in the routine that is acted on: the statement and the
            ' error number and message are written through FilePrintLine6, glbRelatorioCancelado
            ' is set to True, and the routine stops before the backfill.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True

                Exit Sub

            End If

            If glbPlataforma = 1 Then

                glbDatabase.TableDefs.Refresh()

            End If

            ' The Null filter limits the update to rows left empty by the new column; with the
            ' column just added, that is every existing row, which ends up holding 0.
            glbSQL = "UPDATE PhobosParametros set InMatricula  = 0"
            glbSQL = glbSQL & " where InMatricula  is null"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpDaoUseNoChg, glbPlataforma) Then

            End If

            If glbPlataforma = 1 Then

                glbDatabase.TableDefs.Refresh()

            End If

        End If

        'Chamado 17857 - Incluido em 13/04/2011 - Fim

    End Sub

    ''' <summary>
    ''' Turns the hourglass on, fills the screen, writes menus, sets caption and company name, sets
    ''' up status panels, restores the cursor and creates or upgrades tables last. An error before
    ''' CriaTabelas goes to supTrataErro and skips the remaining steps, table setup included; errors
    ''' inside CriaTabelas never arrive here.
    ''' </summary>
    Private Sub MDIForm_Load()

        On Error GoTo Err_MDIForm_Load

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        'Estas instruções vão servir para que o programador adapte facilmente o
        'formulário principal a qualquer resolução de video

        Me.Top = 0.0#

        Me.Left = 0.0#

        Me.Width = Screen6.Width

        supFormHeight(Me, Screen6.Height + 160)

        Call subGravaMenusEspecificos()

        glbnmSistema = "GPcetil - Gestão de Pessoal"

        ' UCase makes the executable-name test case-insensitive. On a match, the form's own
        ' caption becomes the shared glbCaption. Otherwise the form takes the caption already in
        ' glbCaption and also loads glbDtRef through LeDataReferencia, which the matching branch
        ' leaves unchanged.
        If UCase(App6.EXEName) = "GP" Then

            glbCaption = Me.Caption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
        Else
            Me.Caption = glbCaption
            glbNomeEmpresa = LeNomeEmpresa("Empresa")
            glbDtRef = LeDataReferencia()
        End If

        ' Starts the panel toggle at 0 with only the Admitidos panel visible; stbMDI_PanelClick
        ' flips both panels from this state.
        glbHabiltaConsultaDemAtivos = 0
        stbMDI.Panels("Admitidos").Visible = True
        stbMDI.Panels("Demitidos").Visible = False

        ' Shows glbDtRef as month and year; in the matching executable-name branch this is
        ' whatever glbDtRef held before load.
        stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy")

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Table setup runs after the cursor is restored, so the normal pointer is showing while
        ' the DDL executes.
        CriaTabelas()


        Exit Sub

Err_MDIForm_Load:

        supTrataErro(Err())

    End Sub

    ''' <summary>
    ''' Resume Next lets each Close run even if an earlier one fails or its object was never opened,
    ''' so one failing connection does not stop the others from closing. glbUsuarioXXX is closed
    ''' only on platform 1; the company and main connections are closed on every platform, and the
    ''' menu hierarchy reference is dropped last.
    ''' </summary>
    Private Sub MDIForm_Unload(ByRef Cancel As Short)

        On Error Resume Next

        'Fecha todas as bases de dados que ivel ter ficado abertas
        'Usuário
        If glbPlataforma = 1 Then

            glbUsuarioXXX.Close()

        End If
        'Empresa
        glbDataBaseEmpresa.Close()
        'Matriz
        glbDatabase.Close()

        'Libera a hierarquia carregada 
        glbHierarquiaMenus = Nothing

    End Sub

    ''' <summary>
    ''' Opens frmPhobosGera modeless after the usual gate, permission read and log entry.
    ''' </summary>
    Private Sub menuGG_PBS_Click () Handles menuGG_PBS.Click

        If supVerificaAutorizacao(menuGG_PBS) = False Then Exit Sub

        supLePermissoesFuncao(menuGG_PBS)

        supLog(menuGG_PBS)

        frmPhobosGera.Show(0)

    End Sub

    ''' <summary>
    ''' Only the authorization gate and the log run before the report preview; no permission read is
    ''' done for this item. Errors from the preview are translated and shown with a stop icon.
    ''' </summary>
    Private Sub mnuSupVisualiza_PBS_Click() Handles mnuSupVisualiza_PBS.Click

        Dim objImpressao As New SULibrary.clsImpressao

        On Error GoTo Err_mnuSupVisualiza_Click

        If supVerificaAutorizacao(mnuSupVisualiza_PBS) = False Then Exit Sub

        supLog(mnuSupVisualiza_PBS)

        objImpressao.ApresentaVisualizacaoRelatorio()

        objImpressao = Nothing

        Exit Sub

Err_mnuSupVisualiza_Click:

        supSMsgBox(supRetornaErroTraduzido(Err(), True), MB_ICONSTOP)

    End Sub

    ''' <summary>
    ''' Clicking either the Admitidos or the Demitidos panel flips which one is shown. Clicks on any
    ''' other panel, such as DataRef, change nothing.
    ''' </summary>
    Private Sub stbMDI_PanelClick(ByVal parPanelName As String) Handles stbMDI.PanelClick

        On Error GoTo err_stbMDI_PanelClick

        Select Case parPanelName

            Case "Admitidos", "Demitidos"

                ' Starting from the 0 set in MDIForm_Load, Not gives -1 if the global holds an
                ' integer, or True if it is Boolean. Either way the next lines hide Admitidos and
                ' show Demitidos, and a second click restores the starting state.
                glbHabiltaConsultaDemAtivos = Not glbHabiltaConsultaDemAtivos

                stbMDI.Panels("Admitidos").Visible = Not glbHabiltaConsultaDemAtivos
                stbMDI.Panels("Demitidos").Visible = glbHabiltaConsultaDemAtivos

        End Select

        Exit Sub

err_stbMDI_PanelClick:

        supTrataErro(Err())

    End Sub

End Class

' Integrates payroll postings with the accounting side by keeping two tables of pending movements
' in step: MovimentoIntegracaoGPCP in the company database and MovimentoIntegracaoGP in a yearly
' movement database reached over ODBC. funAbreBancoDadosCP reads ParametrosIntegracaoGPCP, builds
' ODBC connect strings from CPodbc.ini, opens glbDataBaseCPODBC and then glbDataBaseMvtoODBC, and
' loads the blocked months. FechaBanco closes both and returns to the directory saved in
' locSalvaCaminho. funIntGestaoPessoal calls the opener, checks codes against accounting tables,
' then in one transaction inserts or accumulates the same keyed row in both tables. The validation
' functions group or cross-match pending rows, and CriaCampo_cdAplicacao adds cdAplicacao and
' rebuilds the unique key index; glbSQL and glbSnapShot are shared scratch state between all of
' these calls.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Module modGPCPLIBINT

    Public glbMesAnoExercicio As String = ""
    Public glbMesAnoExercicioAtual As String = ""
    ''' <summary>
    ''' Set by funIntGestaoPessoal to the lowest cdUnidadeGestora in the movement database,
    ''' formatted to four digits (7 becomes "0007"). It is 0 when UnidadeGestora has no rows. It
    ''' then filters the ContaContabil lookup for revenue movements.
    ''' </summary>
    Public GlbCdUGCriacao As Object
    Public glbDataBaseCP As DAODatabase
    Public glbDatabaseMvto As DAODatabase
    ''' <summary>
    ''' Opened by funAbreBancoDadosCP through supAbreBancoDadosODBC. The first handle uses the DSN
    ''' and DATABASE from CPodbc.ini. The second, glbDataBaseMvtoODBC, reuses that connect string
    ''' with the yearly movement database name put in its place. FechaBanco closes both.
    ''' </summary>
    Public glbDataBaseCPODBC As DAODatabase
    Public glbDataBaseMvtoODBC As DAODatabase
    Public glbDataBasePA As DAODatabase
    Public glbidAPagar As Short
    Public glbidLiquidacao As Short
    ''' <summary>
    ''' Folder taken from dsCaminho in ParametrosIntegracaoGPCP. funAbreBancoDadosCP changes the
    ''' current drive and directory to it and looks for CPodbc.ini there. A null dsCaminho is read
    ''' as a single space.
    ''' </summary>
    Dim LocCaminho As String = ""
    ''' <summary>
    ''' Current directory captured before the ChDir to LocCaminho, so FechaBanco and the error
    ''' handler can return to it with ChDrive and ChDir.
    ''' </summary>
    Dim locSalvaCaminho As String = ""
    Public glbWorkSpaceCPODBC As DAOWorkspace
    Public glbWorkSpaceMvtoODBC As DAOWorkspace
    ''' <summary>
    ''' Indexed by month 1 to 12; element 0 is never written here. funAbreBancoDadosCP resets all
    ''' twelve and then marks a month True when MovimentoBloqueado has idMesBloqueado = 1 for it.
    ''' </summary>
    Public glbMesBloqueado(12) As Short
    Dim snpMovimento As DAORecordset
    Dim snpMovimentoIntegracaoCP As DAORecordset
    Dim snpMovimentoIntegracaoGP As DAORecordset
    Dim snpReceita As DAORecordset
    Dim snpDespesa As DAORecordset
    ''' <summary>
    ''' Used by funAbreBancoDadosCP and by funIntGestaoPessoal to read the parameters row. Each of
    ''' them closes it before going on, so it does not stay open between calls.
    ''' </summary>
    Dim snpParametrosIntegracao As DAORecordset
    Dim snpMovimentoIntegracao As DAORecordset
    ''' <summary>
    ''' When True, the next funIntGestaoPessoal call first deletes the pending rows (idAtualizacao =
    ''' 0) for its date and UG in both integration tables. That call then sets the flag to False, so
    ''' later calls in the same run add to those rows instead of clearing them again.
    ''' </summary>
    Public glbPrimeiroMovimentoGPCP As Short
    Private glbAbriuBanco As Short

    ''' <summary>
    ''' Returns True when cdAplicacao already exists, or after it has been added and the key index
    ''' rebuilt. The schema change runs inside supBeginTrans after locking CTRLMULTIUSUARIO, so it
    ''' is applied as one unit. Any failure goes to TrataErro and leaves the result False.
    ''' </summary>
    Public Function CriaCampo_cdAplicacao() As Short

        On Error GoTo TrataErro

        CriaCampo_cdAplicacao = False

        Call supBeginTrans()

        ' If the lock cannot be taken, control jumps to the error handler with the transaction
        ' open, and the function returns False.
        If Not supBloqueiaTabela(glbDataBaseCPODBC, "CTRLMULTIUSUARIO", glbPlataforma) Then
            GoTo TrataErro
        End If

        glbSQL = "SELECT top 1 cdAplicacao "
        glbSQL = glbSQL & " FROM MovimentoIntegracaoGPCP"

        ' The probe only succeeds when the column exists. On success it jumps to 021, which closes
        ' the probe snapshot and commits without changes. On failure it falls through to 002,
        ' which adds the column.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then GoTo 002
        GoTo 021

002:    glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdAplicacao INTEGER"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

        ' Existing rows get cdAplicacao = 0. This lets them match callers that pass 0, because
        ' funIntGestaoPessoal compares cdAplicacao in every lookup, update and delete.
        glbSQL = "UPDATE MovimentoIntegracaoGPCP SET cdAplicacao = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

        ' Clears any error left by a statement skipped through Resume Next in the handler, so
        ' later steps start with a clean Err.
        Err.Number = 0
        ' Gathers the objects tied to dtMovimento into glbSnapShot. The loop below drops them one
        ' by one, so the new unique index can be created without clashing with an older one.
        If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoIntegracaoGPCP", "dtMovimento", 1) Then
            GoTo TrataErro
        End If
        Err.Number = 0
        Do While Not glbSnapShot.EOF
            ' Each row drives one DROP statement. Type "CONSTRAINT" with name "pk1" gives ALTER
            ' TABLE MovimentoIntegracaoGPCP DROP CONSTRAINT pk1. Type "INDEX" with name "ch1"
            ' gives DROP INDEX MovimentoIntegracaoGPCP.ch1. Errors 3265 and 3011 are skipped by
            ' the handler, so an object that is already gone does not stop the loop.
            If glbSnapShot!Type.Value = "CONSTRAINT" Then
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP DROP CONSTRAINT " & glbSnapShot!Name.Value
            Else
                glbSQL = "DROP " & glbSnapShot!Type.Value & " MovimentoIntegracaoGPCP." & glbSnapShot!Name.Value
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        ' The 15 indexed columns are the same ones funIntGestaoPessoal uses to find an existing
        ' pending row, cdAplicacao included. The database therefore rejects a second row with the
        ' same key instead of letting two rows split one total.
        glbSQL = "CREATE UNIQUE INDEX chMovimentoIntegracaoGPCP ON MovimentoIntegracaoGPCP (idAtualizacao, dtMovimento, idMovimento, cdContaContabil, cdDespesa, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, idTipoLancamento, cdFonteRecurso, nrEmpenho, cdCentroCusto, cdUnidadeGestora, cdFornecedorRetencao, cdAplicacao)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro
        GoTo 020

021:    glbSnapShot.Close()

020:    Call supCommitTrans()

        CriaCampo_cdAplicacao = True

        Exit Function
TrataErro:
        '********* TRATAMENTO DE ERRO DO BANCO *******************
        If Err.Number = 3265 Or Err.Number = 3011 Then
            'Campo não existe, ou,
            'Índice não existe, ou,
            'Constraint não existe
            Resume Next
        End If

        ' supVerificaErro picks the recovery. 1 re-runs the failing statement. 2 releases the
        ' recording lock and rolls back the transaction opened above. Any other result ends the
        ' function, and CriaCampo_cdAplicacao stays False.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supSubLiberaGravacao()
                Call supRollback()
            Case Else
        End Select
        '********* FIM TRATAMENTO DE ERRO DO BANCO ***************

    End Function

    ''' <summary>
    ''' Returns True in two cases: idIntegracao is 1, where nothing is opened, or after both ODBC
    ''' databases are open and the blocked months are loaded. It returns False for a parSistema
    ''' other than GPCETIL (case ignored), a missing parameters row, an idIntegracao other than 1, 2
    ''' or 3, or any failed step. parAnoMovimento picks the yearly movement database.
    ''' </summary>
    Public Function funAbreBancoDadosCP(ByVal parSistema As String, ByVal parAnoMovimento As Short) As Short
        'parSistema - Qual e o sistema de Gestao de Pessoal que esta integrando
        Dim LocDatabase As String
        Dim locConnectString As String
        Dim locidIntegracao As Short
        Dim LocChar As Short
        Dim snpConsulta As DAORecordset

        On Error GoTo TrataErro

        LocDatabase = ""
        locConnectString = ""
        glbAbriuBanco = False

        funAbreBancoDadosCP = False
        If UCase(parSistema) <> "GPCETIL" Then Exit Function

        'Se integracao fica no mesmo banco de dados do GP e Contabilidade, Entao
        glbSQL = "SELECT * FROM ParametrosIntegracao" & Mid(parSistema, 1, 2) & "CP"
        ' For "GPcetil", Mid takes "GP", so the query reads ParametrosIntegracaoGPCP in the
        ' company database.
        If UCase(parSistema) = "GPCETIL" Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
        Else
            'Database da Contabilidade Padrao eh aberto quando o modulo eh iniciado
            'Parametros nao tem campo GPCETILPLATAFORMA e eh lido do banco de dados
            'padrao da GP, mas Tipos de Atualizacao ira ler o banco de dados da CP
            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then Exit Function
        End If

        ' The parameters are cloned so glbSnapShot can be closed at once. The next
        ' supCreateRecordset call reuses glbSnapShot.
        snpParametrosIntegracao = glbSnapShot.Clone()
        glbSnapShot.Close()
        If Not snpParametrosIntegracao.EOF Then
            LocCaminho = If(IsNull(snpParametrosIntegracao!dsCaminho.Value), " ", snpParametrosIntegracao!dsCaminho.Value)
            locidIntegracao = snpParametrosIntegracao!idIntegracao.Value
        Else
            snpParametrosIntegracao.Close()
            Exit Function
        End If
        snpParametrosIntegracao.Close()
        ' idIntegracao 1 returns True before any directory change or connection, so callers must
        ' not use the ODBC handles in that mode. Values 2 and 3 continue to the ODBC setup.
        If locidIntegracao = 1 Then
            funAbreBancoDadosCP = True
            Exit Function
        ElseIf locidIntegracao = 2 Or locidIntegracao = 3 Then
        Else
            Exit Function
        End If

        '----------------- ABERTURA BANCO DE DADOS VIA ODBC ----------------------------
        On Error Resume Next
        ' From here on, errors do not stop execution. Each step continues, and a failed connection
        ' is found only by testing Err.Number after it. The directory is saved first so it can be
        ' restored after ChDrive and ChDir move to LocCaminho.
        locSalvaCaminho = VB6VariantMethods.CurDir6("")
        ChDrive(Left(LocCaminho, 2))
        ChDir(LocCaminho)

        Dim Seed As Short
        Dim userDBCP As String
        Dim userDBGP As String
        userDBCP = "<DB_USER>"
        userDBGP = "<DB_PASSWORD>"

        ' These become the default credentials for workspaces created later through DBEngine6,
        ' including the two ODBC workspaces below.
        DBEngine6.DefaultUser = userDBCP
        DBEngine6.DefaultPassword = userDBGP
        '----- variáveis declaradas para a rotina que faz leitura no arquivo *.ini
        Dim strI As String, strB As String
        Dim lenStrI As Short
        Dim r As String = ""
        Dim p As String = ""
        Dim pr As String = ""
        'string de variaveis pra pegar o arquivo "ini" e conectar o banco de dados.
        Dim arqIni As String
        '---------------------------------------------------------------------------
        strI = Space(128)
        ' Adds a backslash only when LocCaminho lacks one. Both C:\Int and C:\Int\ give
        ' C:\Int\CPodbc.ini. The same path is rebuilt before every read.
        arqIni = LocCaminho & If(Right(LocCaminho, 1) = "\", "", "\") & "CPodbc.ini"
        lenStrI = 128
        strB = "DATABASE"
        'arg de referência ao "strI" e "strB" na função
        lenStrI = GetPrivateProfileString(strB, "PLATAFORMA", "", strI, lenStrI, arqIni)
        ' GetPrivateProfileString copies the value into the 128-space buffer strI and returns how
        ' many characters it copied, so Left(strI, lenStrI) extracts it. A return of 0 means the
        ' key is absent, and the platform falls back to 1.
        If lenStrI > 0 Then
            locPlataformaCP = CShort(Left(strI, lenStrI))
        Else
            locPlataformaCP = 1
        End If
        '---------------------------------------------------------------------------
        'leitura do nome do driver do Banco
        '---------------------------------------------------------------------------
        strI = Space(128)
        lenStrI = 128
        arqIni = LocCaminho & If(Right(LocCaminho, 1) = "\", "", "\") & "CPodbc.ini"
        strB = "ODBC32"
        'arg de referência ao "strI" e "strB" na função
        lenStrI = GetPrivateProfileString(strB, "DSN", "", strI, lenStrI, arqIni)
        If lenStrI > 0 Then
            ' Each ODBC32 key that is found adds one "name=value;" pair, building for example
            ' DSN=X;DATABASE=Y;UID=Z; before the password. Absent keys are left out.
            locConnectString = locConnectString & "DSN=" & Left(strI, lenStrI) & ";"
        End If
        '---------------------------------------------------------------------------
        'Leitura do database do servidor, no caso do MSSQL, o database_name
        '---------------------------------------------------------------------------
        strI = Space(128)
        lenStrI = 128
        arqIni = LocCaminho & If(Right(LocCaminho, 1) = "\", "", "\") & "CPodbc.ini"
        strB = "ODBC32"
        'arg de referência ao "strI" e "strB" na função
        lenStrI = GetPrivateProfileString(strB, "DATABASE", "", strI, lenStrI, arqIni)
        If lenStrI > 0 Then
            locConnectString = locConnectString & "DATABASE=" & Left(strI, lenStrI) & ";"
        End If
        '---------------------------------------------------------------------------
        'Leitura do usuário ODBC (normalmente é o SA)
        '---------------------------------------------------------------------------
        strI = Space(128)
        lenStrI = 128
        arqIni = LocCaminho & If(Right(LocCaminho, 1) = "\", "", "\") & "CPodbc.ini"
        strB = "ODBC32"
        'arg de referência ao "strI" e "strB" na função
        lenStrI = GetPrivateProfileString(strB, "UID", "", strI, lenStrI, arqIni)
        If lenStrI > 0 Then
            ' The UID is kept in r because it also seeds the decoding of PWD below.
            r = Left(strI, lenStrI)
            locConnectString = locConnectString & "UID=" & r & ";"
        End If
        '---------------------------------------------------------------------------
        'Leitura da senha do usuário ODBC (pode ser em branco, mas normalmente
        'o SA sempre e um usuário onde a senha é em branco)
        '---------------------------------------------------------------------------
        strI = Space(128)
        lenStrI = 128
        arqIni = LocCaminho & If(Right(LocCaminho, 1) = "\", "", "\") & "CPodbc.ini"
        strB = "ODBC32"
        'arg de referência ao "strI" e "strB" na função
        lenStrI = GetPrivateProfileString(strB, "PWD", "", strI, lenStrI, arqIni)
        If lenStrI > 0 Then
            p = Left(strI, lenStrI)
            ' PWD is stored as groups of three decimal digits. Seed is the XOR of every character
            ' code in UID, and each group XORed with Seed gives one character. For UID "ab", Seed
            ' is 97 Xor 98 = 3, so the group "100" becomes Chr(100 Xor 3) = "g".
            Seed = Asc(Left(r, 1))
            For LocChar = 2 To Len6(r)
                Seed = Seed Xor Asc(Mid(r, LocChar, 1))
            Next
            For LocChar = 1 To Len6(p) Step 3
                pr = pr & VB6VariantMethods.Chr6(Seed Xor Val(Mid(p, LocChar, 3)))
            Next
            locConnectString = locConnectString & "PWD=" & pr & ";"
        Else
            ' With no PWD key, the connect string still ends with an empty PWD=; entry.
            locConnectString = locConnectString & "PWD=;"
        End If

        glbWorkSpaceCPODBC = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
        ' The assembled string passes through RetornaConnStringSenhaCriptografada before
        ' supAbreBancoDadosODBC opens glbDataBaseCPODBC with it.
        Call supAbreBancoDadosODBC(RetornaConnStringSenhaCriptografada(locConnectString), "ODBC", glbDataBaseCPODBC)

        ' Errors are not raised at this point, so this test is where a failed connection is
        ' noticed. The message shows the translated error and the function returns False.
        If Err.Number > 0 Then
            'Não foi possível abrir o banco de dados através de uma conexão ODBC.
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & vbCr & vbCr & supRetornaErroTraduzido(Err(), True), vbOKOnly + vbCritical, "Mensagem")
            Exit Function
        End If

        ' SET SINGLE USER *******************************************************
        glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = 'CPCETIL'"
        ' Counts the distinct client processes connected to CPCETIL. When exactly one is found,
        ' single-user mode is switched off for that database.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseCP, glbDataBaseCPODBC, dbOpenDynaset, locPlataformaCP) Then Exit Function
        If glbSnapShot.RecordCount = 1 Then
            glbSQL = "sp_dboption CPCETIL, 'single user', 'false'"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseCP, glbDataBaseCPODBC, dbOpenSnapshot, locPlataformaCP) Then
                glbSnapShot.Close()
                Exit Function
            End If
        End If
        glbSnapShot.Close()

        ' Sets the session language, so this connection reads dates in month/day order as built
        ' elsewhere in this module.
        glbSQL = "SET LANGUAGE us_english"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseCP, glbDataBaseCPODBC, dbOpenSnapshot, locPlataformaCP) Then Exit Function


        ' DAO QueryTimeout is in seconds, so statements on this connection may run for up to one
        ' hour.
        glbDataBaseCPODBC.QueryTimeout = 3600

        ' Clears Err, so the check after opening the movement database reports only that step.
        Err.Number = 0


        '---------------------------------------------------------------------------
        'Leitura do database do servidor, no caso do MSSQL, o database_name
        '---------------------------------------------------------------------------
        strI = Space(128)
        lenStrI = 128
        arqIni = LocCaminho & If(Right(LocCaminho, 1) = "\", "", "\") & "CPodbc.ini"
        strB = "ODBC32"
        'arg de referência ao "strI" e "strB" na função
        lenStrI = GetPrivateProfileString(strB, "DATABASE", "", strI, lenStrI, arqIni)

        If lenStrI > 0 Then
            LocDatabase = Left(strI, lenStrI)
            ' The name before "CPC" is kept and "CPE" plus the year is appended. With
            ' DATABASE=CPCETIL, InStr returns 1, Left takes nothing, and the name becomes "CPE"
            ' followed by parAnoMovimento.
            lenStrI = InStr(UCase(strI), "CPC")
            LocDatabase = Left(strI, lenStrI - 1) & "CPE" & parAnoMovimento
        End If

        '-------------------------------------------------DATABASE MOVIMENTO------------------------
        glbWorkSpaceMvtoODBC = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
        ' Keeps the connect string up to and including "DATABASE=" and then appends the yearly
        ' name. For "ODBC;DSN=X;DATABASE=CPCETIL;", InStr returns 12 and Left keeps 20 characters,
        ' "ODBC;DSN=X;DATABASE=", before LocDatabase and ";" are added.
        Call supAbreBancoDadosODBC(RetornaConnStringSenhaCriptografada(Left(glbDataBaseCPODBC.Connect, InStr(glbDataBaseCPODBC.Connect, "DATABASE=") + 8) & LocDatabase & ";"), "ODBC", glbDataBaseMvtoODBC)
        '------------------------------------------------Fim Database Movimento----------------------
        If Err.Number > 0 Then
            'Não foi possível abrir o banco de dados através de uma conexão ODBC.
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & vbCr & vbCr & supRetornaErroTraduzido(Err(), True), vbOKOnly + vbCritical, "Mensagem")
            ' Unlike the first connection, a failure to open the movement database ends the whole
            ' application after the message.
            ApplicationExit6()
            Exit Function
        End If

        ' SET SINGLE USER *******************************************************
        glbSQL = "SELECT distinct(hostprocess) FROM master.dbo.sysprocesses WHERE hostname <> '' AND upper(db_name(dbid)) = 'CPCETIL'"
        ' Repeats the single-user check and the language setting on the movement connection. The
        ' sysprocesses filter still names CPCETIL.
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, locPlataformaCP) Then Exit Function
        '*************************************************************************
        If glbSnapShot.RecordCount = 1 Then
            glbSQL = "sp_dboption CPCETIL, 'single user', 'false'"
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenSnapshot, locPlataformaCP) Then
                glbSnapShot.Close()
                Exit Function
            End If
        End If
        glbSnapShot.Close()

        glbSQL = "SET LANGUAGE us_english"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenSnapshot, locPlataformaCP) Then Exit Function

        glbDataBaseMvtoODBC.QueryTimeout = 3600
        ' From here, errors go to TrataErroBanco instead of being skipped.
        On Error GoTo TrataErroBanco
        '*************************************************************************
        For LocChar = 1 To 12
            glbMesBloqueado(LocChar) = False
        Next
        ' All twelve months were reset first, so a month with no MovimentoBloqueado row counts as
        ' open. The BETWEEN filter keeps dtMesMovimento a valid index into glbMesBloqueado.
        glbSQL = "SELECT * From MovimentoBloqueado WHERE dtMesMovimento BETWEEN 1 AND 12 "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, locPlataformaCP, snpConsulta) Then
            ' If the blocked-month read fails, both connections are closed and the directory
            ' restored before False is returned.
            FechaBanco()
            Exit Function
        End If
        If Not snpConsulta.EOF Then
            Do While Not snpConsulta.EOF
                ' idMesBloqueado = 1 marks the month blocked (True). Any other value leaves it
                ' open. A second row for the same month overwrites the first.
                glbMesBloqueado(snpConsulta!dtMesMovimento.Value) = If(snpConsulta!idMesBloqueado.Value = 1, True, False)
                snpConsulta.MoveNext()
            Loop
        End If
        snpConsulta.Close()
        funAbreBancoDadosCP = True
        Exit Function

' Handles errors raised before the switch to On Error Resume Next, that is, while the parameters
' are read. The function returns False.
TrataErro:
        'Rotina responsável por mapear o erro retornado de uma operação e apresentá-lo de forma amigável e genérica
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbOKOnly + vbInformation)
        ChDrive(Left(locSalvaCaminho, 2))
        ChDir(locSalvaCaminho)
        Exit Function

TrataErroBanco:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro 1 retries the failing statement. 2 closes both ODBC databases through
        ' FechaBanco.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call FechaBanco()
            Case Else
        End Select

        Resume
    End Function

    ''' <summary>
    ''' Closes glbDataBaseCPODBC and glbDataBaseMvtoODBC, then returns to the drive and directory in
    ''' locSalvaCaminho. It expects both handles to have been opened by funAbreBancoDadosCP with
    ''' idIntegracao 2 or 3.
    ''' </summary>
    Private Sub FechaBanco()
        glbDataBaseCPODBC.Close()
        glbDataBaseMvtoODBC.Close()
        ChDrive(Left(locSalvaCaminho, 2))
        ChDir(locSalvaCaminho)

    End Sub

    ''' <summary>
    ''' Public wrapper around FechaBanco. It returns True when closing and restoring the directory
    ''' succeed. Any exception is shown through supSMsgBox, and the result stays False.
    ''' </summary>
    Public Function funFechaBanco(ByVal parFechaCP As Short, ByVal parFechaMvto As Short) As Object
        Try
            funFechaBanco = False
            FechaBanco()
            funFechaBanco = True
        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbOKOnly + vbInformation)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Adds one payroll amount to the pending rows (idAtualizacao = 0) keyed by date, movement,
    ''' account, expense, supplier, financial unit, object, entry type, source, cost centre,
    ''' retention supplier, UG and cdAplicacao. It does the same insert-or-accumulate in
    ''' MovimentoIntegracaoGP and in MovimentoIntegracaoGPCP. With idIntegracao 1 it returns True
    ''' without writing. It returns True otherwise only after the commit.
    ''' </summary>
    Public Function funIntGestaoPessoal(ByVal pardtMovimento As Date, ByVal paridMovimento As Short, ByVal parIdLancamento As Short, ByVal parCdConta As Integer, ByVal parcdDespesa As Integer, ByVal parCdFornecedor As Integer, _
                                        ByVal parcdUnidade As Integer, ByVal parcdObjeto As Integer, ByVal parcdContaAPagar As Integer, _
                                        ByVal parcdBancoCaixa As Integer, ByVal parvlMovimento As Double, ByVal parcdFonteRecurso As Integer, _
                                        ByVal parCdContraFonteRecurso As Integer, ByVal parCdCentroCusto As Integer, _
                                        ByVal parCdFornecedorRetencao As Integer, ByVal parCdUnidadeGestora As Integer, ByVal parCdConvenio As String, ByVal parIdEducacao As Short, ByVal parNrContrato As String, ByVal parCdAplicacao As Integer, ByVal parCdTCE As Short, _
                                        Optional ByVal parcdTipoRegimePrevidenciario As Short = 0, Optional ByVal parvlBasedeCalculo As Decimal = 0, Optional ByVal parvlPercentualContribuicao As Decimal = 0, Optional ByVal parUFPrefeitura As String = "") As Short

        Dim snpConsulta As DAORecordset
        Dim logVenda As Short
        Dim locidIntegracao As Short

        glbExercicio = Year(pardtMovimento)
        glbUFPrefeitura = parUFPrefeitura

        'Guarda o caminho da aplicacao para poder ir ver se existe arquivos
        '*******************************************************************
        locSalvaCaminho = VB6VariantMethods.CurDir6("")
        ' The year of pardtMovimento and parUFPrefeitura were stored first because
        ' funEhEspiritoSantoExercicioMaiorIgual2017 reads them. That check decides the pension key
        ' columns and values used below.
        funIntGestaoPessoal = False
        glbSQL = "SELECT * FROM ParametrosIntegracaoGPCP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpParametrosIntegracao) Then Exit Function
        If Not snpParametrosIntegracao.EOF Then
            ' LocCaminho is read here, but funAbreBancoDadosCP rereads the same table and replaces
            ' it before CPodbc.ini is located.
            LocCaminho = If(IsNull(snpParametrosIntegracao!dsCaminho.Value), " ", Trim(snpParametrosIntegracao!dsCaminho.Value))
            LocCaminho = LocCaminho & If(Left(LocCaminho, 1) = "\", "", "\")
            locidIntegracao = snpParametrosIntegracao!idIntegracao.Value
        Else
            supSMsgBox("Parâmetros de integração não cadastrados", vbInformation + vbOKOnly)
            snpParametrosIntegracao.Close()
            Exit Function
        End If
        snpParametrosIntegracao.Close()
        If locidIntegracao = 1 Then
            funIntGestaoPessoal = True
            Exit Function
        ElseIf locidIntegracao = 2 Or locidIntegracao = 3 Then
            ' Errors are not raised while the databases open, so the False result of
            ' funAbreBancoDadosCP is the only signal, and this function then returns False.
            On Error Resume Next
            If Not funAbreBancoDadosCP("GPcetil", Year(pardtMovimento)) Then Exit Function
            On Error GoTo TrataErro

            'Nesta etapa e implementado um teste para verificar se existe o campo cdCentroCusto na tabela
            'de movimento de integracao dos dois lados.
            '******************************************************************************
            glbSQL = "SELECT TOP 1 cdCentroCusto FROM MovimentoIntegracaoGPCP "
            ' Both integration tables must have cdCentroCusto because every lookup, insert and
            ' update below uses it. The probe fails when the column is missing, and the message
            ' names the side that lacks it.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                supSMsgBox("Campo cdCentroCusto não criado na tabela de integração do GPcetil. Favor entrar em contato com sua filial!", vbInformation)
                funIntGestaoPessoal = False
                FechaBanco()
                Exit Function
            End If
            glbSQL = "SELECT TOP 1 cdCentroCusto FROM MovimentoIntegracaoGP "
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, locPlataformaCP) Then
                supSMsgBox("Campo cdCentroCusto não criado na tabela de integração do CPcetil. Favor entrar em contato com sua filial!", vbInformation)
                funIntGestaoPessoal = False
                FechaBanco()
                Exit Function
            End If
            ' Reads the accounting version from Parametros. Values below 5080100 are refused with
            ' a message. An empty Parametros table skips the version test.
            glbSQL = "SELECT nrVersao FROM Parametros"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseCP, glbDataBaseCPODBC, dbOpenDynaset, locPlataformaCP) Then
                supSMsgBox("Erro na leitura dos parâmetros da Contabilidade.", vbInformation + vbOKOnly)
                funIntGestaoPessoal = False
                FechaBanco()
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                If glbSnapShot!nrVersao.Value < 5080100 Then
                    supSMsgBox("Versão do CPcetil deve ser igual ou superior a 5080100.", vbInformation + vbOKOnly)
                    funIntGestaoPessoal = False
                    FechaBanco()
                    Exit Function
                ElseIf glbSnapShot!nrVersao.Value = 5050400 Then
                    glbSnapShot.Close()
                    glbSQL = "SELECT * FROM TipoAtualizacao WHERE cdTipoAtualizacao = 50"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseCP, glbDataBaseCPODBC, dbOpenDynaset, locPlataformaCP) Then
                        supSMsgBox("Erro na leitura dos parâmetros de Integração do CPcetil.", vbExclamation + vbOKOnly)
                        glbSnapShot.Close()
                        funIntGestaoPessoal = False
                        FechaBanco()
                        Exit Function
                    End If
                    If glbSnapShot.EOF Then
                        supSMsgBox("O Sistema de Contabilidade não está atualizado para esta Versão." & vbLf & "Entre em contato com seu Assistente Técnico e providencie a atualização.", vbExclamation + vbOKOnly)
                        glbSnapShot.Close()
                        funIntGestaoPessoal = False
                        FechaBanco()
                        Exit Function
                    End If
                End If
                glbSnapShot.Close()
            End If


            ' ******************************************************
            If paridMovimento <> 6 Then
                ' For every movement type except 6, the UG passed in must exist in the movement
                ' database, or the call stops with False.
                glbSQL = "SELECT * FROM UnidadeGestora "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, locPlataformaCP, snpConsulta) Then
                    funIntGestaoPessoal = False
                    Exit Function
                End If

                If snpConsulta.EOF Then
                    supSMsgBox("Unidade Gestora " & parCdUnidadeGestora & " não cadastrada na contabilidade.", vbInformation + vbOKOnly)
                    snpConsulta.Close()
                    Call FechaBanco()
                    funIntGestaoPessoal = False
                    Exit Function
                End If
                snpConsulta.Close()
            End If
            '_____________________________________________________________________________________________
            GlbCdUGCriacao = 0
            ' Takes the first UG by code. Its four-digit form is stored in GlbCdUGCriacao for the
            ' account check on revenue movements.
            glbSQL = "SELECT TOP 1 * FROM UnidadeGestora ORDER BY cdUnidadeGestora "
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpConsulta) Then
                funIntGestaoPessoal = False
                Exit Function
            End If
            If Not snpConsulta.EOF Then
                GlbCdUGCriacao = Format6(snpConsulta!cdUnidadeGestora.Value, "0000", 0, 0)
            End If
            snpConsulta.Close()


            ' Movements 1 and 2 need parcdDespesa under this UG, first in Despesa and otherwise in
            ' DespesaSecundaria as cdDespesaSecundaria. A code of 0 or less skips both lookups.
            If parcdDespesa > 0 And (paridMovimento = 1 Or paridMovimento = 2) Then
                glbSQL = "SELECT * FROM Despesa "
                glbSQL = glbSQL & " WHERE cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, locPlataformaCP, snpDespesa) Then
                    funIntGestaoPessoal = False
                    FechaBanco()
                    Exit Function
                End If
                If snpDespesa.EOF Then
                    snpDespesa.Close()
                    glbSQL = "SELECT * FROM DespesaSecundaria "
                    glbSQL = glbSQL & " WHERE cdDespesaSecundaria = " & parcdDespesa
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, locPlataformaCP, snpDespesa) Then
                        funIntGestaoPessoal = False
                        FechaBanco()
                        Exit Function
                    End If
                    If snpDespesa.EOF Then
                        snpDespesa.Close()
                        MsgBox6("Despesa (" & parcdDespesa & ") da UG (" & parCdUnidadeGestora & ") não encontrada na Contabilidade!", vbOKOnly + vbCritical, "Mensagem")
                        funIntGestaoPessoal = False
                        FechaBanco()
                        Exit Function
                    End If
                End If
                snpDespesa.Close()
            End If
            ' Revenue movement 4 needs the account to belong to the creation UG and to be linked
            ' either to the given UG or to cdUGVinculada 9999.
            If parCdConta > 0 And (paridMovimento = 4) Then ' Natureza Receita
                glbSQL = "SELECT * FROM ContaContabil "
                glbSQL = glbSQL & "WHERE cdContaContabil = " & parCdConta & " "

                'GEP-122
                glbSQL = glbSQL & " AND (cdUGVinculada = " & parCdUnidadeGestora
                glbSQL = glbSQL & " OR cdUGVinculada = 9999)"
                '/GEP-122

                glbSQL = glbSQL & " AND cdUnidadeGestora = " & GlbCdUGCriacao
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseCP, glbDataBaseCPODBC, dbOpenDynaset, locPlataformaCP, snpReceita) Then
                    funIntGestaoPessoal = False
                    FechaBanco()
                    Exit Function
                End If
                If snpReceita.EOF Then
                    snpReceita.Close()
                    MsgBox6("Conta Contábil (" & parCdConta & ") da UG (" & parCdUnidadeGestora & ") não encontrado na Contabilidade!", vbOKOnly + vbCritical, "Mensagem")
                    FechaBanco()
                    Exit Function
                End If
                snpReceita.Close()
            End If
            '************************************************************************************
            supBeginTrans()
            ' Everything from here to supCommitTrans is one transaction, and each failed statement
            ' rolls it back and closes the connections. Incrementing nrVersao marks that new
            ' pending data was written; the company-side counter is also raised only when
            ' idIntegracao is 2.
            glbSQL = "UPDATE ParametrosIntegracaoGP SET nrVersao = nrVersao + 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseCP, glbDataBaseCPODBC, dbOpenSnapshot, locPlataformaCP) Then
                supRollback()
                FechaBanco()
                Exit Function
            End If
            '_____________________________________________________________________________________________
            If locidIntegracao = 2 Then
                glbSQL = "UPDATE ParametrosIntegracaoGPCP SET nrVersao = nrVersao + 1"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    FechaBanco()
                    Exit Function
                End If
            End If

            '_____________________________________________________________________________________________
            '------------------Se o primeiro movimento, limpa a tabela de movimento ---------------------
            '_____________________________________________________________________________________________
            If glbPrimeiroMovimentoGPCP = True Then
                ' Runs only on the first call of a run. It deletes the pending rows for this date
                ' and UG in both tables, so the totals then built start from zero instead of
                ' adding to an earlier run.
                glbSQL = "DELETE FROM MovimentoIntegracaoGPCP WHERE idAtualizacao = 0 "
                glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
                '_____________________________________________________________________________________________
                glbSQL = "DELETE FROM MovimentoIntegracaoGP WHERE idAtualizacao = 0 "
                glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenSnapshot, locPlataformaCP) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
            End If
            glbPrimeiroMovimentoGPCP = False
            ' A type-2 entry first deletes any pending type-1 row with the same key from both
            ' tables. logVenda records that this branch ran.
            If parIdLancamento = 2 Then
                logVenda = True
                glbSQL = "DELETE FROM MovimentoIntegracaoGP WHERE idAtualizacao = 0 "
                glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
                glbSQL = glbSQL & " AND idMovimento = " & paridMovimento
                glbSQL = glbSQL & " AND cdContaContabil = " & parCdConta
                glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND nrEmpenho = '000000'"
                glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                glbSQL = glbSQL & " AND cdUnidadeFinanceira = " & parcdUnidade
                glbSQL = glbSQL & " AND cdObjetoDespesa = " & parcdObjeto
                glbSQL = glbSQL & " AND idTipoLancamento = 1 "
                glbSQL = glbSQL & " AND cdFonteRecurso = " & parcdFonteRecurso
                glbSQL = glbSQL & " AND cdCentroCusto = " & parCdCentroCusto
                glbSQL = glbSQL & " AND cdFornecedorRetencao = " & parCdFornecedorRetencao
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                glbSQL = glbSQL & " AND cdAplicacao = " & parCdAplicacao
                ' For ES from 2017, movements 11 and 12 also match on the pension regime and on
                ' the percentage formatted to two decimals (11 becomes 11.00), so rows with
                ' different rates stay separate.
                If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                    glbSQL = glbSQL & " AND cdTipoRegimePrevidenciario = " & parcdTipoRegimePrevidenciario
                    glbSQL = glbSQL & " AND vlPercentualContribuicao = " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenSnapshot, locPlataformaCP) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
                '_____________________________________________________________________________________________
                glbSQL = "DELETE FROM MovimentoIntegracaoGPCP WHERE idAtualizacao = 0 "
                glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
                glbSQL = glbSQL & " AND idMovimento = " & paridMovimento
                glbSQL = glbSQL & " AND cdContaContabil = " & parCdConta
                glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND nrEmpenho = '000000'"
                glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                glbSQL = glbSQL & " AND cdUnidadeFinanceira = " & parcdUnidade
                glbSQL = glbSQL & " AND cdObjetoDespesa = " & parcdObjeto
                glbSQL = glbSQL & " AND idTipoLancamento = 1 "
                glbSQL = glbSQL & " AND cdFonteRecurso = " & parcdFonteRecurso
                glbSQL = glbSQL & " AND cdCentroCusto = " & parCdCentroCusto
                glbSQL = glbSQL & " AND cdFornecedorRetencao = " & parCdFornecedorRetencao
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                glbSQL = glbSQL & " AND cdAplicacao = " & parCdAplicacao
                If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                    glbSQL = glbSQL & " AND cdTipoRegimePrevidenciario = " & parcdTipoRegimePrevidenciario
                    glbSQL = glbSQL & " AND vlPercentualContribuicao = " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
            End If
            ' logVenda is set whenever parIdLancamento is 2, so this block runs on every call that
            ' reaches this point.
            If Not (parIdLancamento = 2 And Not logVenda) Then

                ' Looks up the pending row in the movement database using the full key and the
                ' requested idTipoLancamento. For the ES movements 11 and 12, null pension values
                ' compare as 0. The result decides between INSERT and UPDATE.
                glbSQL = "SELECT * FROM MovimentoIntegracaoGP WHERE idAtualizacao = 0 "
                glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
                glbSQL = glbSQL & " AND idMovimento = " & paridMovimento
                glbSQL = glbSQL & " AND cdContaContabil = " & parCdConta
                glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND nrEmpenho = '000000'"
                glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                glbSQL = glbSQL & " AND cdUnidadeFinanceira = " & parcdUnidade
                glbSQL = glbSQL & " AND cdObjetoDespesa = " & parcdObjeto
                glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
                glbSQL = glbSQL & " AND cdFonteRecurso = " & parcdFonteRecurso
                glbSQL = glbSQL & " AND cdCentroCusto = " & parCdCentroCusto
                glbSQL = glbSQL & " AND cdFornecedorRetencao = " & parCdFornecedorRetencao
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                glbSQL = glbSQL & " AND cdAplicacao = " & parCdAplicacao
                If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                    glbSQL = glbSQL & " AND coalesce(cdTipoRegimePrevidenciario,0) = " & parcdTipoRegimePrevidenciario
                    glbSQL = glbSQL & " AND coalesce(vlPercentualContribuicao,0) = " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenDynaset, locPlataformaCP, snpMovimentoIntegracaoCP) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
                ' No match inserts a new pending row. It has idAtualizacao 0,
                ' cdContaExercicioAPagar and cdBancoCaixa 0, and nrEmpenho "000000". cdConvenio is
                ' cut to 30 characters and nrContrato to 16, with quotes doubled. The three
                ' pension columns are filled only for ES from 2017 and are 0 otherwise.
                If snpMovimentoIntegracaoCP.EOF Then
                    glbSQL = "INSERT INTO MovimentoIntegracaoGP ("
                    glbSQL = glbSQL & "idAtualizacao, "
                    glbSQL = glbSQL & "dtMovimento, "
                    glbSQL = glbSQL & "cdContaContabil, "
                    glbSQL = glbSQL & "cdDespesa, "
                    glbSQL = glbSQL & "cdFornecedor, "
                    glbSQL = glbSQL & "cdUnidadeFinanceira, "
                    glbSQL = glbSQL & "cdObjetoDespesa, "
                    glbSQL = glbSQL & "cdContaExercicioAPagar, "
                    glbSQL = glbSQL & "cdBancoCaixa, "
                    glbSQL = glbSQL & "idTipoLancamento, "
                    glbSQL = glbSQL & "idMovimento, "
                    glbSQL = glbSQL & "VlMovimento, "
                    glbSQL = glbSQL & "nrEmpenho, "
                    glbSQL = glbSQL & "cdFonteRecurso, "
                    glbSQL = glbSQL & "cdContraFonteRecurso, "
                    glbSQL = glbSQL & "cdCentroCusto, "
                    glbSQL = glbSQL & "cdFornecedorRetencao, "
                    glbSQL = glbSQL & "cdUnidadeGestora, "
                    glbSQL = glbSQL & "cdConvenio, "
                    glbSQL = glbSQL & "idEducacao, "
                    glbSQL = glbSQL & "nrContrato, "
                    glbSQL = glbSQL & "cdAplicacao, "
                    glbSQL = glbSQL & " cdTipoRegimePrevidenciario, "
                    glbSQL = glbSQL & " vlPercentualContribuicao, "
                    glbSQL = glbSQL & " vlBasedeCalculo, "
                    glbSQL = glbSQL & "cdTCE) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & 0
                    glbSQL = glbSQL & ", #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & parCdConta
                    glbSQL = glbSQL & ", " & parcdDespesa
                    glbSQL = glbSQL & ", " & parCdFornecedor
                    glbSQL = glbSQL & ", " & parcdUnidade
                    glbSQL = glbSQL & ", " & parcdObjeto
                    glbSQL = glbSQL & ", " & 0 'parcdContaAPagar
                    glbSQL = glbSQL & ", " & 0 'parcdBancoCaixa
                    glbSQL = glbSQL & ", " & parIdLancamento
                    glbSQL = glbSQL & ", " & paridMovimento
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("000000") & Chr(34)
                    glbSQL = glbSQL & ", " & parcdFonteRecurso
                    glbSQL = glbSQL & ", " & parCdContraFonteRecurso
                    glbSQL = glbSQL & ", " & parCdCentroCusto
                    glbSQL = glbSQL & ", " & parCdFornecedorRetencao
                    glbSQL = glbSQL & ", " & parCdUnidadeGestora
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Left(Trim(parCdConvenio), 30)) & Chr(34)
                    glbSQL = glbSQL & ", " & parIdEducacao
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Left(Trim(parNrContrato), 16)) & Chr(34)
                    glbSQL = glbSQL & ", " & parCdAplicacao
                    If (funEhEspiritoSantoExercicioMaiorIgual2017()) Then
                        glbSQL = glbSQL & ", " & parcdTipoRegimePrevidenciario
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(parvlBasedeCalculo, "0.00", 0, 0))
                    Else
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                    End If

                    glbSQL = glbSQL & ", " & parCdTCE
                    glbSQL = glbSQL & ")"

                Else
                    ' A match accumulates into the existing row instead of adding a second one.
                    ' With the same idTipoLancamento, a stored 100.50 plus 20 passed in gives
                    ' 120.50. For ES movements 11 and 12, vlBasedeCalculo is summed the same way.
                    glbSQL = "UPDATE MovimentoIntegracaoGP SET "
                    If snpMovimentoIntegracaoCP!idTipoLancamento.Value = parIdLancamento Then
                        glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                            glbSQL = glbSQL & ", vlBasedeCalculo = vlBasedeCalculo + " & supConverteNumeroFormatoAmericano(Format6(parvlBasedeCalculo, "0.00", 0, 0))
                        End If
                    Else
                        glbSQL = glbSQL & "vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                            glbSQL = glbSQL & ", vlBasedeCalculo = vlBasedeCalculo - " & supConverteNumeroFormatoAmericano(Format6(parvlBasedeCalculo, "0.00", 0, 0))
                        End If
                        If snpMovimentoIntegracaoCP!vlMovimento.Value <= parvlMovimento Then
                            glbSQL = glbSQL & ", idTipoLancamento = " & paridMovimento
                        End If
                    End If
                    ' The WHERE clause repeats the lookup key so the UPDATE hits the row just
                    ' read.
                    glbSQL = glbSQL & " WHERE idAtualizacao = 0 "
                    glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
                    glbSQL = glbSQL & " AND idMovimento = " & paridMovimento
                    glbSQL = glbSQL & " AND cdContaContabil = " & parCdConta
                    glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                    glbSQL = glbSQL & " AND nrEmpenho = '000000'"
                    glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                    glbSQL = glbSQL & " AND cdUnidadeFinanceira = " & parcdUnidade
                    glbSQL = glbSQL & " AND cdObjetoDespesa = " & parcdObjeto
                    glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
                    glbSQL = glbSQL & " AND cdFonteRecurso = " & parcdFonteRecurso
                    glbSQL = glbSQL & " AND cdCentroCusto = " & parCdCentroCusto
                    glbSQL = glbSQL & " AND cdFornecedorRetencao = " & parCdFornecedorRetencao
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                    glbSQL = glbSQL & " AND cdAplicacao = " & parCdAplicacao
                    If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                        glbSQL = glbSQL & " AND cdTipoRegimePrevidenciario = " & parcdTipoRegimePrevidenciario
                        glbSQL = glbSQL & " AND vlPercentualContribuicao = " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                    End If
                End If
                ' The lookup recordset is closed before the INSERT or UPDATE held in glbSQL runs
                ' against the movement database.
                snpMovimentoIntegracaoCP.Close()
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, dbOpenSnapshot, locPlataformaCP) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
                '_____________________________________________________________________________________________
                glbSQL = "SELECT * FROM MovimentoIntegracaoGPCP WHERE idAtualizacao = 0 "
                ' Repeats the same lookup and insert-or-accumulate on MovimentoIntegracaoGPCP in
                ' the company database. This keeps both tables with matching keys and totals for
                ' each call.
                glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
                glbSQL = glbSQL & " AND idMovimento = " & paridMovimento
                glbSQL = glbSQL & " AND cdContaContabil = " & parCdConta
                glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND NrEmpenho = '000000'"
                glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                glbSQL = glbSQL & " AND cdUnidadeFinanceira = " & parcdUnidade
                glbSQL = glbSQL & " AND cdObjetoDespesa = " & parcdObjeto
                glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
                glbSQL = glbSQL & " AND cdFonteRecurso = " & parcdFonteRecurso
                glbSQL = glbSQL & " AND cdCentroCusto = " & parCdCentroCusto
                glbSQL = glbSQL & " AND cdFornecedorRetencao = " & parCdFornecedorRetencao
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                glbSQL = glbSQL & " AND cdAplicacao = " & parCdAplicacao
                If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                    glbSQL = glbSQL & " AND coalesce(cdTipoRegimePrevidenciario,0) = " & parcdTipoRegimePrevidenciario
                    glbSQL = glbSQL & " AND coalesce(vlPercentualContribuicao,0) = " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                End If


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, snpMovimentoIntegracaoGP) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
                If snpMovimentoIntegracaoGP.EOF Then
                    glbSQL = "INSERT INTO MovimentoIntegracaoGPCP ("
                    glbSQL = glbSQL & "idAtualizacao, "
                    glbSQL = glbSQL & "dtMovimento, "
                    glbSQL = glbSQL & "cdContaContabil, "
                    glbSQL = glbSQL & "cdDespesa, "
                    glbSQL = glbSQL & "cdFornecedor, "
                    glbSQL = glbSQL & "cdUnidadeFinanceira, "
                    glbSQL = glbSQL & "cdObjetoDespesa, "
                    glbSQL = glbSQL & "cdContaExercicioAPagar, "
                    glbSQL = glbSQL & "cdBancoCaixa, "
                    glbSQL = glbSQL & "idTipoLancamento, "
                    glbSQL = glbSQL & "idMovimento, "
                    glbSQL = glbSQL & "vlMovimento, "
                    glbSQL = glbSQL & "nrEmpenho, "
                    glbSQL = glbSQL & "cdFonteRecurso, "
                    glbSQL = glbSQL & "cdContraFonteRecurso, "
                    glbSQL = glbSQL & "cdCentroCusto, "
                    glbSQL = glbSQL & "cdFornecedorRetencao, "
                    glbSQL = glbSQL & "cdUnidadeGestora, "
                    glbSQL = glbSQL & "cdConvenio, "
                    glbSQL = glbSQL & "idEducacao, "
                    glbSQL = glbSQL & "nrContrato, "
                    glbSQL = glbSQL & "cdAplicacao, "
                    glbSQL = glbSQL & " cdTipoRegimePrevidenciario, "
                    glbSQL = glbSQL & " vlPercentualContribuicao, "
                    glbSQL = glbSQL & " vlBasedeCalculo, "
                    glbSQL = glbSQL & "cdTCE) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & 0
                    glbSQL = glbSQL & ", #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & parCdConta
                    glbSQL = glbSQL & ", " & parcdDespesa
                    glbSQL = glbSQL & ", " & parCdFornecedor
                    glbSQL = glbSQL & ", " & parcdUnidade
                    glbSQL = glbSQL & ", " & parcdObjeto
                    glbSQL = glbSQL & ", " & 0 'parcdContaAPagar
                    glbSQL = glbSQL & ", " & 0 'parcdBancoCaixa
                    glbSQL = glbSQL & ", " & parIdLancamento
                    glbSQL = glbSQL & ", " & paridMovimento
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("000000") & Chr(34) 'parnrEmpenho
                    glbSQL = glbSQL & ", " & parcdFonteRecurso
                    glbSQL = glbSQL & ", " & parCdContraFonteRecurso
                    glbSQL = glbSQL & ", " & parCdCentroCusto
                    glbSQL = glbSQL & ", " & parCdFornecedorRetencao
                    glbSQL = glbSQL & ", " & parCdUnidadeGestora
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Left(Trim(parCdConvenio), 30)) & Chr(34)
                    glbSQL = glbSQL & ", " & parIdEducacao
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Left(Trim(parNrContrato), 16)) & Chr(34)
                    glbSQL = glbSQL & ", " & parCdAplicacao
                    If (funEhEspiritoSantoExercicioMaiorIgual2017()) Then
                        glbSQL = glbSQL & ", " & parcdTipoRegimePrevidenciario
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(parvlBasedeCalculo, "0.00", 0, 0))
                    Else
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                    End If
                    glbSQL = glbSQL & ", " & parCdTCE
                    glbSQL = glbSQL & ")"
                Else
                    glbSQL = "UPDATE MovimentoIntegracaoGPCP SET "
                    If snpMovimentoIntegracaoGP!idTipoLancamento.Value = parIdLancamento Then
                        glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                            glbSQL = glbSQL & ", vlBasedeCalculo = vlBasedeCalculo + " & supConverteNumeroFormatoAmericano(Format6(parvlBasedeCalculo, "0.00", 0, 0))
                        End If
                    Else
                        glbSQL = glbSQL & "vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(parvlMovimento)
                        If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                            glbSQL = glbSQL & ", vlBasedeCalculo = vlBasedeCalculo - " & supConverteNumeroFormatoAmericano(Format6(parvlBasedeCalculo, "0.00", 0, 0))
                        End If
                        If snpMovimentoIntegracaoGP!vlMovimento.Value <= parvlMovimento Then
                            glbSQL = glbSQL & ", idTipoLancamento = " & paridMovimento
                        End If
                    End If
                    glbSQL = glbSQL & " WHERE idAtualizacao = 0 "
                    glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
                    glbSQL = glbSQL & " AND idMovimento = " & paridMovimento
                    glbSQL = glbSQL & " AND cdContaContabil = " & parCdConta
                    glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                    glbSQL = glbSQL & " AND nrEmpenho = '000000'"
                    glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
                    glbSQL = glbSQL & " AND cdUnidadeFinanceira = " & parcdUnidade
                    glbSQL = glbSQL & " AND cdObjetoDespesa = " & parcdObjeto
                    glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
                    glbSQL = glbSQL & " AND cdFonteRecurso = " & parcdFonteRecurso
                    glbSQL = glbSQL & " AND cdCentroCusto = " & parCdCentroCusto
                    glbSQL = glbSQL & " AND cdFornecedorRetencao = " & parCdFornecedorRetencao
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUnidadeGestora
                    glbSQL = glbSQL & " AND cdAplicacao = " & parCdAplicacao
                    If (funEhEspiritoSantoExercicioMaiorIgual2017() And (paridMovimento = 11 Or paridMovimento = 12)) Then
                        glbSQL = glbSQL & " AND cdTipoRegimePrevidenciario = " & parcdTipoRegimePrevidenciario
                        glbSQL = glbSQL & " AND vlPercentualContribuicao = " & supConverteNumeroFormatoAmericano(Format6(parvlPercentualContribuicao, "0.00", 0, 0))
                    End If
                End If
                snpMovimentoIntegracaoGP.Close()
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    FechaBanco()
                    Exit Function
                End If
            End If
            ' The commit happens only after both tables are written. The connections are then
            ' closed and True is returned.
            Call supCommitTrans()
            funIntGestaoPessoal = True
            FechaBanco()
        End If

        Exit Function
TrataErro:
        ' Resets the mouse pointer. supVerificaErro 1 retries the failing statement, and 2 or any
        ' other result ends the function, so the result stays False.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Exit Function
            Case Else
        End Select

    End Function

    Private Function funEhValidoDataMovimentoContribuicaoPrevidenciaria(ByVal pardtMovimento As Date) As Boolean

        ' True for movement dates whose year is 2017 or later.
        funEhValidoDataMovimentoContribuicaoPrevidenciaria = Year(pardtMovimento) >= 2017

    End Function


    Private Function funEhEspiritoSantoExercicioMaiorIgual2017() As Boolean

        ' Reads glbExercicio and glbUFPrefeitura, which funIntGestaoPessoal and
        ' funEhMovimentoIntegracaoGPValido set from their arguments before calling it. It is True
        ' only for UF "ES" with exercise 2017 or later.
        funEhEspiritoSantoExercicioMaiorIgual2017 = glbExercicio >= 2017 And glbUFPrefeitura = "ES"

    End Function

    Private Function funEhValidoTipoRegimePrevidenciario(ByVal parTipoRegimePrevidenciario As Short) As Boolean

        ' Accepts regime codes 1 to 5 inclusive. 0 and 6 are rejected.
        funEhValidoTipoRegimePrevidenciario = (parTipoRegimePrevidenciario >= 1 And parTipoRegimePrevidenciario <= 5)

    End Function

    Private Function funEhValidoPercentualContribuicao(ByVal parPercentualContribuicao As Decimal) As Boolean

        ' Accepts above 0 up to and including 100. 0 is rejected and 100 accepted.
        funEhValidoPercentualContribuicao = (parPercentualContribuicao > 0 And parPercentualContribuicao <= 100)

    End Function

    Private Function funEhValidoBaseCalculo(ByVal parBaseCalculo As Decimal) As Boolean

        ' Only a strictly positive base passes. 0 is rejected.
        funEhValidoBaseCalculo = (parBaseCalculo > 0)

    End Function

    ''' <summary>
    ''' Returns True when the chosen table has any row with this idMovimento and idAtualizacao 0 or
    ''' 1. The flag picks both table and connection: False uses MovimentoIntegracaoGP on
    ''' glbDataBaseMvtoODBC, True uses MovimentoIntegracaoGPCP on glbDatabaseEmpresaODBC.
    ''' </summary>
    Private Function funExisteIdMovimento(ByVal paridMovimento As Short, Optional ByVal parEhIntegracaoViaRede As Boolean = False) As Boolean

        Dim snpMovimento As DAORecordset = Nothing

        glbSQL = "          SELECT idMovimento "
        glbSQL = glbSQL & " FROM   " & funRetornaTabelaMovimentoIntegracao(parEhIntegracaoViaRede)

        glbSQL = glbSQL & " WHERE  idAtualizacao <= 1 "
        glbSQL = glbSQL & "  AND   idMovimento = " & paridMovimento

        If supConsultaSQL(glbSQL, 0, If(parEhIntegracaoViaRede = False, glbDataBaseMvtoODBC, glbDatabaseEmpresaODBC), snpMovimento) Then

            funExisteIdMovimento = Not snpMovimento.EOF

            Call snpMovimento.Close()

        Else

            snpMovimento.Close()

        End If

    End Function

    Private Function funidMovimento2EhValido(Optional ByVal parEhIntegracaoViaRede As Boolean = False) As Boolean

        Dim snpMovimentoIntegracao_VB6 As DAORecordset = Nothing
        Dim snpMovimento As DAORecordset = Nothing

        funidMovimento2EhValido = False

        ' Reads every pending movement-2 row. Nullable text and code columns are coalesced to 0,
        ' so each row can be compared against its partner with plain values.
        If Not supConsultaSQL("         SELECT  idAtualizacao, dtMovimento, cdContaContabil, cdDespesa, " & _
                          "        nrEmpenho, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, " & _
                          "        idTipoLancamento, cdContaExercicioAPagar, cdBancoCaixa, " & _
                          "        vlMovimento, cdFonteRecurso, cdContraFonteRecurso, " & _
                          "        cdCentroCusto, cdUnidadeGestora, coalesce(cdFornecedorRetencao,0) as CdFornecedorRetencao, " & _
                          "        coalesce(cdConvenio,0) as CdConvenio, coalesce(nrContrato,0) as nrContrato, coalesce(idEducacao,0) As idEducacao, coalesce(cdAplicacao,0) as CdAplicacao, coalesce(cdTCE,0) As cdTCE, " & _
                          "        cdTipoRegimePrevidenciario, vlPercentualContribuicao, vlBasedeCalculo " & _
                         " FROM   " & funRetornaTabelaMovimentoIntegracao(parEhIntegracaoViaRede) & _
                         " WHERE  idMovimento = " & 2 & _
                          "  AND   idAtualizacao = 0", 0, If(parEhIntegracaoViaRede = False, glbDataBaseMvtoODBC, glbDatabaseEmpresaODBC), snpMovimentoIntegracao_VB6) Then Exit Function

        Do While Not snpMovimentoIntegracao_VB6.EOF

            ' Each movement-2 row needs a pending movement-11 row with the same date and key
            ' columns, and vlMovimento is not compared. Blank text values are sent as 0 to match
            ' coalesce(...,0) on the partner side.
            If Not supConsultaSQL("          SELECT idMovimento " & _
                             " FROM   " & funRetornaTabelaMovimentoIntegracao(parEhIntegracaoViaRede) & _
                             " WHERE  idAtualizacao = 0" & _
                              "  AND   dtMovimento = " & funSQLAjustaData(snpMovimentoIntegracao_VB6!dtMovimento.Value) & _
                              "  AND   idMovimento = " & 11 & _
                              "  AND   CdContaContabil = " & snpMovimentoIntegracao_VB6!cdContaContabil.Value & _
                              "  AND   cdDespesa = " & snpMovimentoIntegracao_VB6!cdDespesa.Value & _
                              "  AND   cdFornecedor = " & snpMovimentoIntegracao_VB6!cdFornecedor.Value & _
                              "  AND   cdUnidadeFinanceira = " & snpMovimentoIntegracao_VB6!cdUnidadeFinanceira.Value & _
                              "  AND   cdObjetoDespesa = " & snpMovimentoIntegracao_VB6!cdObjetoDespesa.Value & _
                              "  AND   idTipoLancamento = " & snpMovimentoIntegracao_VB6!idTipoLancamento.Value & _
                              "  AND   cdContaExercicioAPagar = " & snpMovimentoIntegracao_VB6!cdContaExercicioAPagar.Value & _
                              "  AND   cdBancoCaixa = " & snpMovimentoIntegracao_VB6!cdBancoCaixa.Value & _
                              "  AND   cdFonteRecurso = " & snpMovimentoIntegracao_VB6!cdFonteRecurso.Value & _
                              "  AND   cdCentroCusto = " & snpMovimentoIntegracao_VB6!cdCentroCusto.Value & _
                              "  AND   cdUnidadeGestora = " & snpMovimentoIntegracao_VB6!cdUnidadeGestora.Value & _
                              "  AND   coalesce(cdFornecedorRetencao,0) = " & snpMovimentoIntegracao_VB6!cdFornecedorRetencao.Value & _
                              "  AND   coalesce(cdConvenio,0) = " & If(Trim(snpMovimentoIntegracao_VB6!cdConvenio.Value) = "", 0, snpMovimentoIntegracao_VB6!cdConvenio.Value) & _
                              "  AND   coalesce(nrContrato,0) = " & If(Trim(snpMovimentoIntegracao_VB6!nrContrato.Value) = "", 0, snpMovimentoIntegracao_VB6!nrContrato.Value) & _
                              "  AND   coalesce(idEducacao,0) = " & If(Trim(snpMovimentoIntegracao_VB6!idEducacao.Value) = "", 0, snpMovimentoIntegracao_VB6!idEducacao.Value) & _
                              "  AND   coalesce(cdAplicacao,0) = " & If(Trim(snpMovimentoIntegracao_VB6!cdAplicacao.Value) = "", 0, snpMovimentoIntegracao_VB6!cdAplicacao.Value) & _
                              "  AND   coalesce(cdTCE,0) = " & If(Trim(snpMovimentoIntegracao_VB6!cdTCE.Value) = "", 0, snpMovimentoIntegracao_VB6!cdTCE.Value), 0, If(parEhIntegracaoViaRede = False, glbDataBaseMvtoODBC, glbDatabaseEmpresaODBC), snpMovimento) Then Exit Function

            ' The first row without a partner ends the check with False.
            If snpMovimento.EOF Then

                funidMovimento2EhValido = False

                Call snpMovimento.Close()

                Exit Function

            End If

            Call snpMovimentoIntegracao_VB6.MoveNext()

        Loop

        ' Reached when every movement-2 row found a partner, including when there are none.
        funidMovimento2EhValido = True

        If snpMovimento IsNot Nothing Then Call snpMovimento.Close()

        Call snpMovimentoIntegracao_VB6.Close()

    End Function

    ''' <summary>
    ''' Checks pending revenue rows (idMovimento 4) in the table picked by the flag. Each revenue
    ''' whose account has a retention for its UG must have a pending movement-12 row with the same
    ''' key and amount. It returns True when all such rows match or there are none.
    ''' </summary>
    Private Function funidMovimento4EhValido(Optional ByVal parEhIntegracaoViaRede As Boolean = False) As Boolean

        Dim snpMovimentoIntegracao_VB6 As DAORecordset = Nothing
        Dim snpMovimento As DAORecordset = Nothing

        funidMovimento4EhValido = False

        Dim locSQL As String

        locSQL = "         SELECT  idAtualizacao, dtMovimento, cdContaContabil, cdDespesa, "

        If Not supConsultaSQL(locSQL & _
                          "        nrEmpenho, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, " & _
                          "        idTipoLancamento, cdContaExercicioAPagar, cdBancoCaixa, " & _
                          "        vlMovimento, cdFonteRecurso, cdContraFonteRecurso, " & _
                          "        cdCentroCusto, cdUnidadeGestora, coalesce(cdFornecedorRetencao,0) as CdFornecedorRetencao, " & _
                          "        coalesce(cdConvenio,0) as CdConvenio, coalesce(nrContrato,0) as nrContrato, coalesce(idEducacao,0) As idEducacao, coalesce(cdAplicacao,0) as CdAplicacao, coalesce(cdTCE,0) As cdTCE, " & _
                          "        cdTipoRegimePrevidenciario, vlPercentualContribuicao, vlBasedeCalculo " & _
                         " FROM   " & funRetornaTabelaMovimentoIntegracao(parEhIntegracaoViaRede) & _
                         " WHERE  idMovimento = " & 4 & _
                          "  AND   idAtualizacao = 0", 0, If(parEhIntegracaoViaRede = False, glbDataBaseMvtoODBC, glbDatabaseEmpresaODBC), snpMovimentoIntegracao_VB6) Then Exit Function

        Do While Not snpMovimentoIntegracao_VB6.EOF

            ' Only accounts listed for this UG in DATAVIEW_PPARETENCAO_TODA_SITUACAO with idTipo 1
            ' or 2 need a partner. This lookup always uses the movement database, whichever table
            ' is being checked.
            If Not supConsultaSQL("          SELECT cdRetencao" & _
                              " FROM   DATAVIEW_PPARETENCAO_TODA_SITUACAO" & _
                              " WHERE  cdContaContabil = " & snpMovimentoIntegracao_VB6!cdContaContabil.Value & _
                              "  AND   cdUnidadeGestora = " & snpMovimentoIntegracao_VB6!cdUnidadeGestora.Value & _
                              "  AND   idTipo in (1,2) ", 0, glbDataBaseMvtoODBC, snpMovimento) Then Exit Function

            If snpMovimento.EOF = False Then

                'Como a receita simples nao pode existir, mas integrar a tentiva de receita confitante com retenção a pagar
                locSQL = "          SELECT idMovimento " & _
                                         " FROM   " & funRetornaTabelaMovimentoIntegracao(parEhIntegracaoViaRede) & _
                                         " WHERE  idAtualizacao = 0" & _
                                          "  AND   dtMovimento = " & funSQLAjustaData(snpMovimentoIntegracao_VB6!dtMovimento.Value) & _
                                          "  AND   idMovimento = " & 12 & _
                                          "  AND   CdContaContabil = " & snpMovimentoIntegracao_VB6!cdContaContabil.Value & _
                                          "  AND   cdDespesa = " & snpMovimentoIntegracao_VB6!cdDespesa.Value & _
                                          "  AND   cdFornecedor = " & snpMovimentoIntegracao_VB6!cdFornecedor.Value & _
                                          "  AND   cdUnidadeFinanceira = " & snpMovimentoIntegracao_VB6!cdUnidadeFinanceira.Value & _
                                          "  AND   cdObjetoDespesa = " & snpMovimentoIntegracao_VB6!cdObjetoDespesa.Value & _
                                          "  AND   idTipoLancamento = " & snpMovimentoIntegracao_VB6!idTipoLancamento.Value & _
                                          "  AND   cdContaExercicioAPagar = " & snpMovimentoIntegracao_VB6!cdContaExercicioAPagar.Value & _
                                          "  AND   cdBancoCaixa = " & snpMovimentoIntegracao_VB6!cdBancoCaixa.Value
                ' Unlike the movement-2 check, the movement-12 partner must also carry the same
                ' vlMovimento. A revenue of 250.00 needs a 250.00 retention row.
                locSQL = locSQL & _
                                  "  AND   vlMovimento = " & supConverteNumeroFormatoAmericano(snpMovimentoIntegracao_VB6!vlMovimento.Value) & _
                                  "  AND   cdFonteRecurso = " & snpMovimentoIntegracao_VB6!cdFonteRecurso.Value & _
                                  "  AND   cdCentroCusto = " & snpMovimentoIntegracao_VB6!cdCentroCusto.Value & _
                                  "  AND   cdUnidadeGestora = " & snpMovimentoIntegracao_VB6!cdUnidadeGestora.Value & _
                                  "  AND   coalesce(cdFornecedorRetencao,0) = " & snpMovimentoIntegracao_VB6!cdFornecedorRetencao.Value & _
                                  "  AND   coalesce(cdConvenio,0) = " & If(Trim(snpMovimentoIntegracao_VB6!cdConvenio.Value) = "", 0, snpMovimentoIntegracao_VB6!cdConvenio.Value) & _
                                  "  AND   coalesce(nrContrato,0) = " & If(Trim(snpMovimentoIntegracao_VB6!nrContrato.Value) = "", 0, snpMovimentoIntegracao_VB6!nrContrato.Value) & _
                                  "  AND   coalesce(idEducacao,0) = " & If(Trim(snpMovimentoIntegracao_VB6!idEducacao.Value) = "", 0, snpMovimentoIntegracao_VB6!idEducacao.Value) & _
                                  "  AND   coalesce(cdAplicacao,0) = " & If(Trim(snpMovimentoIntegracao_VB6!cdAplicacao.Value) = "", 0, snpMovimentoIntegracao_VB6!cdAplicacao.Value) & _
                                  "  AND   coalesce(cdTCE,0) = " & If(Trim(snpMovimentoIntegracao_VB6!cdTCE.Value) = "", 0, snpMovimentoIntegracao_VB6!cdTCE.Value)

                If Not supConsultaSQL(locSQL, 0, If(parEhIntegracaoViaRede = False, glbDataBaseMvtoODBC, glbDatabaseEmpresaODBC), snpMovimento) Then Exit Function

                ' A retention revenue without its partner ends the check with False.
                If snpMovimento.EOF Then

                    funidMovimento4EhValido = False

                    Call snpMovimento.Close()

                    Exit Function

                End If

            End If

            Call snpMovimentoIntegracao_VB6.MoveNext()

        Loop

        funidMovimento4EhValido = True

        If snpMovimento IsNot Nothing Then Call snpMovimento.Close()

        Call snpMovimentoIntegracao_VB6.Close()

    End Function

    Private Function funRetornaTabelaMovimentoIntegracao(ByVal parEhIntegracaoViaRede As Boolean) As String

        ' True selects the company-side table MovimentoIntegracaoGPCP, and False selects
        ' MovimentoIntegracaoGP.
        If (parEhIntegracaoViaRede) Then

            funRetornaTabelaMovimentoIntegracao = "MovimentoIntegracaoGPCP"

        Else

            funRetornaTabelaMovimentoIntegracao = "MovimentoIntegracaoGP"

        End If

    End Function

    Private Function funEhIntegridadeValidaES(ByVal parEhIntegracaoViaRede As Boolean) As Boolean

        Dim locSQL As String

        funEhIntegridadeValidaES = False

        ' The grouped columns form the row key plus cdTipoRegimePrevidenciario and
        ' vlPercentualContribuicao. Amounts, cdBancoCaixa and cdContraFonteRecurso do not count,
        ' and rows of every idAtualizacao are included.
        locSQL = "          SELECT    dtMovimento,idMovimento,cdContaContabil,cdDespesa "
        locSQL = locSQL & "          ,nrEmpenho,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa "
        locSQL = locSQL & "          ,idTipoLancamento,cdContaExercicioAPagar,cdFonteRecurso,cdCentroCusto "
        locSQL = locSQL & "          ,cdUnidadeGestora,cdFornecedorRetencao,cdAplicacao,cdTCE,cdTipoRegimePrevidenciario "
        locSQL = locSQL & "          ,vlPercentualContribuicao "
        locSQL = locSQL & "   FROM    " & funRetornaTabelaMovimentoIntegracao(parEhIntegracaoViaRede)
        locSQL = locSQL & " GROUP BY  dtMovimento,idMovimento,cdContaContabil,cdDespesa "
        locSQL = locSQL & "          ,nrEmpenho,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa "
        locSQL = locSQL & "          ,idTipoLancamento,cdContaExercicioAPagar,cdFonteRecurso,cdCentroCusto "
        locSQL = locSQL & "          ,cdUnidadeGestora,cdFornecedorRetencao,cdAplicacao,cdTCE,cdTipoRegimePrevidenciario "
        locSQL = locSQL & "          ,vlPercentualContribuicao "
        locSQL = locSQL & " HAVING COUNT(*) > 1 "

        Dim snpTabelaMovimentacao As DAORecordset = Nothing

        If supConsultaSQL(locSQL, 0, If(parEhIntegracaoViaRede = False, glbDataBaseMvtoODBC, glbDatabaseEmpresaODBC), snpTabelaMovimentacao) Then

            ' True only when the query runs and returns no group. Any key shared by two or more
            ' rows (COUNT(*) > 1) makes EOF False, and so does a failed query.
            funEhIntegridadeValidaES = snpTabelaMovimentacao.EOF

        End If

    End Function

    Private Function funEhIntegridadeValida(ByVal parEhIntegracaoViaRede As Boolean) As Boolean

        Dim locSQL As String

        funEhIntegridadeValida = False

        ' Same duplicate test as the ES variant, without the two pension columns. Rows that differ
        ' only in regime or percentage count as duplicates here.
        locSQL = "          SELECT    dtMovimento,idMovimento,cdContaContabil,cdDespesa "
        locSQL = locSQL & "          ,nrEmpenho,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa "
        locSQL = locSQL & "          ,idTipoLancamento,cdContaExercicioAPagar,cdFonteRecurso,cdCentroCusto "
        locSQL = locSQL & "          ,cdUnidadeGestora,cdFornecedorRetencao,cdAplicacao,cdTCE "
        locSQL = locSQL & "   FROM    " & funRetornaTabelaMovimentoIntegracao(parEhIntegracaoViaRede)
        locSQL = locSQL & " GROUP BY  dtMovimento,idMovimento,cdContaContabil,cdDespesa "
        locSQL = locSQL & "          ,nrEmpenho,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa "
        locSQL = locSQL & "          ,idTipoLancamento,cdContaExercicioAPagar,cdFonteRecurso,cdCentroCusto "
        locSQL = locSQL & "          ,cdUnidadeGestora,cdFornecedorRetencao,cdAplicacao,cdTCE "
        locSQL = locSQL & " HAVING COUNT(*) > 1 "

        Dim snpTabelaMovimentacao As DAORecordset = Nothing

        If supConsultaSQL(locSQL, 0, If(parEhIntegracaoViaRede = False, glbDataBaseMvtoODBC, glbDatabaseEmpresaODBC), snpTabelaMovimentacao) Then

            ' True only when the query succeeds and finds no duplicated key.
            funEhIntegridadeValida = snpTabelaMovimentacao.EOF

        End If

    End Function

    ''' <summary>
    ''' Sets the exercise and UF that choose the ES rules, opens the databases, and checks the
    ''' company-side table for duplicated keys. It returns True only when the open succeeds and no
    ''' duplicate is found.
    ''' </summary>
    Public Function funEhMovimentoIntegracaoGPValido(ByVal pardtMovimento As Date, Optional ByVal parUFPrefeitura As String = "") As Boolean

        glbExercicio = Year(pardtMovimento)
        glbUFPrefeitura = parUFPrefeitura

        funEhMovimentoIntegracaoGPValido = False

        If Not funAbreBancoDadosCP("GPcetil", Year(pardtMovimento)) Then Exit Function

        ' ES from 2017 uses the key that includes the pension columns; every other case uses the
        ' shorter key. Both test MovimentoIntegracaoGPCP on the company database.
        If funEhEspiritoSantoExercicioMaiorIgual2017() Then

            If Not funEhIntegridadeValidaES(True) Then Exit Function

        Else

            If Not funEhIntegridadeValida(True) Then Exit Function

        End If

        ' Both connections are closed before True is returned.
        Call FechaBanco()

        funEhMovimentoIntegracaoGPValido = True

    End Function

End Module

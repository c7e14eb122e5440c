' Reads the command-line arguments and sends control to one of four startup paths: the GP, LC and
' AR branches each load their own data controller and show a modal window, while any other first
' argument is taken as a CP data directory. The CP path fills many shared globals (directory,
' year, user, SQL prefix) and then opens a family of ODBC connections that are all derived from
' the main connection string by swapping what follows "DATABASE=". funAbreBancoDadosSQL relies on
' funCriaSecaoODBC32 to add an [ODBC32] section to CPODBC.INI when needed, and it may rewrite
' PAODBC.INI through CriaOdbc while locating the PPA database. funFDCamposInternos and
' subIncluiMenus are passed to glbRotinas.Inicializa as callbacks, and exceptions caught by Main
' are appended to a log file by WriteLog.
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modRotinas
Imports Torravo.CP.modControleVersao
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.CP.modAcessoSistema
Imports Torravo.CP.modFuncoesGerais
Imports JALTENOR.AR.Repositorio
Imports JALTENOR.AR.Aplicacao
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Module modPrincipal

    ''' <summary>
    ''' The first argument selects the branch, and the meaning of every later position depends on
    ''' that branch. An index past the end of the array raises an exception, which the outer Catch
    ''' writes to the log file rather than showing to the user.
    ''' </summary>
    Public Sub Main(ByVal parametros() As String)
        Try
            Application.EnableVisualStyles()

            ' An empty argument list shows a message and returns before the logger is created.
            If (parametros.Length <= 0) Then
                MsgBox("Parâmetros insuficientes para abertura do módulo.", MsgBoxStyle.Information, "Mensagem Informativa")
                Exit Sub
            End If

            Dim logger As New clsHelper_Log

            logger.Initialize()

            If IADataController.IsGP(parametros(0)) Then
                ' A missing or empty company code raises an exception that goes only to the log
                ' file, so the user sees no message.
                If parametros.Count < 2 OrElse parametros(1) = String.Empty Then
                    Throw New Exception("Código da Empresa não informado.")
                End If

                'parametros(1) - código da empresa

                Dim _codigoEmpresa As Integer = Integer.Parse(parametros(1))

                clsBO_ParametrosSistema.codigoEmpresa = _codigoEmpresa
                ' In this branch the year arrives in the third position, after the company code.
                clsBO_ParametrosSistema.anoContabil = parametros(2)

                IADataController.LoadGP(parametros(0), _codigoEmpresa)

                frmTransmitirGP.ShowDialog()
            ElseIf IADataController.IsLC(parametros(0)) Then

                ' LC positions are: 0 the INI parameter, 1 the year, 2 the user code, 3 the window
                ' caption and 4 the caller's version number.
                clsBO_ParametrosSistema.anoContabil = parametros(1)
                clsBO_ParametrosSistema.CdUsuarioSistema = CInt(parametros(2))
                clsBO_ParametrosSistema.ParametroIniLC = parametros(0)

                IADataController.LoadLC(clsBO_ParametrosSistema.ParametroIniLC)

                Dim frmGeracaoLocal As New frmGeracaoLC
                ' CType to Short throws if the year text is not numeric, and the outer Catch logs
                ' that exception.
                frmGeracaoLocal.AnoExercicio = CType(parametros(1), Short)
                frmGeracaoLocal.Text = parametros(3) 'App.Path
                ' OrElse short-circuits, so CLng runs only when a fifth argument exists. The
                ' custom format "000\.00\.00" prints 5180107 as "518.01.07" in the warning. End
                ' then stops the process at once.
                If parametros.Count() < 5 OrElse CLng(parametros(4)) < 5180107 Then
                    MessageBox.Show(String.Format("É necessário atualizar o TORRAVO LC com kit a partir da versão {0}. ", Convert.ToUInt64(5180107).ToString("000\.00\.00")), "ADVERTÊNCIA", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End
                End If

                frmGeracaoLocal.ShowDialog()
            ElseIf IADataController.IsAR(parametros(0)) Then

                ' The AR branch has its own handler, so its failures show the full exception text
                ' in a message box and never reach the log file.
                Try
                    ' The AR database connection is opened before the forms are created and before
                    ' the versioning scripts run, and both steps receive the same first argument.
                    InicializacaoServico.IniciarConexaoBancoAR(parametros(0))

                    Dim contribuinteServico As New ContribuinteServico
                    Dim frmAR As New mdiPrincipalAR

                    ' Realiza o versionamento do módulo AR
                    ModuloCargaInicialScripts.ExecutarVersionamento(parametros(0))

                    ' The user code is converted to Short, so non-numeric or out-of-range text
                    ' throws and lands in the inner Catch.
                    frmAR._codigoUsuarioAR = CType(parametros(1), Short)   ' Código do Usuário do módulo AR
                    frmAR._nomeUsuarioAR = CType(parametros(2), String)  ' Nome do Usuário do módulo AR

                    frmAR.ShowDialog()
                Catch ex As Exception
                    MsgBox(ex.ToString, MsgBoxStyle.Critical, "Mensagem de Erro")
                End Try

            Else
                ' InitializeLibrary runs before the CP startup, and four arguments are required
                ' here: directory, year, SQL prefix and user code.
                InitializeLibrary()
                subInicializaCP(parametros(0), parametros(1), parametros(2), parametros(3))
            End If

        Catch ex As Exception
            WriteLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The parameters are untyped, so the string concatenation and the CInt conversion below happen
    ''' at run time. Cabec is an Object, so ShowDialog is late-bound.
    ''' </summary>
    Public Sub subInicializaCP(ByVal parCaminhoDiretorio, ByVal parExercicio, ByVal parSufixo, ByVal parCdUsuario)
        Dim Cabec As Object
        Cabec = New mdiPrincipalCP

        ' The CP data controller is loaded from CPODBC.INI in the given directory, with the year
        ' converted to Integer.
        IADataController.LoadCP(parCaminhoDiretorio & "\CPODBC.INI", CInt(parExercicio))

        clsBO_ParametrosSistema.anoContabil = parExercicio

        glbCaminhoDiretorio = parCaminhoDiretorio
        glbExercicio = parExercicio

        glbnmSistema = "CPcetil - Contabilidade Pública"

        ' The identifier stays "IAcetil" while the library initializes and is switched to
        ' "CPcetil" once the databases are open.
        glbGenericas.CodigoIdentificadorSistema = "IAcetil"

        glbSistema = Torravo.CP.enumSistema.enumRFcetil

        glbModulo = Torravo.CP.enumModulo.numIACETIL

        glbPlataforma = 2 '  Plataforma SQL Server

        glbIgnoraMensagemTransacoesAninhadas = True

        glbCdUsuario = parCdUsuario
        ' From here on, a statement that raises an error is skipped and execution goes on with the
        ' next statement of this procedure.
        On Error Resume Next

        ' Inicializa receives the version number, the VB6 compatibility objects and the two
        ' callback addresses. If it reports failure, the application exits and End stops the
        ' process.
        If Not glbRotinas.Inicializa("CPcetil", 5220101, App6, Forms6, Screen6, AddressOf funFDCamposInternos, AddressOf subIncluiMenus) Then

            Call ApplicationExit6()
            End

        End If

        glbVersaoRelease = fugRetornaNumeroRelease()

        ' Only a single space counts as "no database selected" here; an empty string does not
        ' match this test.
        If glbCaminhoDiretorio = " " Then
            MsgBox6("M0052 - Nenhum banco de dados selecionado! ", 16, "Mensagem")
            Call ApplicationExit6()
            End

        End If

        Call sugMontaPrefixoSQL()

        ' Takes the drive letter and colon, for example "C:" from "C:\Dados". ChDir then makes the
        ' data directory current, so relative file names resolve against it.
        ChDrive(Left(glbCaminhoDiretorio, 2))

        ChDir(glbCaminhoDiretorio)

        Dim funNomeUsuarios, funSenhaUsuarios As String

        funNomeUsuarios = "TORRAVO" : funSenhaUsuarios = "<DB_DEFAULT_PASSWORD>"

        Call SugAjustarConfiguracoesSumask(glbExercicio)

        ' A backslash is added only when the path lacks one, so "C:\App" and "C:\App\" both yield
        ' "C:\App\SYSTEM.MDA".
        DBEngine6.SystemDB = App6.Path & IIf(Right(Trim(App6.Path), 1) = "\", "", "\") & "SYSTEM.MDA"

        DBEngine6.DefaultUser = funNomeUsuarios : DBEngine6.DefaultPassword = funSenhaUsuarios

        App6.HelpFile = System.IO.Path.Combine(App6.Path, "TORRAVO_IA.chm")


        ' glbPrefixoSql must be set before the databases are opened, because every database name
        ' there begins with it.
        glbPrefixoSql = parSufixo

        If funAbreBancoDadosSQL = False Then
            MsgBox6("Problemas na abertura do banco de dados!", vbOKOnly + vbCritical)
            Call ApplicationExit6()
            End

        End If

        glbGenericas.CodigoIdentificadorSistema = "CPcetil"
        glbGenericas.PropriedadeTemporaria("DuplaCustodiaAcao") = True

        ' Parameters are read from the open databases into glbParametroDTO, which feeds the three
        ' globals below.
        Call sugCarregaParametros()

        glbnmPrefeitura = glbParametroDTO.nmPrefeitura
        glbDtExpiracao = glbParametroDTO.dtExpiracao
        glbTipoInstituicao = glbParametroDTO.idTipoInstituicao

        ' The main connection becomes the IACETIL one, replacing the connection chosen at the end
        ' of funAbreBancoDadosSQL.
        glbDataBaseODBC = glbDataBaseIAODBC

        Call funPermissaoUG(parCdUsuario)

        ' The main window is modal, so this procedure, and Main with it, returns only after that
        ' window closes.
        Cabec.ShowDialog()
    End Sub
    ''' <summary>
    ''' Keeps the DATABASE name from [ODBC32] in PAODBC.INI up to and including the underscore of
    ''' "_PPA". For example, "CLI_PPA" gives InStr 4, so the result is "CLI_". A name without "_PPA"
    ''' makes InStr return 0, and Left then gives an empty string.
    ''' </summary>
    Private Sub subPreencheVariaveisGlobais()
        Dim sb As New System.Text.StringBuilder

        Dim iniFile As String = ""

        Dim PAINIFUL As String = ""

        Dim tamanhoString As Integer = 0

        Dim retorno As String = ""

        If glbCaminhoDiretorio <> "" Then
            iniFile = glbCaminhoDiretorio & "\PAODBC.INI"
        Else
            iniFile = "PAODBC.INI"
        End If

        ' A name containing a backslash is used as a full path; a bare name is resolved against
        ' the application path.
        If InStr(iniFile, "\") > 0 Then
            PAINIFUL = iniFile
        Else
            PAINIFUL = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & iniFile
        End If

        ' The API fills this 128-space buffer and returns the count of characters copied, so Left
        ' cuts off the unused padding.
        retorno = Space(128)

        tamanhoString = GetPrivateProfileString("ODBC32", "DATABASE", "", retorno, 128, PAINIFUL)

        If tamanhoString > 0 Then
            glbPrefixoPPA = Left(retorno, tamanhoString)

            glbPrefixoPPA = Left(glbPrefixoPPA, InStr(UCase(glbPrefixoPPA), "_PPA"))
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when execution reaches the end; every failure exits early with the False
    ''' set below. It opens the main connection and then the CPE and CPI (both with the year
    ''' appended), CPT, CPO and IACETIL connections. Each one is switched to us_english so the
    ''' server reads date literals and month names in English form.
    ''' </summary>
    Public Function funAbreBancoDadosSQL() As Boolean

        funAbreBancoDadosSQL = False

        ' With no directory set, a bare file name is used, and funCriaSecaoODBC32 resolves it
        ' against the application path.
        If Not funCriaSecaoODBC32(If(glbCaminhoDiretorio <> "", glbCaminhoDiretorio & "\CPODBC.INI", "CPODBC.INI")) Then
            Exit Function

        End If

        ' Seta a variável global (módulo SULIB) glbPathDatabase para, através do módulo SULIB, a função 
        'supAbreBancoDadosODBC poder achar o arquivo .INI, da mesma forma que na DatabaseToDatabase
        glbPathDatabase = glbCaminhoDiretorio

        If Not supAbreBancoDadosODBC(If(glbCaminhoDiretorio <> "", glbCaminhoDiretorio & "\CPODBC.INI", "CPODBC.INI"), "ODBC32") Then
            Exit Function

        End If

        ' The main connection is kept as the CP connection because glbDataBaseODBC is reassigned
        ' at the end of this function.
        glbDataBaseCPODBC = glbDataBaseODBC
        ' A QueryTimeout of 0 lets queries run without a time limit; each connection below repeats
        ' this.
        glbDataBaseCPODBC.QueryTimeout = 0

        ' InStr finds the "D" of "DATABASE=", and adding 8 reaches the "=", so Left keeps
        ' "ODBC;DSN=X;DATABASE=" from "ODBC;DSN=X;DATABASE=ABC;UID=U". Prefix, "CPE" and the year
        ' are then appended, and anything after the original database name is dropped.
        glbDatabaseMvtoODBC = glbWorkSpace.OpenDatabase("", dbDriverNoPrompt, False, Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & glbPrefixoSql & "CPE" & glbExercicio & ";")

        ' Open failures are detected through Err and reported with the translated error text, then
        ' the function returns False.
        If Err.Number > 0 Then
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & Chr(13) & vbCr & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, "Mensagem")
            Exit Function

        End If

        glbDatabaseMvtoODBC.QueryTimeout = 0
        glbSQL = "SET LANGUAGE us_english"

        If Not supCreateRecordset(glbSQL, rdSQLPassThrough, glbDatabaseMvto, glbDatabaseMvtoODBC, rsSnapshot, glbPlataforma) Then
            Exit Function

        End If

        glbDataBaseTCODBC = glbWorkSpace.OpenDatabase("", dbDriverNoPrompt, False, Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & glbPrefixoSql & "CPI" & glbExercicio & ";")

        If Err.Number > 0 Then
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & Chr(13) & vbCr & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, "Mensagem")
            Exit Function

        End If

        glbDataBaseTCODBC.QueryTimeout = 0
        glbSQL = "SET LANGUAGE us_english"

        If Not supCreateRecordset(glbSQL, rdSQLPassThrough, glbDataBaseTC, glbDataBaseTCODBC, rsSnapshot, glbPlataforma) Then
            Exit Function

        End If

        ' CPT and CPO take no year suffix, unlike CPE and CPI.
        glbDataBaseSTODBC = glbWorkSpace.OpenDatabase("", dbDriverNoPrompt, False, Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & glbPrefixoSql & "CPT;")

        If Err.Number > 0 Then
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & Chr(13) & vbCr & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, "Mensagem")
            Exit Function

        End If

        glbDataBaseSTODBC.QueryTimeout = 0
        glbSQL = "SET LANGUAGE us_english"

        If Not supCreateRecordset(glbSQL, rdSQLPassThrough, glbDataBaseST, glbDataBaseSTODBC, rsSnapshot, glbPlataforma) Then
            Exit Function

        End If

        glbDataBaseORODBC = glbWorkSpace.OpenDatabase("", dbDriverNoPrompt, False, Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & glbPrefixoSql & "CPO;")

        If Err.Number > 0 Then
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & Chr(13) & vbCr & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, "Mensagem")
            Exit Function

        End If

        glbDataBaseORODBC.QueryTimeout = 0
        glbSQL = "SET LANGUAGE us_english"

        If Not supCreateRecordset(glbSQL, rdSQLPassThrough, glbDataBaseOR, glbDataBaseORODBC, rsSnapshot, glbPlataforma) Then
            Exit Function

        End If
        glbDataBaseIAODBC = glbWorkSpace.OpenDatabase("", dbDriverNoPrompt, False, Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & glbPrefixoSql & "IACETIL;")

        If Err.Number > 0 Then
            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & Chr(13) & vbCr & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, "Mensagem")

            Exit Function

        End If

        glbDataBaseIAODBC.QueryTimeout = 0
        glbSQL = "SET LANGUAGE us_english"

        ' IACETIL is the only connection that passes Nothing as the paired database object.
        If Not supCreateRecordset(glbSQL, rdSQLPassThrough, Nothing, glbDataBaseIAODBC, rsSnapshot, glbPlataforma) Then
            Exit Function

        End If
        glbMsg = ""
        Dim PPAINIFUL As String = "", CPINIFUL As String = "", CPNOME As String = "", PPANOME As String = "", ResultadoCP As Short
        Dim CPN As String = "", CPNA() As String, cc As Short, HandlePPA As String

        ' The PPA lookup happens only on platform 2; other platforms go straight to opening the
        ' connection named in PAODBC.INI.
        If glbPlataforma = 2 Then

            If glbCaminhoDiretorio <> "" Then

                CPINIFUL = glbCaminhoDiretorio & "\PAODBC.INI"

            Else

                CPINIFUL = "PAODBC.INI"

            End If

            If InStr(CPINIFUL, "\") > 0 Then

                PPAINIFUL = CPINIFUL

            Else

                PPAINIFUL = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & CPINIFUL

            End If

            Dim rtnStringCP As String

            rtnStringCP = Space(128)

            ResultadoCP = GetPrivateProfileString("ODBC32", "DATABASE", "", rtnStringCP, 128, PPAINIFUL)

            If ResultadoCP > 0 Then

                CPNOME = Left(rtnStringCP, ResultadoCP)

            End If

            If CPNOME <> "" Then

                ' Single quotes in the name are doubled so it stays inside the SQL string literal.
                glbSQL = "SELECT NAME FROM MASTER.DBO.SYSDATABASES WHERE NAME = '" & Replace(CPNOME, "'", "''") & "'"

                If Not supCreateRecordset(glbSQL, rdSQLDefault, glbDatabaseMvto, glbDatabaseMvtoODBC, rsDynaset, glbPlataforma) Then

                    Exit Function

                End If

                ' A name that is absent from the server falls through to deriving one from the CP
                ' connection string.
                If glbSnapShot.EOF Then GoTo PROBLEMASCP

                GoTo PPAJACADASTRADO

            End If

' The loop keeps the text of the last "database=" entry. Removing "_cpc" and the two-digit year
' and then appending "PPA" turns, for example, "MUN_CPC" followed by the year digits into
' "MUN_PPA".
PROBLEMASCP:

            CPNOME = ""
            CPN = glbDataBaseCPODBC.Connect
            CPNA = Split6(CPN, ";", -1) 'FAZ COM STRING

            For cc = 1 To UBound6(CPNA, 1)

                If InStr(1, CPNA(cc), "database=", CompareMethod.Text) > 0 Then

                    CPN = Replace(CPNA(cc), "database=", "", 1, -1, CompareMethod.Text)

                End If

            Next

            If CPN = "" Then

                supSMsgBox("Não foi possível obter o a conexão do Banco CPO.", 48)
                Call ApplicationExit6()

                Exit Function

            End If


            CPN = Replace(CPN, "_cpc", "_", 1, -1, CompareMethod.Text)
            ' Formatting 1 January of the exercise year with "YY" gives its two digits, which are
            ' removed wherever they appear in the name.
            CPN = Replace(CPN, Format6("01/01/" & glbExercicio, "YY"), "", 1, -1, CompareMethod.Text)
            CPNOME = CPN & "PPA"


            glbSQL = "SELECT NAME FROM MASTER.DBO.SYSDATABASES WHERE NAME = '" & Replace(CPNOME, "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, rdSQLDefault, glbDatabaseMvto, glbDatabaseMvtoODBC, rsDynaset, glbPlataforma) Then

                Exit Function

            End If

            ' When no PPA database exists, the message is stored in glbMsg and the PPA connection
            ' is skipped, yet the function still returns True. "@@@.@@.@@" prints 5220101 as
            ' "522.01.01".
            If glbSnapShot.EOF Then

                glbMsg = "O banco de dados do PPA não existe. Efetue a entrada no sistema na versão anterior para a criação deste banco de dados ou, caso possua o mesmo, restaure-o na versão 509.01.00 para posteriormente efetuar a atualização da versão " & Format6(5220101, "@@@.@@.@@") & "!"

                GoTo PPAOK

            Else

                ' A PPA database that exists is written into PAODBC.INI, so the code below opens
                ' it by that name.
                If CriaOdbc(glbCaminhoDiretorio, "PAODBC.INI", CPNOME) = False Then

                    Exit Function

                End If

            End If

        End If

PPAJACADASTRADO:
        ' Err is cleared so errors skipped earlier do not trip the check after opening the PPA
        ' connection.
        Err.Number = 0

        HandlePPA = Space(128)

        ResultadoCP = GetPrivateProfileString("ODBC32", "DATABASE", "", HandlePPA, 128, glbCaminhoDiretorio & "\PAODBC.INI")

        CPINIFUL = "" 'Apontando para banco de dados de produção , não o que o usuário colocar no PAODBC.INI
        If ResultadoCP > 0 Then

            CPINIFUL = Left(HandlePPA, ResultadoCP)

        End If

        ' If the INI holds no name, the connection string ends in "DATABASE=;".
        glbDataBasePAODBC = glbWorkSpace.OpenDatabase("", dbDriverNoPrompt, False, Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & CPINIFUL & ";")

        If Err.Number > 0 Then

            MsgBox6("M0089 - Não foi possível abrir o banco de dados através de uma conexão ODBC." & Chr(13) & vbCr & supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, "Mensagem")

            Exit Function

        End If

        glbDataBasePAODBC.QueryTimeout = 0

        glbSQL = "SET LANGUAGE us_english"

        If Not supCreateRecordset(glbSQL, rdSQLPassThrough, glbDataBasePA, glbDataBasePAODBC, rsSnapshot, glbPlataforma) Then

            Exit Function

        End If

        ' Probe query on the LDO table. If it fails, the database name is pulled from the PPA
        ' connection string; a name found counts as success, and no name returns False after a
        ' warning.
        glbSQL = "SELECT top 1 dtAnoReferencia FROM LDO "

        If Not supCreateRecordset(glbSQL, rdSQLPassThrough, glbDataBasePA, glbDataBasePAODBC, rsDynaset, glbPlataforma) Then

            glbSnapShot.Close()

            CPN = glbDataBasePAODBC.Connect
            CPNA = Split6(CPN, ";", -1) 'FAZ COM STRING

            For cc = 1 To UBound6(CPNA, 1)

                If InStr(1, CPNA(cc), "database=", CompareMethod.Text) > 0 Then

                    CPN = Replace(CPNA(cc), "database=", "", 1, -1, CompareMethod.Text)

                End If

            Next

            If CPN <> "" Then
                GoTo PPAOK
            Else
                supSMsgBox("Não foi possível obter o a conexão do Banco PPA.", 48)
            End If

            Exit Function

        End If

        glbSnapShot.Close()

PPAOK:

        ' The final main connection follows SISTEMA_ENTRADA. Any other value leaves the connection
        ' opened by supAbreBancoDadosODBC in place.
        If SISTEMA_ENTRADA = "CPcetil" Or SISTEMA_ENTRADA = "RFcetil" Or SISTEMA_ENTRADA = "IAcetil" Then

            glbDataBaseODBC = glbDataBaseCPODBC

        ElseIf SISTEMA_ENTRADA = "ORcetil" Then

            glbDataBaseODBC = glbDataBaseORODBC

        ElseIf SISTEMA_ENTRADA = "STcetil" Then

            glbDataBaseODBC = glbDataBaseSTODBC

        End If

        funAbreBancoDadosSQL = True

        Exit Function

    End Function
    ''' <summary>
    ''' Reads PLATAFORMA from [DATABASE] and uses 1 when it is missing. For any other platform with
    ''' no DSN under [ODBC32], it copies DSN, DATABASE, UID and PWD from [ODBC] into a new [ODBC32]
    ''' section appended to the file. It returns True whenever it completes.
    ''' </summary>
    Public Function funCriaSecaoODBC32(ByVal parINI As String) As Boolean
        Dim ODBCINIFULL As String = ""

        Dim ResultadoODBC As Short

        Dim HandleODBC As String

        Dim DSNODBC As String, DatabaseODBC As String, UIDODBC As String, PWDODBC As String

        DSNODBC = "" : DatabaseODBC = "" : UIDODBC = "" : PWDODBC = ""

        If InStr(parINI, "\") > 0 Then

            ODBCINIFULL = parINI

        Else

            ODBCINIFULL = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & parINI

        End If

        HandleODBC = Space(128)

        ResultadoODBC = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", HandleODBC, 128, ODBCINIFULL)

        If ResultadoODBC > 0 Then

            ' The text is converted implicitly to the numeric global, so a non-numeric value
            ' raises an error.
            glbPlataforma = Left(HandleODBC, ResultadoODBC)

        Else

            glbPlataforma = 1

        End If

        Dim arqOBDC
        arqOBDC = Nothing

        If glbPlataforma <> 1 Then

            HandleODBC = Space(128)

            ResultadoODBC = GetPrivateProfileString("ODBC32", "DSN", "", HandleODBC, 128, ODBCINIFULL)

            If ResultadoODBC = 0 Then

                HandleODBC = Space(128)

                ResultadoODBC = GetPrivateProfileString("ODBC", "DSN", "", HandleODBC, 128, ODBCINIFULL)

                If ResultadoODBC > 0 Then

                    ' Each copied key is written as "KEY = value". A key missing from [ODBC]
                    ' leaves an empty line in its place.
                    DSNODBC = "DSN = " & Left(HandleODBC, ResultadoODBC)

                End If

                HandleODBC = Space(128)

                ResultadoODBC = GetPrivateProfileString("ODBC", "DATABASE", "", HandleODBC, 128, ODBCINIFULL)

                If ResultadoODBC > 0 Then

                    DatabaseODBC = "DATABASE = " & Left(HandleODBC, ResultadoODBC)

                End If

                HandleODBC = Space(128)

                ResultadoODBC = GetPrivateProfileString("ODBC", "UID", "", HandleODBC, 128, ODBCINIFULL)

                If ResultadoODBC > 0 Then

                    UIDODBC = "UID = " & Left(HandleODBC, ResultadoODBC)

                End If

                HandleODBC = Space(128)

                ResultadoODBC = GetPrivateProfileString("ODBC", "PWD", "", HandleODBC, 128, ODBCINIFULL)

                If ResultadoODBC > 0 Then

                    PWDODBC = "PWD = " & Left(HandleODBC, ResultadoODBC)

                End If

                arqOBDC = FreeFile6()

                FileOpen6(arqOBDC, parINI, OpenMode.Append, OpenAccess.[Default], OpenShare.Default, -1)

                ' The leading blank line separates the new section from whatever the file already
                ' ends with.
                FilePrintLine6(arqOBDC, "")

                FilePrintLine6(arqOBDC, "[ODBC32]")

                FilePrintLine6(arqOBDC, DSNODBC)

                FilePrintLine6(arqOBDC, DatabaseODBC)

                FilePrintLine6(arqOBDC, UIDODBC)

                FilePrintLine6(arqOBDC, PWDODBC)

                FileClose6(arqOBDC)

            End If

        End If
        funCriaSecaoODBC32 = True

        Exit Function

    End Function

    ''' <summary>
    ''' Writes PATH and PLATAFORMA=2 under [DATABASE], and DSN, Database, UID and PWD under
    ''' [ODBC32]. The DSN is copied, trimmed and upper-cased, from CPODBC.INI. The comparisons
    ''' stored in Result are never checked, so a failed write still returns True. Only a raised
    ''' error jumps to ERR_Gera and returns False.
    ''' </summary>
    Public Function CriaOdbc(ByVal parCaminhoODBC As String, ByVal parNomeArquivo As String, ByVal parNomeBanco As String) As Boolean
        On Error GoTo ERR_Gera

        Dim Result As Integer

        Dim Handle As String

        Dim DsnOdbc As String

        CriaOdbc = False

        Handle = Space(128)

        ' The Windows API creates the file and section when they are missing.
        Result = WritePrivateProfileString("DATABASE", "PATH", parCaminhoODBC, parCaminhoODBC & "\" & parNomeArquivo) <> 0

        Result = WritePrivateProfileString("DATABASE", "PLATAFORMA", "2", parCaminhoODBC & "\" & parNomeArquivo) <> 0
        'Status da atualização

        Result = GetPrivateProfileString("ODBC32", "DSN", "", Handle, 128, glbCaminhoDiretorio & "\CPODBC.INI")

        ' When CPODBC.INI has no DSN, Result is 0, Left gives an empty string and no DSN line is
        ' written.
        DsnOdbc = UCase(Trim(Left(Handle, Result)))

        If DsnOdbc <> "" Then

            Result = WritePrivateProfileString("ODBC32", "DSN", DsnOdbc, parCaminhoODBC & "\" & parNomeArquivo) <> 0
            'Status da atualização

        End If

        Result = WritePrivateProfileString("ODBC32", "Database", parNomeBanco, parCaminhoODBC & "\" & parNomeArquivo) <> 0
        'Status da atualização

        Result = WritePrivateProfileString("ODBC32", "UID", "TORRAVO", parCaminhoODBC & "\" & parNomeArquivo) <> 0
        'Status da atualização

        Result = WritePrivateProfileString("ODBC32", "PWD", "<ENCODED_DB_PASSWORD>", parCaminhoODBC & "\" & parNomeArquivo) <> 0
        'Status da atualização

        CriaOdbc = True

        Exit Function

' Nothing runs after this label, so the error path returns the False set at the start.
ERR_Gera:


    End Function
    ''' <summary>
    ''' Callback given to Inicializa that supplies values for internal fields, matched
    ''' case-insensitively. "XX_DATAEMISSAO" yields the current date and "XX_VALORCONTRATO" yields
    ''' 1500, and both return 0. Any other name keeps the single space, which trims to empty and
    ''' returns 99.
    ''' </summary>
    Public Function funFDCamposInternos(ByVal parnrIndice As Short, ByVal parnrQuery As Short, ByVal parnmCampo As String, ByRef parRetornoCampo As Object) As Short
        Try

            parRetornoCampo = " "

            Select Case UCase(parnmCampo)

                Case "XX_DATAEMISSAO"

                    parRetornoCampo = CDate6(Now)

                Case "XX_VALORCONTRATO"

                    parRetornoCampo = 1500

            End Select

            'Os campos da base não precisam serem internos, portanto, para que não dispare um erro nesta rotina é necessário inicializar 
            'a variável parRetornoCampo com um valor, assim, se o campo retornado for nulo ou vazio retornará o canal 99 e o 
            'ediCampo/FD.Campos.Update irá retornar o conteúdo original do banco.
            'O valor da variável definido no Case ao lado foi deixado propositalmente para que nos Cases "Normais" o programador coloque
            'qual o tipo do seu campo.

            If Trim(parRetornoCampo) = "" Then

                Return 99

            Else

                Return 0

            End If

        Catch ex As Exception

            ' On an exception the translated error is shown, and the function returns 0, the same
            ' code as for a filled value.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Menu callback passed to Inicializa; it adds no menus.
    ''' </summary>
    Public Sub subIncluiMenus(ByVal parOpção As String)


    End Sub

    ''' <summary>
    ''' Appends to JALTENOR_ERROR_LOG.TXT beside the executable, including every inner exception. A
    ''' failure here is not caught and leaves Main.
    ''' </summary>
    Private Sub WriteLog(ByVal ex As Exception)

        ' CodeBase is a file URI; its directory part is turned back into a local path through
        ' Uri.LocalPath.
        Dim documentsDir As String = New Uri(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().CodeBase)).LocalPath

        Dim logFile As String = documentsDir + "\JALTENOR_ERROR_LOG.TXT"

        Using sw As New System.IO.StreamWriter(logFile, True)

            sw.WriteLine("-----------------------------------------------------------------------------")

            sw.WriteLine("Date : " & DateTime.Now.ToString())

            sw.WriteLine()

            ' Walks the inner-exception chain from the outermost exception inward, writing each
            ' one's type, message and stack trace.
            While ex IsNot Nothing

                sw.WriteLine(ex.GetType().FullName)

                sw.WriteLine("Message : " & ex.Message)

                sw.WriteLine("StackTrace : " & ex.StackTrace)

                ex = ex.InnerException

            End While

        End Using

    End Sub

End Module

' Opens the GP program's databases and the matching company folder, keeping them in shared
' globals: the main connection glbDataBaseODBC, the company connection glbDatabaseEmpresaODBC, the
' work connection glbDataBaseWorkODBC, and the glbSQL and glbSnapShot pair that most queries here
' reuse. Abre_DataBaseEmpresa drives company login in a fixed order. Abre_DataBaseEmpresaFisico
' creates the company folder and opens the company database. ValidaEmpresa then checks that
' company against RolEmpresas in the main database. Abre_DataBaseFilter then reuses the company
' connect string. Abre_DataBase_VerificaAquivoINI fills glbPlataforma, which every
' supCreateRecordset call here passes along, and database existence checks look up
' master.dbo.sysdatabases by name.
Imports VBLibrary
Imports GP
Imports VBLibrary.VB6Methods
Imports VBLibrary.DAOEnums
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados

Partial Public Module modComum



    ' módulo a partir do qual o login foi feito no SIG

    Public Sub Abre_DataBaseEmpresa()

        ' Must come first, because ValidaEmpresa below queries glbDatabaseEmpresaODBC, which is
        ' opened there.
        Abre_DataBaseEmpresaFisico()

        ' A company row that does not match RolEmpresas in the main database ends the program
        ' after both connections are closed.
        If Not ValidaEmpresa() Then
            supSMsgBox("A empresa não consta no Rol de empresas." & Chr(13) & _
                       "Isto significa que os Bancos de Dados " & glbDataBaseODBC.Name & " e " & _
                       glbDatabaseEmpresaODBC.Name & " estão divergentes. Restaure a base de dados " & _
                       "correta, e verifique seu arquivo GPcetil.ini.", 16)

            glbDataBaseODBC.Close()
            glbDatabaseEmpresaODBC.Close()
            ApplicationExit6()
            Exit Sub
        End If

        InicializaTpNrInscricaoEmpresa()

        glbNomeEmpresa = LeNomeEmpresa("Empresa")

        ' The separator is added only when glbPathDatabase lacks a trailing backslash, and the
        ' code is padded to four digits: "C:\GP" and company 7 give "C:\GP\0007".
        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"))

        ' ReDim without Preserve discards earlier contents, leaving a single empty element at
        ' index 0.
        ReDim glfPeriodoAquisicaoFaltaAfast(0)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The restricted-access panel shows if either the local-user check or the
        ' functional-indicator check for glbCdUsuario is true.
        mdiPrincipal.stbMDI.Panels("AcessoRestrito").Visible = LIB_UsuarioLocal() OrElse LIB_UsuarioIndicadorFuncional(glbCdUsuario)
        glbGenericas.MDI = mdiPrincipal

        DenifirFundoTelaHomologacao()

        ' Every executable except GPJOIN opens the filter database. The name comparison ignores
        ' case.
        If UCase(App6.EXEName) <> "GPJOIN" Then
            Abre_DataBaseFilter()
        End If
        DoEvents6()

        ' Stays empty unless the test command line below is parsed. It then holds the module, the
        ' padded company code and the company name.
        Dim LocSIG As String = ""
        ' The "@"-separated fields are read only when the command line starts with "GARMETIX" and
        ' contains "- TESTE". Each of the four fields, including the fourth (the module), must
        ' be followed by "@". Otherwise InStr returns 0 and Left gets a length of -1, which
        ' raises an error.
        If InStr(UCase(Command()), "GARMETIX") = 1 And InStr(UCase(Command()), "- TESTE") > 0 Then

            Dim vtexto As String = Command()

            ' Traced example: "GARMETIX@B@C@MOD@ - TESTE" gives glbnmUsuario "GARMETIX", vSegundo
            ' "B", vTerceiro "C" and LocModulo "MOD", leaving " - TESTE" in vtexto.
            Dim vLogin As String = Left(vtexto, InStr(vtexto, "@") - 1)

            glbnmUsuario = Left(vtexto, InStr(vtexto, "@") - 1)

            ' Each Mid call drops the field just read and its "@", so the next Left reads the
            ' following field.
            vtexto = Mid(vtexto, InStr(vtexto, "@") + 1)

            Dim vSegundo As String = Left(vtexto, InStr(vtexto, "@") - 1)

            vtexto = Mid(vtexto, InStr(vtexto, "@") + 1)

            Dim vTerceiro As String = Left(vtexto, InStr(vtexto, "@") - 1)

            vtexto = Mid(vtexto, InStr(vtexto, "@") + 1)

            LocModulo = Left(vtexto, InStr(vtexto, "@") - 1)

            vtexto = Mid(vtexto, InStr(vtexto, "@") + 1)

            ' The company code is concatenated as a bare number, without quotes.
            glbSQL = "SELECT * from RolEmpresas where CdEmpresa = " & glbCdEmpresa

            ' If the query fails, the window caption is left as it was.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsSnapshot, glbPlataforma) Then

                Exit Sub
            End If
            ' The prefix depends on the executable name. The GPED family gets "ED - ", GPAB gets
            ' "AB - ", GP gets the long title, and anything else gets "GP - ". With module "MOD",
            ' company 12 and name "X", GPAB shows "AB - MOD - 0012-X".
            If glbSnapShot.EOF = False Then
                LocSIG = Trim(LocModulo & " - " & Format6(glbCdEmpresa, "0000") & "-" & glbSnapShot!NaEmpresa.Value)
                If UCase(App6.EXEName) = "GPED" Or UCase(App6.EXEName) = "GPEDESC" Or UCase(App6.EXEName) = "GPEDCAD" Or UCase(App6.EXEName) = "GPEDMOV" Then
                    mdiPrincipal.Caption = "ED - " & LocSIG
                ElseIf UCase(App6.EXEName) = "GPAB" Then
                    mdiPrincipal.Caption = "AB - " & LocSIG
                ElseIf UCase(App6.EXEName) = "GP" Then
                    mdiPrincipal.Caption = "GP - Gestão de Pessoal -" & LocSIG
                Else
                    mdiPrincipal.Caption = "GP - " & LocSIG
                End If
            End If
            ' Closes the shared glbSnapShot that the query above filled, so later queries can
            ' reuse it.
            glbSnapShot.Close()
        End If
        ' FIM DA ALTERAÇÃO DO SIG

    End Sub

    ''' <summary>
    ''' Creates a company folder only when it is missing and that company's database, named through
    ''' TraduzBancoDadosINI, exists on the server. It then makes the folder the current directory.
    ''' </summary>
    Public Sub CriaDiretorioAnexado(ByVal PEmpresa)
        Dim locPath As String = ""
        Dim locNomeBanco As String = ""

        ' From here on, errors from the query, MkDir or ChDir are ignored and execution goes on to
        ' the next line.
        On Error Resume Next
        Err.Number = 0

        locPath = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(Val(PEmpresa), "0000")

        ' An existing folder ends the routine at once, without changing the current directory.
        If Dir6(locPath, vbDirectory) <> "" Then Exit Sub

        locNomeBanco = TraduzBancoDadosINI(PEmpresa, "")
        ' Doubling single quotes keeps a name containing an apostrophe inside the SQL string
        ' literal.
        glbSQL = "select * from master.dbo.sysdatabases where upper(name) = '" & Replace(locNomeBanco, "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsSnapshot, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            glbSnapShot.Close()

        Else
            glbSnapShot.Close()
            MkDir(locPath)
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(PEmpresa, "0000"))
        End If

    End Sub

    Public Sub Abre_DataBaseEmpresaFisico()
        Dim locPathDatabase As String = ""

        ' The folder is created only when missing. Either way, the current directory is switched
        ' to it further down.
        If Dir6(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"), vbDirectory) = "" Then
            On Error Resume Next
            Err.Number = 0
            Dim locPath As String = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\")

            locPathDatabase = locPath & Format6(glbCdEmpresa, "0000")

            ' The parent folder from the INI settings must already exist, since MkDir creates only
            ' the last level.
            If Not IO.Directory.Exists(locPath) Then
                supSMsgBox("O caminho para criação do diretório da empresa não existe." & _
                Chr(13) & "Verifique o arquivo GPcetil.ini." & Chr(13) & _
                " O sistema será finalizado." & Chr(13) & _
                "Diretório:" & locPath & ".", 16)
                ApplicationExit6()
                Exit Sub
            End If

            MkDir(locPathDatabase)
            ' Err.Number was reset just before, so a non-zero value here comes from MkDir.
            If Err.Number <> 0 Then
                supSMsgBox( _
                    "Ocorreu erro na criação do diretório da empresa." & _
                    Chr(13) & "Verifique o arquivo GPcetil.ini." & _
                    Chr(13) & " O sistema será finalizado." & _
                    Chr(13) & "Diretório:" & locPathDatabase & _
                    Chr(13) & "Erro: " & ErrorToString() & "." _
                  , 16)
                ApplicationExit6()
                Exit Sub
            End If

        End If

        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"))

        ' glbSQL briefly holds the company database name rather than SQL text, and is passed to
        ' build the connection string.
        glbSQL = TraduzBancoDadosINI(glbCdEmpresa, "")

        glbWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)

        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbSQL), "ODBC", glbDatabaseEmpresaODBC) Then Exit Sub

        ' In DAO, a QueryTimeout of 0 lets long queries run without a time limit.
        glbDatabaseEmpresaODBC.QueryTimeout = 0

        ' SET LANGUAGE us_english fixes the SQL Server session language, which governs date
        ' formats and message text on this connection.
        glbSQL = "SET LANGUAGE us_english"
        If Not supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsDynaset, glbPlataforma) Then Exit Sub

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsDynaset, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Opens a second DAO database on glbDatabaseEmpresaODBC's connect string, so the company
    ''' connection must already be open.
    ''' </summary>
    Public Sub Abre_DataBaseFilter()

        If Dir6(DBEngine6.SystemDB, vbNormal) = "" Then
            ' If the configured system database file is missing, the last 12 characters of the INI
            ' path are cut and "\SYSTEM.MDA" is added: "C:\GP\GPcetil.ini" becomes
            ' "C:\GP\SYSTEM.MDA".
            DBEngine6.SystemDB = Mid(glbCaminhoArquivoINI, 1, Len6(glbCaminhoArquivoINI) - 12) & "\SYSTEM.MDA"

        End If

        glbDataBaseFilter = _
                           DBEngine6.OpenDatabase("", DriverPromptEnum.dbDriverNoPrompt, True, glbDatabaseEmpresaODBC.Connect)
        glbDataBaseFilter.QueryTimeout = 0

    End Sub

    ''' <summary>
    ''' Makes sure a work database named after the main DATABASE parameter exists, opens it in
    ''' glbDataBaseWorkODBC and clears its tables. DATABASE=PERSONEX gives PERSONEX_GPWORK.
    ''' </summary>
    Public Sub Abre_DataBase_Work()

        'O GP não pode ficar utilizando o banco INI principal ( PERSONEX ),
        'que não aceita configuração para permitir sql Pass-Throug.

        Dim locNewNameDataBase As String

        ' Any failure below, including CREATE DATABASE, is skipped silently.
        On Error Resume Next

        'Permitir a utilização da base "DATABASE=" do arquivo .INI em bases com NOME_OWNER
        NomeDatabaseGPWork = String.Format("{0}_GPWORK", supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", ""))

        locNewNameDataBase = UCase(NomeDatabaseGPWork)

        glbSQL = "select * from master.dbo.sysdatabases where upper(name) = '" & _
                 Replace(locNewNameDataBase, "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        Dim locNameCreatedDataBaseWork As String = ""
        ' The current database name is captured before the "use" switch so the main connection can
        ' return to it after the memo type is added in the new database.
        If glbSnapShot.EOF Then
            glbSQL = "Create database " & NomeDatabaseGPWork
            glbDataBaseODBC.Execute(glbSQL, 0)
            'Create Database
            locNameCreatedDataBaseWork = glbDataBaseODBC.Name
            'Seta o tipo de campo memo para text not null
            glbDataBaseODBC.Execute( _
                "use " & NomeDatabaseGPWork & Chr(13) & Chr(10) & _
                "EXEC SP_ADDTYPE 'memo', 'text', 'not null'", &H40)
            'Abre  para continuar processamento
            glbDataBaseODBC.Execute("use " & locNameCreatedDataBaseWork, &H40)

        End If
        ' The snapshot is closed whether or not the database had to be created.
        glbSnapShot.Close()


        glbWorkSpaceWork = DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)

        If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(NomeDatabaseGPWork), "ODBC", glbDataBaseWorkODBC) Then Exit Sub

        glbDataBaseWorkODBC.QueryTimeout = 0

        glbSQL = "SET LANGUAGE us_english"

        If Not supCreateRecordset(glbSQL, &H80, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.tsDynaset, glbPlataforma) Then Exit Sub

        ExcluiTabelasBancoWork()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Points glbDatabaseEmpresaODBC at another company's database. It returns True only when that
    ''' database exists on the server and the connection opens. When the database is missing,
    ''' glbDataBaseEmpresa is closed and False is returned.
    ''' </summary>
    Public Function AbreDatabaseEmpresa(ByVal cdEmpresaOutra As Short) As Boolean
        Err.Number = 0
        AbreDatabaseEmpresa = False
        On Error Resume Next
        glbItemSelect = TraduzBancoDadosINI(cdEmpresaOutra, "")

        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & _
                 Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsSnapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbDataBaseEmpresa.Close()
        Else
            glbSnapShot.Close()

            ' The workspace goes to locWorkSpaceEmpresa, not glbWorkSpaceEmpresa.
            locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", WorkspaceTypeEnum.dbUseODBC)
            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", glbDatabaseEmpresaODBC) Then Exit Function

            'habilitando QueryTimeOut
            glbDatabaseEmpresaODBC.QueryTimeout = 0

            AbreDatabaseEmpresa = True
        End If
    End Function

    Public Sub Abre_DataBase_VerificaAquivoINI()
        ' Permitir que o Cliente tenha um usuário e senha para acessar o Oracle e outro para acessar apenas o Database no ODBC

        Const locTamItem As Integer = 128
        Dim locItemReturn As Short
        ' A buffer of 128 spaces. GetPrivateProfileString returns the number of characters copied,
        ' or 0 when the key is missing and the empty default is used. Only that many characters
        ' are read back with Left.
        Dim locPWD As String = Space(locTamItem)
        Dim locPWDPersonex As String = ""
        Dim locPWDINI As String = ""
        Dim locPWDAnteriorPersonex As String = ""
        Dim locItemSelect As String = glbCaminhoArquivoINI
        Dim locGPCetil As String = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & "GPcetil.ini"

        locItemReturn = GetPrivateProfileString("FICHAFINANCEIRA", "IMPRIME", "", locPWD, locTamItem, locItemSelect)
        If locItemReturn > 0 Then
            If UCase(Left(locPWD, locItemReturn)) = "TRUE" Then
                glbImprimeFichaFinanceira = True
            End If
        End If

        ' The buffer is not refilled after the previous read. Because only the returned count of
        ' characters is used, leftover text past it is ignored.
        locItemReturn = GetPrivateProfileString("FICHAFINANCEIRA", "FORMULA", "", locPWD, locTamItem, locItemSelect)
        If locItemReturn > 0 Then
            If UCase(Left(locPWD, locItemReturn)) = "TRUE" Then
                glbImprimeFormula = True
            End If
        End If

        'Tentativa de Utilização de Active Directory

        locPWD = Space(locTamItem)

        locItemReturn = GetPrivateProfileString("Customizado", "ActiveDirectory", "", locPWD, locTamItem, locItemSelect)

        If locItemReturn > 0 Then
            If UCase(Left(locPWD, locItemReturn)) = "TRUE" Then
                ' glbActiveDirectory holds the text "True" or "False", not a Boolean.
                glbActiveDirectory = CStr(CBool((True)))
            Else
                glbActiveDirectory = CStr(CBool((False)))
            End If
        Else
            glbActiveDirectory = CStr(CBool((False)))
        End If

        'Direcionamento de código para cada cliente
        locPWD = Space(locTamItem)

        locItemReturn = GetPrivateProfileString("Customizado", "Cliente", "", locPWD, locTamItem, locItemSelect)

        If locItemReturn > 0 Then
            GlbClienteCustomizado = UCase(Left(locPWD, locItemReturn))
        End If

        locPWD = Space(locTamItem)

        locItemReturn = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", locPWD, locTamItem, locItemSelect)
        If locItemReturn > 0 Then
            ' A missing PLATAFORMA key defaults the platform to 1. The password sync below runs
            ' only for platform 2.
            glbPlataforma = Left(locPWD, locItemReturn)
        Else
            glbPlataforma = 1
        End If

        ' Only the GP executable on platform 2 syncs the ODBC password. If the main INI's PWD
        ' differs from GPcetil.ini's PWD but equals GPcetil.ini's PWDAnterior, the main INI is
        ' rewritten. For example, main "A" with GPcetil PWD "B" and PWDAnterior "A" writes PWD "B"
        ' and PWDAnterior "A". A PWDAnterior of "C" writes nothing.
        If glbPlataforma = 2 Then
            If UCase(App6.EXEName) = "GP" Then
                locPWD = Space(locTamItem)

                locItemReturn = GetPrivateProfileString("ODBC", "PWD", "", locPWD, locTamItem, locItemSelect)
                If locItemReturn > 0 Then
                    locPWDPersonex = Left(locPWD, locItemReturn)
                End If

                locPWD = Space(locTamItem)

                locItemReturn = GetPrivateProfileString("ODBC", "PWD", "", locPWD, locTamItem, locGPCetil)
                If locItemReturn > 0 Then
                    locPWDINI = Left(locPWD, locItemReturn)
                End If

                If locPWDPersonex <> locPWDINI Then
                    locPWDAnteriorPersonex = ""
                    locPWD = Space(locTamItem)

                    locItemReturn = GetPrivateProfileString("ODBC", "PWDAnterior", "", locPWD, locTamItem, locGPCetil)

                    If locItemReturn > 0 Then
                        locPWDAnteriorPersonex = Left(locPWD, locItemReturn)
                    End If

                    If locPWDPersonex = locPWDAnteriorPersonex Then

                        locItemReturn = WritePrivateProfileString("ODBC", "PWD", locPWDINI, locItemSelect)
                        locItemReturn = WritePrivateProfileString("ODBC", "PWDAnterior", locPWDAnteriorPersonex, locItemSelect)

                    End If

                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Returns True when the upper-cased name is listed in sysdatabases, and False when it is
    ''' absent or the query fails. It uses the local snpWork, so glbSnapShot is left untouched.
    ''' </summary>
    Public Function Abre_DataBase_VerificaExistencia(ByVal parNomeDataBase As String) As Boolean


        Dim locFoundDatabase As Boolean = False

        glbSQL = "select * from master.dbo.sysdatabases where upper(name) = '" & _
                 Replace(UCase(parNomeDataBase), "'", "''") & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsSnapshot, glbPlataforma, snpWork) Then
            Return locFoundDatabase
        End If

        If Not snpWork.EOF Then
            locFoundDatabase = True
        End If
        snpWork.Close()

        Return locFoundDatabase

    End Function

    ''' <summary>
    ''' For each company in RolEmpresas whose nmFisicoDB database does not exist on the server taken
    ''' from glbDSN, deletes its RolEmpresas row and then its PermissaoEmpresa rows. The deletes run
    ''' on the main connection while the snapshot is still being walked.
    ''' </summary>
    Public Sub AcertaRolEmpresas()
        Dim RsRolEmpresas As DAORecordset = Nothing

        glbSQL = "SELECT CdEmpresa, nmFisicoDB FROM RolEmpresas "
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsSnapshot, glbPlataforma, RsRolEmpresas) Then Exit Sub

        Dim serverName As String = DatabaseUtils.DBUtils.GetServerNameFromDSN(glbDSN)
        While Not RsRolEmpresas.EOF
            Dim databaseName As String = RsRolEmpresas!nmFisicoDB.Value
            If Not DatabaseUtils.DBUtils.DatabaseExiste(DatabaseUtils.DBUtils.MontarConnectionString(serverName, databaseName, glbUID, glbPWD, False)) Then
                glbSQL = "DELETE FROM RolEmpresas where CdEmpresa = " & RsRolEmpresas!CdEmpresa.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                    glbSnapShot.Close() : Exit Sub
                End If

                glbSQL = "DELETE FROM PermissaoEmpresa where CdEmpresa = " & RsRolEmpresas!CdEmpresa.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tsDynaset, glbPlataforma) Then
                    glbSnapShot.Close() : Exit Sub
                End If
            End If
            RsRolEmpresas.MoveNext()
        End While
        RsRolEmpresas.Close()

    End Sub

    ''' <summary>
    ''' Reads the first row of Empresa in the company database. It returns True only when
    ''' RolEmpresas in the main database has the same cdEmpresa and NaEmpresa. A failed query or
    ''' empty table returns False without a message, while a mismatch shows one. The name is
    ''' compared as a double-quoted literal, with supDuplicaAspas applied first.
    ''' </summary>
    Public Function ValidaEmpresa() As Boolean

        Dim rs As DAORecordset = Nothing
        Dim llRetorno As Boolean

        If Not supConsultaSQL("Select * from Empresa", 0, glbDatabaseEmpresaODBC, rs) Then
            llRetorno = False
        ElseIf rs.EOF Then
            llRetorno = False
        ElseIf Not supExisteSQL("Select * from RolEmpresas Where cdEmpresa = " & rs!cdEmpresa.Value & _
                                " And NaEmpresa = " & """" & supDuplicaAspas(rs!NaEmpresa.Value) & """", 0, glbDataBaseODBC) Then
            supSMsgBox("A empresa " & rs!cdEmpresa.Value & " - " & rs!NaEmpresa.Value & " não consta no Rol de Empresas.", 16)
            rs.Close()
            llRetorno = False
        Else
            rs.Close()
            llRetorno = True
        End If

        Return llRetorno

    End Function
End Module

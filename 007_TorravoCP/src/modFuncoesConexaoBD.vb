' Reads connection settings from an ODBC INI file, derives naming prefixes and the exercise year
' from the configured DATABASE name, and opens a family of related databases by swapping that name
' inside the main connect string. SubInicializaParametros must run before any database name is
' built, because FunAbreConexoesBD and FugObterNomeBancoDados read the prefixes and year it stores
' in globals. Opened connections live in module-wide globals and, for integration callers, in
' glbBancoDados wrappers. SugFechaConexoesBDSQLIntegracao releases both sets together.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Module modFuncoesConexaoBD


    Private Sub SubInicializaParametros(ByRef parINI As String)
        Dim lcConexao As String

        lcConexao = FunRetornaItemConexao(parINI, "DATABASE")

        ' Example with DATABASE "XYZ14_CPC" (9 chars): glbPrefixoSql drops the last 3 giving
        ' "XYZ14_", glbPrefixoPPA keeps the first 3 plus "_" giving "XYZ_", and glbExercicio takes
        ' 2 chars from position 4 giving "2014".
        glbPrefixoSql = Mid(lcConexao, 1, VB6Methods.Len6(lcConexao) - 3)
        glbPrefixoPPA = Mid(lcConexao, 1, VB6Methods.Len6(lcConexao) - 6) + "_"
        glbExercicio = "20" & Mid(lcConexao, VB6Methods.Len6(lcConexao) - 5, 2)

        ' Keeps the INI path up to, but not including, its last backslash, so parINI needs at
        ' least one backslash.
        glbCaminhoDiretorio = Left(parINI, InStrRev(parINI, "\") - 1)

    End Sub

    Private Function FunRetornaItemConexao(ByRef parINI As String, ByRef parItem As String) As String
        Dim lcStr As String
        Dim liTamanho As Integer

        ' The Win32 call fills the 128-space buffer and returns the number of characters copied; a
        ' missing key yields the empty default and a length of 0, which returns "".
        lcStr = Space(128)
        liTamanho = GetPrivateProfileString("ODBC32", parItem, "", lcStr, 128, parINI)
        If liTamanho > 0 Then FunRetornaItemConexao = Left(lcStr, liTamanho) Else FunRetornaItemConexao = ""

    End Function

    ''' <summary>
    ''' Obtém a plataforma de acesso ao banco de dados que foi definida no arquivo INI.
    ''' </summary>
    ''' <returns>1-Access/2-SQLServer</returns>
    ''' <remarks></remarks>
    Private Function FunObterPlataforma(ByVal parArquivoIni As String) As TipoPlataforma
        Dim retTam As Integer
        Dim strRet As String
        strRet = ""

        strRet = Space(128)
        retTam = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", strRet, 128, parArquivoIni)
        If retTam > 0 Then
            ' The INI text, e.g. "2", is converted implicitly to the TipoPlataforma value.
            FunObterPlataforma = Left(strRet, retTam)
        Else
            'Padrão: 1 - Access
            FunObterPlataforma = 1
        End If

    End Function
    'function utilizada pelo  integrador 
    Public Function fugCriaConexaoODBC(ByVal parStringConexao As String, ByVal parNomeBancoDados As String, ByRef parDataBase As DAODatabase) As Boolean
        '-> Cria conexao com o Banco de dados
        parDataBase = SULibrary.modSUSQL.glbWorkSpace.OpenDatabase("", VBLibrary.DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, Left(parStringConexao, InStr(parStringConexao, "DATABASE=") + 8) & parNomeBancoDados & ";")

        ' The connect string used above keeps everything up to and including "DATABASE=" and
        ' appends the new name, e.g. "ODBC;DSN=x;DATABASE=XYZ14_CPC" with "XYZ14_CPE" becomes
        ' "ODBC;DSN=x;DATABASE=XYZ14_CPE;"; anything after the old name is dropped.
        If Err.Number > 0 Then
            Call supSMsgBox("Não foi possível abrir o banco de dados através de uma conexão ODBC." _
                      + vbCr _
                      + vbCr + supRetornaErroTraduzido(Err, True), vbCritical)
            fugCriaConexaoODBC = False
            Exit Function
        End If

        ' A QueryTimeout of 0 removes the DAO time limit for queries on this connection.
        parDataBase.QueryTimeout = 0

        '-> Seta a lingua do banco para que seja possível fazer comparacao entre datas
        If Not supExecutaSQL("SET LANGUAGE us_english", 128, parDataBase) Then
            ' A False return makes each caller in this module stop opening further databases.
            fugCriaConexaoODBC = False
            Exit Function
        End If

        fugCriaConexaoODBC = True
    End Function

    ''' <summary>
    ''' Opens the main database, then each derived one in a fixed order; the first failure returns
    ''' False and leaves the connections already opened in their globals.
    ''' </summary>
    Private Function FunAbreConexoesBD(ByVal parArquivoIni As String) As Boolean
        '-> Cria Conexão com o Banco de dados CP através de uma conexão ODBC

        If Not supAbreBancoDadosODBC(parArquivoIni, "ODBC32") Then
            FunAbreConexoesBD = False
            Exit Function
        End If

        Dim CriaDatabase As New clsCriaDatabase()
        'salvando as referencia da Database do CP criada 
        glbDataBaseCPODBC = glbDataBaseODBC ' Cria a variável global do banco de dados de trabalho    
        glbDataBaseCPODBC.QueryTimeout = 0


        ' Every derived connection reuses glbDataBaseODBC.Connect, which at this point is the same
        ' object as glbDataBaseCPODBC. With the sample prefixes this opens "XYZ14_CPE2014", then
        ' "XYZ14_CPI2014", "XYZ14_CPT", "XYZ14_CPO", "XYZ14_IACETIL" and "XYZ_PPA".
        If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, glbPrefixoSql & "CPE" & glbExercicio, glbDatabaseMvtoODBC) Then
            FunAbreConexoesBD = False
            Exit Function
        End If

        If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, glbPrefixoSql & "CPI" & glbExercicio, glbDataBaseTCODBC) Then
            FunAbreConexoesBD = False
            Exit Function
        End If

        If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, glbPrefixoSql + "CPT", glbDataBaseSTODBC) Then
            FunAbreConexoesBD = False
            Exit Function
        End If

        If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, glbPrefixoSql & "CPO", glbDataBaseORODBC) Then
            FunAbreConexoesBD = False
            Exit Function
        End If

        If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, glbPrefixoSql + "IACETIL", glbDataBaseIAODBC) Then
            FunAbreConexoesBD = False
            Exit Function
        End If


        If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, glbPrefixoPPA & "PPA", glbDataBasePAODBC) Then
            FunAbreConexoesBD = False
            Exit Function
        End If


        ' The images database is optional: it is connected only when it exists, and its absence
        ' does not fail the method.
        If CriaDatabase.DataBaseExiste(FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.Imagens)) Then
            If Not fugCriaConexaoODBC(glbDataBaseODBC.Connect, _
                                         FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.Imagens), _
                                         glbDataBaseImagensODBC) Then
                FunAbreConexoesBD = False
                Exit Function
            End If
        End If

        FunAbreConexoesBD = True

    End Function

    ''' <summary>
    ''' Integration path: opens the same connections without the platform check and working-database
    ''' choice that FugAbreBancoDadosSQL makes, then wraps them for glbBancoDados users.
    ''' </summary>
    Public Function FugAbreConexoesBDSQLIntegracao(ByVal parArquivoIni As String) As Boolean
        If Not FunAbreConexoesBD(parArquivoIni) Then
            FugAbreConexoesBDSQLIntegracao = False
            Exit Function
        End If

        ' Creates a fresh wrapper for every EBancos member before binding the seven native
        ' connections below; the images connection is not bound.
        For Each banco As EBancos In [Enum].GetValues(GetType(EBancos))
            glbBancoDados(banco) = New JalbeniaInfra.BancoDadosDao()
        Next

        '->Criar objetos
        glbBancoDados(EBancos.eCP).ObjetoNativo = glbDataBaseCPODBC                   ' Banco principal
        glbBancoDados(EBancos.eTC).ObjetoNativo = glbDataBaseTCODBC
        glbBancoDados(EBancos.eMovto).ObjetoNativo = glbDatabaseMvtoODBC
        glbBancoDados(EBancos.epa).ObjetoNativo = glbDataBasePAODBC
        glbBancoDados(EBancos.eOR).ObjetoNativo = glbDataBaseORODBC
        glbBancoDados(EBancos.eIA).ObjetoNativo = glbDataBaseIAODBC
        glbBancoDados(EBancos.eST).ObjetoNativo = glbDataBaseSTODBC

        FugAbreConexoesBDSQLIntegracao = True

    End Function

    ''' <summary>
    ''' Clears the global that matches the given member so it stops referencing the closed database;
    ''' members without a matching global change nothing.
    ''' </summary>
    Private Sub SubDestroiObjetoConexao(ByVal parBanco As EBancos)

        Select Case parBanco
            Case EBancos.eCP
                glbDataBaseCPODBC = Nothing
            Case EBancos.eTC
                glbDataBaseTCODBC = Nothing
            Case EBancos.eMovto
                glbDatabaseMvtoODBC = Nothing
            Case EBancos.epa
                glbDataBasePAODBC = Nothing
            Case EBancos.eOR
                glbDataBaseORODBC = Nothing
            Case EBancos.eIA
                glbDataBaseIAODBC = Nothing
            Case EBancos.eST
                glbDataBaseSTODBC = Nothing
            Case Else
                Exit Sub
        End Select

    End Sub

    Public Sub SugFechaConexoesBDSQLIntegracao()
        ' Skips entries that are already Nothing, so calling this twice, or before opening, does
        ' not touch an empty slot.
        For Each banco As EBancos In [Enum].GetValues(GetType(EBancos))
            If glbBancoDados(banco) IsNot Nothing Then
                glbBancoDados(banco).Desconecta()
                'devido a desconexão não ocorrer de forma automática, foi necessário fazer a liberação manual do objeto
                glbBancoDados(banco).ObjetoNativo = Nothing
                'libera a instância da classe
                glbBancoDados(banco) = Nothing
                ' Clears the module global too, since it still references the same native object
                ' as the wrapper.
                Call SubDestroiObjetoConexao(banco)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Abre conexao com banco de dados através de ODBC ou OLE DB
    ''' </summary>
    Public Function FugAbreBancoDadosSQL() As Boolean
        Dim lcArquivoIni As String

        ' glbCaminhoDiretorio is filled by SubInicializaParametros; when it is still empty, the
        ' INI is looked up by a relative name.
        glbPathDatabase = glbCaminhoDiretorio

        If Not String.IsNullOrWhiteSpace(glbCaminhoDiretorio) Then
            lcArquivoIni = glbCaminhoDiretorio + "\CPODBC.INI"
        Else
            lcArquivoIni = "CPODBC.INI" 'Inicialização pela IDE para depuração da compilação do projeto
        End If

        glbPlataforma = FunObterPlataforma(lcArquivoIni)

        '-> O Programa nao funciona sobre Access
        If glbPlataforma = TipoPlataforma.Access Then
            Call supSMsgBox("A plataforma ACCESS não está habilitada " & _
                vbCrLf & _
                vbCrLf & "Converta o sistema para a plataforma MSDE/SQL Server e acesse o sistema novamente!", vbCritical)
            FugAbreBancoDadosSQL = False
            Exit Function
        End If

        If Not FunAbreConexoesBD(lcArquivoIni) Then
            FugAbreBancoDadosSQL = False
            Exit Function
        End If

        ' Chooses the working database for the entry system; any other value leaves
        ' glbDataBaseODBC as the main database opened by FunAbreConexoesBD.
        If SISTEMA_ENTRADA = "CPcetil" OrElse SISTEMA_ENTRADA = "RFcetil" Then
            glbDataBaseODBC = glbDataBaseCPODBC ' Cria a variável global do banco de dados de trabalho    
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbDataBaseODBC = glbDataBaseORODBC
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbDataBaseODBC = glbDataBaseSTODBC
        ElseIf SISTEMA_ENTRADA = "IAcetil" Then
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

        FugAbreBancoDadosSQL = True

    End Function

    Public Sub SugInicializaConexaoIntegracao(ByVal parParametro As String, Optional ByVal parConexaoJaCriada As Boolean = False)
        ' Runs first so that the prefixes, year and directory exist before any database name is
        ' built.
        SubInicializaParametros(parParametro)

        ' When a connection already exists, only the globals derived from the INI are refreshed.
        If Not parConexaoJaCriada Then
            '-> Cria conexão com o banco de dados
            If Not FugAbreConexoesBDSQLIntegracao(parParametro) Then
                GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível criar conexão com o banco de dados.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Método que verifica se o banco de dados informado existe.
    ''' </summary>
    ''' <param name="parExercicio">Ex: 2014</param>
    ''' <returns></returns>
    Public Function fugExisteBancoDadosExercicioInformado(ByVal parExercicio As Short) As Boolean

        Dim lcExercicio As Integer
        ' Example: 2014 gives 14; the number is concatenated without padding, so 2005 gives "5".
        lcExercicio = parExercicio - 2000

        Dim strComando As String
        ' Drops the trailing "_" of glbPrefixoPPA, e.g. "XYZ_" becomes "XYZ", producing
        ' "XYZ14_CPC.DBO.Parametros" for 2014.
        strComando = Mid(glbPrefixoPPA, 1, VB6Methods.Len6(glbPrefixoPPA) - 1)

        strComando = strComando & lcExercicio & "_CPC.DBO.Parametros"
        strComando = "SELECT TOP 1 1 FROM " & strComando

        ' The three-part name lets the query run through the movement connection while reading a
        ' table in another database on the same server.
        Return supExisteSQL(strComando, 128 + 512, glbDatabaseMvtoODBC)

    End Function

    Public Function FugRetornarDAOExercicioAnterior(ByVal parExercicio As Integer, ByVal parBancoFinanceira As enuBancoFinanceira) As DAODatabase
        Return FugRetornarDAOOutroExercicio(parExercicio - 1, parBancoFinanceira)
    End Function

    ''' <summary>
    ''' Returns Nothing when the database does not exist or the connection fails; the returned
    ''' connection is not stored in any global, so the caller is responsible for it.
    ''' </summary>
    Public Function FugRetornarDAOOutroExercicio(ByVal parExercicio As Integer, ByVal parBancoFinanceira As enuBancoFinanceira) As DAODatabase
        Dim CriaDatabase As New clsCriaDatabase

        Dim lcNomeDataBase As String = FugObterNomeBancoDados(parExercicio, parBancoFinanceira)
        Dim daoDataBase As DAODatabase = Nothing
        If CriaDatabase.DataBaseExiste(lcNomeDataBase) Then
            ' Depends on glbDataBaseODBC having been opened, since its connect string is the
            ' template for the new connection.
            If fugCriaConexaoODBC(glbDataBaseODBC.Connect, lcNomeDataBase, daoDataBase) Then
                Return daoDataBase
            End If
        End If

        Return Nothing

    End Function

    Public Function FugObterNomeBancoDados(ByVal parExercicio As Integer _
        , ByVal parBancoFinanceira As enuBancoFinanceira) As String

        ' Uses the prefix derived from the INI, e.g. "XYZ14_".
        Return FugObterNomeBancoDados(parExercicio, parBancoFinanceira, glbPrefixoSql)

    End Function

    Public Function FugObterNomeBancoDados(ByVal parExercicio As Integer _
        , ByVal parBancoFinanceira As enuBancoFinanceira _
        , ByVal parPrefixoSQL As String) As String

        ' Drops the last 3 characters of the prefix, e.g. "XYZ14_" becomes "XYZ", and appends the
        ' suffix for the given bank and exercise.
        Return Left(parPrefixoSQL, VB6Methods.Len6(parPrefixoSQL) - 3) & _
                   FugRetornaSufixoBanco(parBancoFinanceira, parExercicio)

    End Function

End Module

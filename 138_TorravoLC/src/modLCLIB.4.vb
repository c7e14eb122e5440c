' Provides helpers for the licitation module. One opens a second database connection to the
' purchasing data described in CPodbc.ini, and the others run a single query on the main
' connection and reduce the result to a flag or a code. Every query is built in the shared glbSQL
' variable and run through supCreateRecordset, so any earlier text in glbSQL is overwritten.
' Numeric keys pass through funValorInteiroSQL before they are concatenated, so non-integer input
' raises an exception that the lookup catches, reports with supSMsgBox and answers with its
' default value. Where a result is typed Short, True is stored as -1 and False as 0.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.DefinicoesComuns
Imports SULibrary.modSUCRYPTO
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUINTERFACE
Imports [AS].Comum
Imports [AS].PainelProcesso.Processo
Imports [AS].PainelProcesso.TratamentoDados
Imports Torravo.LC.Objetos.Licitacao.Objetos
Imports Torravo.LC.Objetos.Licitacao.DML
Imports Torravo.LC.Objetos.Compra.Objetos

Partial Public Module modLCLIB

#Region "Declarações"

#End Region

#Region "Funções"

    ''' <summary>
    ''' Returns False when PARAMETROSATUALIZACAO holds at least one row and True when the table is
    ''' empty.
    ''' </summary>
    Public Function funVerificaLcIntegradoCP() As Boolean
        Try
            Dim rst As DAORecordset
            funVerificaLcIntegradoCP = True
            glbSQL = "SELECT * FROM PARAMETROSATUALIZACAO"

            ' The result is already True here, so a recordset that cannot be created also yields
            ' True.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                Exit Function
            End If

            If Not rst.EOF Then
                funVerificaLcIntegradoCP = False
            End If

            'fecha o recordset
            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Reads the platform and ODBC settings from CPodbc.ini in glbdsCaminhoCP and opens
    ''' glbDataBaseCPODBC for platforms other than Access, then prepares the session for SQL Server
    ''' or Oracle. Returns 0 on any failure and True on success, which as a Short is -1; an error
    ''' message is shown before a failing return.
    ''' </summary>
    Public Function funAbreBancoDadosODBCCP(ByVal parINI As String) As Short

        'Declaração de tipos ------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro

        Dim wdsSenha As String
        Dim wnrRetorno As Short
        Dim wdsRetorno As String
        Dim wdsConecta As String
        Dim wdsChave As String

        'Inicialização de variáveis -----------------------------------------------------------------------------------------------------------
        funAbreBancoDadosODBCCP = 0    'Inicializa como falha na abertura do banco de dados
        wdsRetorno = ""
        wdsChave = ""
        wdsConecta = ""
        wdsSenha = ""
        'Leitura do arquivo de configuração de acessos do banco de dados (CPodbc.ini) -----------------------------------------------------
        wdsRetorno = Space(128)
        ' GetPrivateProfileString fills the 128-space buffer and returns the number of characters
        ' copied, so Left(wdsRetorno, wnrRetorno) drops the padding. A backslash is added only
        ' when glbdsCaminhoCP lacks one, e.g. C:\CP becomes C:\CP\CPodbc.ini.
        wnrRetorno = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", wdsRetorno, 128, glbdsCaminhoCP & If(Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
        'Verifica Plataforma escolhida
        If wnrRetorno > 0 Then
            glbPlataformaCP = Left(wdsRetorno, wnrRetorno)
        Else
            ' A missing or empty PLATAFORMA key falls back to Access, so no ODBC connection is
            ' opened and none of the session setup below runs.
            glbPlataformaCP = TpPlataforma.Access
        End If

        If glbPlataformaCP <> TpPlataforma.Access Then
            ' Each key found is appended as a KEY=value; pair and absent keys are left out, so
            ' with DSN and UID but no DATABASE the string becomes ODBC;DSN=x;UID=y;PWD=...;
            wdsConecta = "ODBC;"
            wdsRetorno = Space(128)
            wnrRetorno = GetPrivateProfileString("ODBC32", "DSN", "", wdsRetorno, 128, glbdsCaminhoCP & If(Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
            If wnrRetorno > 0 Then
                wdsConecta = wdsConecta & "DSN=" & Left(wdsRetorno, wnrRetorno) & ";"
            End If
            wdsRetorno = Space(128)
            wnrRetorno = GetPrivateProfileString("ODBC32", "DATABASE", "", wdsRetorno, 128, glbdsCaminhoCP & If(Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
            If wnrRetorno > 0 Then
                wdsConecta = wdsConecta & "DATABASE=" & Left(wdsRetorno, wnrRetorno) & ";"
            End If
            wdsRetorno = Space(128)
            wnrRetorno = GetPrivateProfileString("ODBC32", "UID", "", wdsRetorno, 128, glbdsCaminhoCP & If(Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
            If wnrRetorno > 0 Then
                ' The UID is kept on its own because it also serves as the key for decrypting the
                ' stored password below.
                wdsChave = Left(wdsRetorno, wnrRetorno)
                wdsConecta = wdsConecta & "UID=" & wdsChave & ";"
            End If
            wdsRetorno = Space(128)
            wnrRetorno = GetPrivateProfileString("ODBC32", "PWD", "", wdsRetorno, 128, glbdsCaminhoCP & If(Right(glbdsCaminhoCP, 1) = "\", "", "\") & "CPodbc.ini")
            If wnrRetorno > 0 Then
                ' The PWD entry is passed through supDescriptografaXOR with the UID as key;
                ' without a PWD entry an empty PWD= is still sent.
                wdsSenha = supDescriptografaXOR(Left(wdsRetorno, wnrRetorno), wdsChave)
                wdsConecta = wdsConecta & "PWD=" & wdsSenha & ";"
            Else
                wdsConecta = wdsConecta & "PWD=;"
            End If

            'Abertura do banco de dados do CP ----------------------------------------------------------------------------------------------
            'Habilita tratamento de erros diferenciado
            On Error Resume Next
            'Chamada da função que efetivamente abre a conexão ODBC
            If glbPlataformaCP = TpPlataforma.SQL_Server Then
                ' SQL Server opens through the existing glbWorkSpace and other ODBC platforms
                ' through DBEngine6; both receive the same connection string.
                glbDataBaseCPODBC = glbWorkSpace.OpenDatabase("", False, False, wdsConecta)
            Else
                glbDataBaseCPODBC = VB6Methods.DBEngine6.OpenDatabase("", False, False, wdsConecta)
            End If

            'Verificação de erro na abertura do banco de dados do CP
            If Err.Number > 0 Then
                clsMsg.Exclamacao(String.Format("Não foi possível abrir o banco de dados do {0}, através de uma conexão ODBC.", "GARMETIX CP") & vbCr & vbCr & _
                                      supRetornaErroTraduzido(Err, True))
                Exit Function
            End If
            On Error GoTo 0
        End If
        '-------------------------------------------------------------------------------------------------------------------------------------------
        'Verifica se o usuário pode acessar o banco de dados
        'Nesta seção é executado um select pelo banco de dados
        'Esta query verifica se o banco de dados é multiuser, isto é,
        'se outra pessoa está atualizando algum dado e força
        'o SQL Server a deixar o banco MULTIUSER (-1)
        On Error GoTo Trata_Erro
        If glbPlataformaCP = TpPlataforma.SQL_Server Then
            ' Lists the distinct client host names connected to the same database as this session,
            ' whose dbid the inner query finds through @@spid.
            glbSQL = "SELECT distinct(hostname) FROM master.dbo.sysprocesses WHERE hostname <> '' AND dbid = (select dbid from master.dbo.sysprocesses where spid = @@spid)"
            ' No recordset variable is passed here, and the rows are read afterwards from
            ' glbSnapShot.
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataformaCP) Then
                Exit Function
            End If
            ' When exactly one host is connected, the database named by funRetornaNomeBanco from
            ' the connection string is set to MULTI_USER; with several hosts it is left unchanged.
            If glbSnapShot.RecordCount = 1 Then
                'Executa a query que irá deixar o banco de dados multiuser
                glbSQL = "ALTER DATABASE " & funRetornaNomeBanco(glbDataBaseCPODBC.Connect) & " SET MULTI_USER"
                If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataformaCP) Then
                    ' glbSnapShot is closed before this early return, as it is on the normal path
                    ' below.
                    glbSnapShot.Close()
                    Exit Function
                End If
            End If
            'Se o tipo da plataforma é SQL Server, entresta parte são feitas verificações de permissões de
            'acesso e banco de dados multiuser
            glbSnapShot.Close()
            'Esta instrução é necessária para seja realizado o casting de date para smalldatetime
            'isto é, para que seja enviado no formato DD/MM/YYYY
            glbSQL = "SET LANGUAGE us_english"
            ' If this statement fails the function returns 0 even though the connection itself is
            ' already open.
            If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataformaCP) Then
                Exit Function
            End If
        End If
        '-------------------------------------------------------------------------------------------------------------------------------------------
        'SE DATABASE = ORACLE SETAR A SESSAO PARA EXIBIR AS DATAS NO FORMATO BR
        If glbPlataformaCP = TpPlataforma.Oracle_ODBC Then
            ' Oracle sessions get day/month/year dates, period as decimal separator, comma as
            ' group separator, and Brazilian language and territory.
            glbSQL = "ALTER SESSION SET NLS_DATE_FORMAT = 'DD/MM/YYYY' NLS_NUMERIC_CHARACTERS='.,' NLS_LANGUAGE='BRAZILIAN PORTUGUESE' NLS_TERRITORY='BRAZIL'"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataformaCP) Then
                Exit Function
            End If
        End If

        'Retorno sem erros
        funAbreBancoDadosODBCCP = True

        Exit Function

' Any error outside the Resume Next section lands here, shows the translated message and leaves
' the result at 0.
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Returns cdAplicacao from the Despesa row for the given year and expense code, or 0 when no
    ''' row matches, the query fails or either argument is not an integer.
    ''' </summary>
    Function funAplicacao(pdtAnoDespesa As String, pcdDespesa As String) As Integer
        Try
            Dim rst As DAORecordset
            funAplicacao = 0
            glbSQL = "SELECT cdAplicacao FROM Despesa where dtAno = " & funValorInteiroSQL(pdtAnoDespesa) & " and cdDespesa = " & funValorInteiroSQL(pcdDespesa)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                Exit Function
            End If

            ' If several rows matched, the value comes from the first row of the recordset.
            If rst.RecordCount > 0 Then
                funAplicacao = rst("cdAplicacao").Value
            End If

            'fecha o recordset
            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when CDbl accepts the text; CDbl follows the current culture's number format.
    ''' </summary>
    Public Function funNumeroValido(ByVal parNumero As String) As Boolean

        'Verificando se o valor parNumero é um numero. Caso não seja retorno FALSE
        Try
            ' The converted number is assigned back to the ByVal parameter only to force the
            ' conversion; the caller's variable is not changed.
            parNumero = CDbl(parNumero)
            funNumeroValido = True
        Catch ex As Exception
            ' Only an error whose message equals TYPE MISMATCH, ignoring case, returns quietly.
            ' Any other error is shown to the user, and the function still ends with its default
            ' False.
            If UCase(ErrorToString()) = "TYPE MISMATCH" Then
                funNumeroValido = False
                Exit Function
            End If
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns stProcesso for the process identified by year, number and type, or 0 when no process
    ''' matches or the lookup fails.
    ''' </summary>
    Public Function funVerificaStatusProcesso(ByVal parAnoProcesso As String, ByVal parNrProcesso As String, ByVal parcdTpProcesso As String) As Short
        Try
            Dim rst As DAORecordset
            funVerificaStatusProcesso = 0
            glbSQL = "SELECT stProcesso FROM ProcessoLicitatorio WHERE dtAnoProcesso = " & funValorInteiroSQL(parAnoProcesso)
            glbSQL = glbSQL & " And nrProcesso = " & funValorInteiroSQL(parNrProcesso)
            glbSQL = glbSQL & " And cdTipoProcesso = " & funValorInteiroSQL(parcdTpProcesso)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                Exit Function
            End If
            If Not rst.EOF Then
                funVerificaStatusProcesso = rst("stProcesso").Value
            End If

            'fecha o recordset
            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns True (-1) when Frustrada has a row for the given year, number and type, and False
    ''' (0) otherwise; only whether a row exists is checked, so the selected columns do not matter.
    ''' </summary>
    Public Function funProcuraLicitacaoFrustrada(ByVal parAnoProcesso As String, ByVal parNrProcesso As String, ByVal parcdTpProcesso As String) As Short
        Try
            Dim rst As DAORecordset
            funProcuraLicitacaoFrustrada = False
            glbSQL = "SELECT * FROM Frustrada WHERE dtAnoProcesso = " & funValorInteiroSQL(parAnoProcesso)
            glbSQL = glbSQL & " And nrProcesso = " & funValorInteiroSQL(parNrProcesso)
            glbSQL = glbSQL & " And cdTipoProcesso = " & funValorInteiroSQL(parcdTpProcesso)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                Exit Function
            End If
            If Not rst.EOF Then
                funProcuraLicitacaoFrustrada = True
            End If

            'fecha o recordset
            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns -1 when ProcessoComissaoAusente has a row with the given ordinance number, and 0
    ''' otherwise, including when the recordset cannot be created.
    ''' </summary>
    Function FunComissProcesso(ByVal pNrPortaria As String) As Short
        Try
            Dim rst As DAORecordset
            ' TOP 1 limits the result to one row, since only existence is checked.
            glbSQL = "SELECT TOP 1 dtAnoProcesso FROM ProcessoComissaoAusente "
            ' The number is compared as text: it is wrapped in double quotes and each embedded
            ' double quote is doubled, so 12"A is sent as "12""A".
            glbSQL = glbSQL & " WHERE NrPortariaComissao = " & Chr(34) & Replace(pNrPortaria, Chr(34), Chr(34) & Chr(34)) & Chr(34)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                Exit Function
            End If
            If rst.EOF Then
                FunComissProcesso = 0
            Else
                FunComissProcesso = True
            End If

            'fecha o recordset
            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the function code itself when FuncaoIntegrante contains it, e.g. "5" yields 5 if
    ''' that row exists, and 0 when it does not, the query fails or the text is not an integer.
    ''' </summary>
    Function FunAtribuicaoIntegrante(ByVal pcdFuncaoIntegrante As String) As Short
        Try
            Dim rst As DAORecordset
            FunAtribuicaoIntegrante = 0
            glbSQL = "SELECT cdFuncaoIntegrante FROM FuncaoIntegrante "
            glbSQL = glbSQL & " WHERE cdFuncaoIntegrante = " & funValorInteiroSQL(pcdFuncaoIntegrante)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
                Exit Function
            End If
            If rst.RecordCount > 0 Then
                FunAtribuicaoIntegrante = rst("cdFuncaoIntegrante").Value
            End If

            'fecha o recordset
            rst.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    'Converte o texto informado em um número inteiro para uso na instrução SQL
    Private Function funValorInteiroSQL(ByVal parValor As String) As String
        ' NumberStyles.Integer allows only surrounding spaces and a leading sign, so " 007 "
        ' becomes 7 and "-3" stays -3, while "12.5", "" or "1,000" throw FormatException. Parsing
        ' and printing with the invariant culture keeps the SQL text independent of regional
        ' settings.
        Return Decimal.Parse(parValor, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

End Module

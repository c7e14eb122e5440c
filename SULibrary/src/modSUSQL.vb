Imports System.Data.Common
Imports System.Data.Odbc
Imports System.IO

''' <summary>The framework's database routines: the program's ODBC database (opened from the
''' settings in its INI file), statements, single values and transactions.</summary>
Partial Public Module modSUSQL

    ''' <summary>The program's database.</summary>
    Public glbDataBaseODBC As VBLibrary.DAODatabase
    ''' <summary>An outer transaction handed over by a calling program.</summary>
    Public glbWorkSpaceTransacao As VBLibrary.DAOWorkspace
    ''' <summary>True while supBeginTrans's transaction is open.</summary>
    Public glbInTransacao As Boolean
    ''' <summary>Database platform (2 = SQL Server).</summary>
    Public glbPlataforma As Integer = 2
    ''' <summary>The platform of a database reached through ODBC (SQL Server).</summary>
    Public Const plODBC As Integer = 2
    ''' <summary>The SQL Server platform (glbPlataforma's value for it).</summary>
    Public Const tpSQLServer As Integer = 2
    ''' <summary>supCreateRecordset's kind for a query: its rows read (a statement that returns none is run).</summary>
    Public Const tpQuery As TipoRecordset = TipoRecordset.dbOpenSnapshot
    ''' <summary>supCreateRecordset's kind for creating or filling a stored procedure: run as an action.</summary>
    Public Const tpSPInsertUpdate As TipoRecordset = TipoRecordset.ActionQuery
    ''' <summary>Kinds of recordset the callers name through modSUSQL: read-only, editable, forward-only.</summary>
    Public Const tpSnapshot As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_SNAPSHOT As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const TIPO_RECORDSET_DYNASET As TipoRecordset = TipoRecordset.dbOpenDynaset
    ''' <summary>supCreateRecordset's success.</summary>
    Public Const CREATE_RECORDSET_OK As Boolean = True
    ''' <summary>supConsultaSQL's options under another name: a plain query.</summary>
    Public Enum enTipoParametroConsultaSQL
        pcsConsulta = 0
    End Enum
    Public Const ADTABERTO_SOMENTELEITURA As TipoRecordset = TipoRecordset.dbOpenSnapshot
    Public Const ADTABERTO_APENASLEITURAFORWARD As TipoRecordset = TipoRecordset.ForwardOnly
    ''' <summary>The message of the last database error (ODBC), for the callers that report it.</summary>
    Public glbMensagemErroODBC As String = ""
    ''' <summary>The number of the last database error: 3146 (ODBC call failed) for the database's own.</summary>
    Public glbNrErroODBC As Integer

    ''' <summary>The number kept in glbNrErroODBC for a failure.</summary>
    Friend Function NumeroErroODBC(ByVal parErro As Exception) As Integer
        Return If(TypeOf parErro Is System.Data.Common.DbException, 3146, If(Err.Number <> 0, Err.Number, 3146))
    End Function

    ''' <summary>supCreateRecordset's options under the name 075 qualifies (none).</summary>
    Public Enum eLeitura
        FORWARD_ONLY = 0
    End Enum

    ''' <summary>True when the table is locked by another user: no routine here takes a table's
    ''' lock (the database's own locks wait), so none is ever held.</summary>
    Public Function supVerificaBloqueioTabela(ByVal parTabela As String) As Boolean
        Return False
    End Function

    Friend Function BancoOuPadrao(ByVal parBanco As VBLibrary.DAODatabase) As VBLibrary.DAODatabase
        Dim banco = If(parBanco, glbDataBaseODBC)
        If banco Is Nothing Then Err.Raise(3420, "modSUSQL", "O banco de dados não está aberto.")
        Return banco
    End Function

    ''' <summary>A command on the database (or the open one) with the values bound, in order, to its
    ''' ? placeholders.</summary>
    Friend Function ComandoComParametros(ByVal parBanco As VBLibrary.DAODatabase, ByVal parSQL As String, ParamArray parValores As Object()) As System.Data.Common.DbCommand
        Dim cmd = BancoOuPadrao(parBanco).CreateCommand(parSQL)
        For Each v In parValores
            Dim p = cmd.CreateParameter()
            p.Value = If(v, DBNull.Value)
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    ''' <summary>The query's rows (its ? placeholders bound to the values, in order).</summary>
    Friend Function supLeTabela(ByVal parSQL As String, ByVal parBanco As VBLibrary.DAODatabase, ParamArray parValores As Object()) As DataTable
        Dim tabela As New DataTable
        Using cmd = ComandoComParametros(parBanco, parSQL, parValores)
            Using leitor = cmd.ExecuteReader()
                tabela.Load(leitor)
            End Using
        End Using
        Return tabela
    End Function

    ''' <summary>Opens the ODBC database named by a section of the INI file: a DSN, or a Driver
    ''' with Server and Database, with UID and PWD. True when it opened.</summary>
    Public Function supAbreBancoDadosODBC(ByVal parArquivoINI As String, ByVal parSecao As String, ByRef parBanco As VBLibrary.DAODatabase) As Boolean
        Dim conexao = supMontaConexaoODBC(parArquivoINI, parSecao)
        If conexao = "" Then Return False
        parBanco = New VBLibrary.DAODatabase(New OdbcConnection(conexao))
        Return True
    End Function

    ''' <summary>The ODBC connection string from an INI section; "" when the section is empty.</summary>
    Public Function supMontaConexaoODBC(ByVal parArquivoINI As String, ByVal parSecao As String) As String
        Dim valores = supLeSecaoINI(parArquivoINI, parSecao)
        If valores.Count = 0 Then Return ""
        Dim partes As New List(Of String)
        For Each chave In New String() {"DSN", "Driver", "Server", "Database", "UID", "PWD"}
            If valores.ContainsKey(chave) AndAlso valores(chave) <> "" Then
                partes.Add(chave & "=" & If(chave = "Driver" AndAlso Not valores(chave).StartsWith("{"), "{" & valores(chave) & "}", valores(chave)))
            End If
        Next
        For Each par In valores
            If Not {"DSN", "DRIVER", "SERVER", "DATABASE", "UID", "PWD"}.Contains(par.Key.ToUpperInvariant()) Then partes.Add(par.Key & "=" & par.Value)
        Next
        Return String.Join(";", partes)
    End Function

    ''' <summary>The key=value pairs of one [section] of an INI file.</summary>
    Public Function supLeSecaoINI(ByVal parArquivoINI As String, ByVal parSecao As String) As Dictionary(Of String, String)
        Dim valores As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(parArquivoINI) Then Return valores
        Dim naSecao = False
        For Each linha In File.ReadAllLines(parArquivoINI)
            Dim l = linha.Trim()
            If l = "" OrElse l.StartsWith(";") Then Continue For
            If l.StartsWith("[") AndAlso l.EndsWith("]") Then
                naSecao = String.Equals(l.Substring(1, l.Length - 2).Trim(), parSecao, StringComparison.OrdinalIgnoreCase)
            ElseIf naSecao AndAlso l.Contains("=") Then
                Dim p = l.IndexOf("="c)
                valores(l.Substring(0, p).Trim()) = l.Substring(p + 1).Trim()
            End If
        Next
        Return valores
    End Function

    ''' <summary>Whether a failed statement is shown to the user: not when the options carry 128
    ''' (the caller ignores the failure or reports it itself).</summary>
    Friend Function MostraErroSQL(ByVal parOpcoes As Integer) As Boolean
        Return parOpcoes = VBLibrary.DAO.dbUseDefaultCursor OrElse (parOpcoes And 128) = 0
    End Function

    ''' <summary>Runs a statement; False when it fails, with the error kept in glbMensagemErroODBC
    ''' and shown unless parOpcoes has 128.</summary>
    Public Function supExecutaSQL(ByVal parSQL As String, Optional ByVal parOpcoes As Integer = 0, Optional ByVal parDataBasePPA As VBLibrary.DAODatabase = Nothing) As Boolean
        Try
            Dim banco = BancoOuPadrao(parDataBasePPA)
            banco.Execute(parSQL, parOpcoes)
            glbRegistrosExecuteSQL = banco.RecordsAffected
            Return True
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            glbNrErroODBC = NumeroErroODBC(ex)
            If MostraErroSQL(parOpcoes) Then supSMsgBox(ex.Message & vbCrLf & parSQL, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Runs a statement with its ? placeholders bound to the values, in order (Nothing
    ''' as null); False (with the error shown) when it fails.</summary>
    Public Function supExecutaSQLParametros(ByVal parSQL As String, ByVal parBanco As VBLibrary.DAODatabase, ParamArray parValores As Object()) As Boolean
        Try
            Using cmd = ComandoComParametros(parBanco, parSQL, parValores)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            supSMsgBox(ex.Message & vbCrLf & parSQL, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>One value of the query's first row (by field name, else the first column); the default when there is
    ''' no row or the value is null.</summary>
    Public Function supValorSQL(ByVal parSQL As String, Optional ByVal parOpcoes As Integer = 0, Optional ByVal parDataBasePPA As VBLibrary.DAODatabase = Nothing, Optional ByVal parCampo As String = Nothing, Optional ByVal parPadrao As Object = Nothing) As Object
        Dim tabela = supLeTabela(parSQL, parDataBasePPA)
        If tabela.Rows.Count = 0 Then Return parPadrao
        ' Without a field name the first column answers.
        Dim valor = If(String.IsNullOrEmpty(parCampo), tabela.Rows(0)(0), tabela.Rows(0)(parCampo))
        Return If(IsDBNull(valor), parPadrao, valor)
    End Function

    ''' <summary>The first column of the first row of a query whose ? placeholders are bound to the
    ''' values, in order; Nothing when there is no row or the value is null.</summary>
    Public Function supValorSQLParametros(ByVal parSQL As String, ByVal parBanco As VBLibrary.DAODatabase, ParamArray parValores As Object()) As Object
        Using cmd = ComandoComParametros(parBanco, parSQL, parValores)
            Dim valor = cmd.ExecuteScalar()
            Return If(IsDBNull(valor), Nothing, valor)
        End Using
    End Function

    ''' <summary>Turns a number into SQL's form: point as decimal separator, no grouping.</summary>
    Public Function supConverteNumeroFormatoAmericano(ByVal parValor As Object) As String
        Return Convert.ToDecimal(If(parValor, 0)).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function supIsNull(ByVal parValor As Object) As Boolean
        Return parValor Is Nothing OrElse IsDBNull(parValor)
    End Function

    ''' <summary>Set by a program that opens transactions inside others on purpose: the nested
    ''' supBeginTrans is then joined to the open one without telling the user.</summary>
    Public glbIgnoraMensagemTransacoesAninhadas As Boolean

    ''' <summary>Opens the program's transaction; inside one already open it joins it (the user
    ''' told, unless glbIgnoraMensagemTransacoesAninhadas). False (the reason in glbMensagemErroODBC)
    ''' when the database refuses.</summary>
    Public Function supBeginTrans() As Boolean
        If glbInTransacao Then
            If Not glbIgnoraMensagemTransacoesAninhadas Then supSMsgBox("Já existe uma transação aberta: a nova faz parte dela.", MsgBoxStyle.Exclamation)
            Return True
        End If
        Try
            If glbWorkSpaceTransacao IsNot Nothing Then glbWorkSpaceTransacao.BeginTrans() Else BancoOuPadrao(Nothing).BeginTrans()
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            Return False
        End Try
        glbInTransacao = True
        Return True
    End Function

    ''' <summary>Confirms the program's transaction; False (the reason in glbMensagemErroODBC, the
    ''' transaction still open) when the database refuses.</summary>
    Public Function supCommitTrans() As Boolean
        If Not glbInTransacao Then Return True
        Try
            If glbWorkSpaceTransacao IsNot Nothing Then glbWorkSpaceTransacao.CommitTrans() Else BancoOuPadrao(Nothing).CommitTrans()
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            Return False
        End Try
        glbInTransacao = False
        Return True
    End Function

    ''' <summary>Undoes the program's transaction; False (the reason in glbMensagemErroODBC) when the
    ''' database raised — the transaction is left closed all the same.</summary>
    Public Function supRollback(Optional ByVal parPlataforma As Object = Nothing) As Boolean
        If Not glbInTransacao Then Return True
        Try
            If glbWorkSpaceTransacao IsNot Nothing Then glbWorkSpaceTransacao.Rollback() Else BancoOuPadrao(Nothing).Rollback()
            Return True
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            Return False
        Finally
            glbInTransacao = False
        End Try
    End Function

End Module

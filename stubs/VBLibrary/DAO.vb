' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Data.Common
Imports Microsoft.VisualBasic.CompilerServices

''' <summary>DAO-style database over an ADO.NET connection (ODBC in the programs).</summary>
Partial Public Class DAODatabase
    Private ReadOnly _conexao As DbConnection
    Private _transacao As DbTransaction

    Public Sub New(ByVal conexao As DbConnection)
        _conexao = conexao
        Try
            If _conexao.State <> ConnectionState.Open Then _conexao.Open()
        Catch ex As DbException
            DAODBEngine.Instancia.Errors.Registra(ex)
            Throw
        End Try
    End Sub

    Public ReadOnly Property Connection As DbConnection
        Get
            Return _conexao
        End Get
    End Property

    Public ReadOnly Property Connect As String
        Get
            Return _conexao.ConnectionString
        End Get
    End Property

    ''' <summary>The database's name (the connection's database).</summary>
    Public ReadOnly Property Name As String
        Get
            Return _conexao.Database
        End Get
    End Property

    Public Property QueryTimeout As Integer = 60

    ''' <summary>Rows touched by the last Execute.</summary>
    Public Property RecordsAffected As Integer

    Public ReadOnly Property InTransaction As Boolean
        Get
            Return _transacao IsNot Nothing
        End Get
    End Property

    Public Function CreateCommand(ByVal sql As String) As DbCommand
        Dim cmd = _conexao.CreateCommand()
        cmd.CommandText = sql
        cmd.CommandTimeout = QueryTimeout
        cmd.Transaction = _transacao
        Return cmd
    End Function

    Public Sub Execute(ByVal Query As String, Optional ByVal Options As Integer = 0)
        Using cmd = CreateCommand(Query)
            Try
                RecordsAffected = cmd.ExecuteNonQuery()
            Catch ex As DbException
                DAODBEngine.Instancia.Errors.Registra(ex)
                Throw
            End Try
        End Using
    End Sub

    Public Function OpenRecordset(ByVal Source As String, Optional ByVal Type As Integer = 0, Optional ByVal Options As Integer = 0, Optional ByVal LockEdit As Integer = 0) As DAORecordset
        Dim sql = Source
        If Not sql.TrimStart().Contains(" ") Then sql = "SELECT * FROM " & sql
        Dim tabela As New DataTable
        Using cmd = CreateCommand(sql)
            Try
                Using leitor = cmd.ExecuteReader()
                    tabela.Load(leitor)
                End Using
            Catch ex As DbException
                DAODBEngine.Instancia.Errors.Registra(ex)
                Throw
            End Try
        End Using
        Dim rs As New DAORecordset(tabela)
        rs.DefineOrigem(Me, sql)
        Return rs
    End Function

    Public Sub BeginTrans()
        If _transacao Is Nothing Then _transacao = _conexao.BeginTransaction()
    End Sub

    Public Sub CommitTrans()
        If _transacao IsNot Nothing Then
            _transacao.Commit()
            _transacao.Dispose()
            _transacao = Nothing
        End If
    End Sub

    Public Sub Rollback()
        If _transacao IsNot Nothing Then
            _transacao.Rollback()
            _transacao.Dispose()
            _transacao = Nothing
        End If
    End Sub

    Public Sub Close()
        Rollback()
        _conexao.Close()
    End Sub
End Class

''' <summary>DAO-style workspace: the transaction of a set of databases.</summary>
Partial Public Class DAOWorkspace
    Private ReadOnly _bancos As New List(Of DAODatabase)

    Public Sub New(ParamArray bancos As DAODatabase())
        _bancos.AddRange(bancos)
    End Sub

    ''' <summary>Opens another database by its ODBC connection string.</summary>
    Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Boolean = False, Optional ByVal Connect As String = "") As DAODatabase
        Dim conexao = If(Connect <> "", Connect, Name)
        If conexao.StartsWith("ODBC;", StringComparison.OrdinalIgnoreCase) Then conexao = conexao.Substring(5)
        Dim banco As New DAODatabase(New Odbc.OdbcConnection(conexao))
        _bancos.Add(banco)
        Return banco
    End Function

    Public ReadOnly Property Databases As List(Of DAODatabase)
        Get
            Return _bancos
        End Get
    End Property

    Public Sub BeginTrans()
        For Each b In _bancos : b.BeginTrans() : Next
    End Sub

    Public Sub CommitTrans()
        For Each b In _bancos : b.CommitTrans() : Next
    End Sub

    Public Sub Rollback()
        For Each b In _bancos : b.Rollback() : Next
    End Sub
End Class

''' <summary>DAO's DBEngine (VB6Methods.DBEngine6): its default workspace opens databases; other
''' workspaces are made by CreateWorkspace. Without Jet here, a database opens by an ODBC
''' connect string.</summary>
Public Class DAODBEngine
    Friend Shared ReadOnly Instancia As New DAODBEngine()
    Private ReadOnly _padrao As New DAOWorkspace()

    Private Sub New()
    End Sub

    Public Property DefaultUser As String = "admin"
    Public Property DefaultPassword As String = ""
    Public Property SystemDB As String = ""

    Public Function CreateWorkspace(ByVal Name As String, ByVal UserName As String, ByVal Password As String, Optional ByVal UseType As Object = Nothing) As DAOWorkspace
        Return New DAOWorkspace()
    End Function

    Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Boolean = False, Optional ByVal Connect As String = "") As DAODatabase
        Return _padrao.OpenDatabase(Name, Options, [ReadOnly], If(Connect, ""))
    End Function

    ''' <summary>DAO CompactDatabase: the database file copied to the new name (without Jet nothing
    ''' is compacted); the new name must not be taken (DAO's 3204).</summary>
    Public Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
        If IO.File.Exists(DstName) Then Err.Raise(3204, , "O banco de dados já existe.")
        IO.File.Copy(SrcName, DstName)
    End Sub

    ''' <summary>DAO RepairDatabase: without Jet there is nothing to repair in the file; it must
    ''' exist (DAO's 3024).</summary>
    Public Sub RepairDatabase(ByVal Name As String)
        If Not IO.File.Exists(Name) Then Err.Raise(3024, , "Não foi possível encontrar o arquivo '" & Name & "'.")
    End Sub

    ''' <summary>DAO Errors: the errors of the last database operation that failed.</summary>
    Public ReadOnly Property Errors As New DAOErrors()

    ''' <summary>DAO Idle: lets the engine finish its background work; with no Jet there is none.</summary>
    Public Sub Idle(Optional ByVal Action As Object = Nothing)
    End Sub
End Class

''' <summary>DAO-style snapshot recordset: a cursor over the rows read.</summary>
Partial Public Class DAORecordset
    Implements IDisposable

    Private ReadOnly _tabela As DataTable
    Private _posicao As Integer

    Public Sub New(ByVal tabela As DataTable)
        _tabela = tabela
        _posicao = 0
    End Sub

    ''' <summary>A recordset with no rows (EOF) until one is opened into its variable.</summary>
    Public Sub New()
        Me.New(New DataTable())
    End Sub

    Public ReadOnly Property Table As DataTable
        Get
            Return _tabela
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return _posicao >= _tabela.Rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            Return _posicao < 0 OrElse _tabela.Rows.Count = 0
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Return _tabela.Rows.Count
        End Get
    End Property

    Public Sub MoveFirst()
        _posicao = 0
    End Sub

    Public Sub MoveNext()
        If _posicao < _tabela.Rows.Count Then _posicao += 1
    End Sub

    Public Sub MovePrevious()
        If _posicao >= 0 Then _posicao -= 1
    End Sub

    Public Sub MoveLast()
        _posicao = _tabela.Rows.Count - 1
    End Sub

    ''' <summary>The field of that name (or 0-based position) on the current row.</summary>
    Default Public ReadOnly Property Item(ByVal Name As Object) As DAOField
        Get
            If Not TypeOf Name Is String Then Name = _tabela.Columns(CInt(Name)).ColumnName
            If Not _tabela.Columns.Contains(Name) Then Throw New ArgumentException("Item não encontrado nesta coleção: " & Name)
            Return New DAOField(Me, _tabela.Columns(Name))
        End Get
    End Property

    ''' <summary>The row the cursor is on, or the one being added (an error when there is none, as
    ''' DAO's 3021).</summary>
    Friend ReadOnly Property LinhaCorrente As DataRow
        Get
            If _linhaNova IsNot Nothing Then Return _linhaNova
            If EOF OrElse BOF Then Throw New InvalidOperationException("Nenhum registro corrente.")
            Return _tabela.Rows(_posicao)
        End Get
    End Property

    Public Sub Close()
    End Sub

    ''' <summary>A recordset in a Using block is closed at its end.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
End Class

''' <summary>A column of a recordset: its value is the one on the recordset's current row, as in
''' DAO (a field kept while the cursor moves reads each row in turn).</summary>
Partial Public Class DAOField
    Private ReadOnly _rs As DAORecordset
    Private ReadOnly _coluna As DataColumn

    Friend Sub New(ByVal rs As DAORecordset, ByVal coluna As DataColumn)
        _rs = rs
        _coluna = coluna
    End Sub

    Private ReadOnly Property Linha As DataRow
        Get
            Return _rs.LinhaCorrente
        End Get
    End Property

    ''' <summary>Value under its Portuguese name.</summary>
    Public Property Valor As Object
        Get
            Return Value
        End Get
        Set(value As Object)
            Me.Value = value
        End Set
    End Property

    ''' <summary>The column's name; set only on a field made with New, before it is appended.</summary>
    Public Property Name As String
        Get
            Return If(_coluna Is Nothing, _nomeNovo, _coluna.ColumnName)
        End Get
        Set(value As String)
            SoCampoNovo()
            _nomeNovo = value
        End Set
    End Property

    ''' <summary>The value on the current row; a database null is DAONull.Value. Set (between the
    ''' recordset's Edit or AddNew and its Update), it takes the value as the column's type (Null,
    ''' Nothing or DAONull as the database's null).</summary>
    Public Property Value As Object
        Get
            Dim v = Linha(_coluna)
            Return If(TypeOf v Is DBNull, DAONull.Value, v)
        End Get
        Set(value As Object)
            _rs.ExigeEdicao()
            If TypeOf value Is DAOField Then value = CType(value, DAOField).Value
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse TypeOf value Is DAONull Then
                Linha(_coluna) = DBNull.Value
            Else
                Linha(_coluna) = Conversions.ChangeType(value, _coluna.DataType)
            End If
        End Set
    End Property
End Class

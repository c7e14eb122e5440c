Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Base of the GP DAOs: keeps the connection and reads and writes a model in its table by the
''' model's properties. A property's name is its column; PrimaryKey marks the columns of the
''' UPDATE and DELETE condition, Identity a column the database fills on INSERT, NotPersist one
''' that is never written. Values go to the database as command parameters.
''' </summary>
Public Class BaseDAO

    Private ReadOnly _conexao As DAODatabase

    Public Sub New(conexaoBanco As DAODatabase)
        _conexao = conexaoBanco
    End Sub

    Protected ReadOnly Property Conexao As DAODatabase
        Get
            Return _conexao
        End Get
    End Property

    ''' <summary>
    ''' The rows of the table as models: only the columns named in campos (all when Nothing or
    ''' empty), from the named physical database when nmBancoFisico is given.
    ''' </summary>
    Public Function ObterTodos(Of T As New)(tabela As String, campos As String(), nmBancoFisico As String) As IEnumerable(Of T)
        Dim origem = If(String.IsNullOrEmpty(nmBancoFisico), tabela, nmBancoFisico & ".." & tabela)
        Return supEnumeraSQL(Of T)($"SELECT {ListaCampos(campos)} FROM {origem}", 512, Conexao)
    End Function

    ''' <summary>The first row of the table (Nothing when it is empty), with only the columns named.</summary>
    Public Function Obter(Of T As New)(tabela As String, campos As String()) As T
        Return ObterTodos(Of T)(tabela, campos, Nothing).FirstOrDefault()
    End Function

    ''' <summary>
    ''' The stored row whose columns named in chaves hold the model's values, read in the columns
    ''' named in campos; Nothing when there is none.
    ''' </summary>
    Public Function ObterValorCampos(Of T As New)(model As T, tabela As String, campos As String(), chaves As String()) As T
        Dim condicao = String.Join(" AND ", chaves.Select(Function(c) c & " = ?"))
        Using cmd = Comando($"SELECT {ListaCampos(campos)} FROM {tabela} WHERE {condicao}", chaves.Select(Function(c) Valor(model, Propriedade(GetType(T), c))))
            Dim tabelaLida As New DataTable
            Using leitor = cmd.ExecuteReader()
                tabelaLida.Load(leitor)
            End Using
            If tabelaLida.Rows.Count = 0 Then Return Nothing
            Dim item As New T()
            For Each coluna As DataColumn In tabelaLida.Columns
                Dim prop = Propriedade(GetType(T), coluna.ColumnName)
                Dim valor = tabelaLida.Rows(0)(coluna)
                If prop IsNot Nothing AndAlso prop.CanWrite AndAlso Not IsDBNull(valor) Then
                    Dim tipo = If(Nullable.GetUnderlyingType(prop.PropertyType), prop.PropertyType)
                    prop.SetValue(item, If(tipo.IsEnum, [Enum].ToObject(tipo, valor), Convert.ChangeType(valor, tipo, CultureInfo.InvariantCulture)))
                End If
            Next
            Return item
        End Using
    End Function

    ''' <summary>Inserts the model as a new row (Identity columns are left to the database).</summary>
    Public Sub Incluir(Of T)(model As T, tabela As String)
        Dim colunas = Persistidas(GetType(T)).Where(Function(p) Not p.IsDefined(GetType(IdentityAttribute), True)).ToList()
        Executa($"INSERT INTO {tabela} ({String.Join(", ", colunas.Select(Function(p) p.Name))}) VALUES ({String.Join(", ", colunas.Select(Function(p) "?"))})",
                colunas.Select(Function(p) Valor(model, p)))
    End Sub

    ''' <summary>Inserts each model of the list as a new row of the table, in the list's order.</summary>
    Public Sub IncluirLista(Of T)(lista As IEnumerable(Of T), tabela As String)
        For Each model In lista
            Incluir(model, tabela)
        Next
    End Sub

    ''' <summary>Writes the model's values over the row of the same PrimaryKey.</summary>
    Public Sub Alterar(Of T)(model As T, tabela As String)
        Dim chaves = Chave(GetType(T))
        Dim colunas = Persistidas(GetType(T)).Where(Function(p) Not p.IsDefined(GetType(IdentityAttribute), True) AndAlso Not chaves.Contains(p)).ToList()
        Executa($"UPDATE {tabela} SET {String.Join(", ", colunas.Select(Function(p) p.Name & " = ?"))} WHERE {Condicao(chaves)}",
                colunas.Concat(chaves).Select(Function(p) Valor(model, p)))
    End Sub

    ''' <summary>Deletes the row of the model's PrimaryKey.</summary>
    Public Sub Excluir(Of T)(model As T, tabela As String)
        Dim chaves = Chave(GetType(T))
        Executa($"DELETE FROM {tabela} WHERE {Condicao(chaves)}", chaves.Select(Function(p) Valor(model, p)))
    End Sub

    ''' <summary>Runs a DELETE written by the caller.</summary>
    Protected Sub Excluir(sql As String)
        Executa(sql, Enumerable.Empty(Of Object)())
    End Sub

    Private Shared Function ListaCampos(campos As String()) As String
        Return If(campos Is Nothing OrElse campos.Length = 0, "*", String.Join(",", campos))
    End Function

    Private Shared Function Propriedade(tipo As Type, nome As String) As PropertyInfo
        Return tipo.GetProperty(nome, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
    End Function

    Private Shared Function Persistidas(tipo As Type) As IEnumerable(Of PropertyInfo)
        Return tipo.GetProperties(BindingFlags.Instance Or BindingFlags.Public).Where(Function(p) p.CanRead AndAlso Not p.IsDefined(GetType(NotPersistAttribute), True))
    End Function

    Private Shared Function Chave(tipo As Type) As List(Of PropertyInfo)
        Dim chaves = Persistidas(tipo).Where(Function(p) p.IsDefined(GetType(PrimaryKeyAttribute), True)).ToList()
        If chaves.Count = 0 Then Throw New InvalidOperationException($"O model {tipo.Name} não tem chave primária (PrimaryKey).")
        Return chaves
    End Function

    Private Shared Function Condicao(chaves As IEnumerable(Of PropertyInfo)) As String
        Return String.Join(" AND ", chaves.Select(Function(p) p.Name & " = ?"))
    End Function

    Private Shared Function Valor(model As Object, prop As PropertyInfo) As Object
        If prop Is Nothing Then Return DBNull.Value
        Dim v = prop.GetValue(model)
        Return If(v Is Nothing, DBNull.Value, v)
    End Function

    ''' <summary>A command on the connection with the values as positional parameters (?).</summary>
    Private Function Comando(sql As String, valores As IEnumerable(Of Object)) As DbCommand
        Dim cmd = Conexao.CreateCommand(sql)
        For Each v In valores
            Dim p = cmd.CreateParameter()
            p.Value = v
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    Private Sub Executa(sql As String, valores As IEnumerable(Of Object))
        Using cmd = Comando(sql, valores)
            Conexao.RecordsAffected = cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class

Imports System.Text.RegularExpressions
Imports VBLibrary

''' <summary>A container's rows grouped, filtered by a condition and read from a recordset's
''' current row or from a query with parameters; a field's position and a computed field.</summary>
Partial Public Class clsContainer

    ' The condition of the filter applied (FilterApplyWhere) and the rows it keeps out.
    Private _condicaoFiltro As String = ""
    Private _linhasFiltradas As DataTable

    ''' <summary>Leaves one row per distinct combination of the fields listed (comma-separated),
    ''' in the order they first come; the other fields keep the values of the group's first row.
    ''' The callers pass parAgrupaTodos False (or nothing).</summary>
    Public Sub GroupBy(ByVal parCampos As String, Optional ByVal parAgrupaTodos As Boolean = False)
        Dim campos = If(parCampos, "").Split(","c).Select(Function(c) c.Trim()).Where(Function(c) c <> "").ToArray()
        Dim vistos As New HashSet(Of String)
        Dim repetidas As New List(Of DataRow)
        For Each linha As DataRow In _tabela.Rows
            Dim chave = String.Join(ChrW(1), campos.Select(Function(c) Convert.ToString(linha(c), Globalization.CultureInfo.InvariantCulture)))
            If Not vistos.Add(chave) Then repetidas.Add(linha)
        Next
        For Each linha In repetidas
            _tabela.Rows.Remove(linha)
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
    End Sub

    ''' <summary>Keeps in the container only the rows meeting parCondicao (a SQL WHERE condition;
    ''' the query's table aliases before the column names are dropped): the others leave it until
    ''' the next filter. A condition starting with AND or OR adds to the one applied before; any
    ''' other is applied to all the rows. The cursor goes to the first row.</summary>
    Public Sub FilterApplyWhere(ByVal parCondicao As String)
        Dim condicao = SemAliases(If(parCondicao, "")).Trim()
        If Regex.IsMatch(condicao, "^(AND|OR)\b", RegexOptions.IgnoreCase) AndAlso _condicaoFiltro <> "" Then
            condicao = "(" & _condicaoFiltro & ") " & condicao
        Else
            condicao = Regex.Replace(condicao, "^(AND|OR)\b", "", RegexOptions.IgnoreCase).Trim()
        End If
        If _linhasFiltradas IsNot Nothing Then
            For Each linha As DataRow In _linhasFiltradas.Rows
                _tabela.ImportRow(linha)
            Next
        End If
        _linhasFiltradas = _tabela.Clone()
        Dim mantidas = New HashSet(Of DataRow)(If(condicao = "", _tabela.Rows.Cast(Of DataRow)(), _tabela.Select(condicao)))
        For i = _tabela.Rows.Count - 1 To 0 Step -1
            If Not mantidas.Contains(_tabela.Rows(i)) Then
                _linhasFiltradas.ImportRow(_tabela.Rows(i))
                _tabela.Rows.RemoveAt(i)
            End If
        Next
        _condicaoFiltro = condicao
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
    End Sub

    ' Drops "alias." before a column name outside the condition's quoted texts.
    Private Shared Function SemAliases(ByVal parCondicao As String) As String
        Dim partes = parCondicao.Split("'"c)
        For i = 0 To partes.Length - 1 Step 2
            partes(i) = Regex.Replace(partes(i), "(?<![\w.\]])[A-Za-z_]\w*\.(?=[A-Za-z_\[])", "")
        Next
        Return String.Join("'", partes)
    End Function

    ''' <summary>The 1-based position of the field (for Field), 0 when there is none.</summary>
    Public Function FieldIndex(ByVal parNome As String) As Integer
        Return If(_tabela.Columns.Contains(parNome), _tabela.Columns(parNome).Ordinal + 1, 0)
    End Function

    ''' <summary>Copies the recordset's current row into the container's current row (a new row
    ''' when there is none), field by field where the names match; a container with no fields yet
    ''' takes the recordset's first.</summary>
    Public Sub LoadRecordFromRecordset(ByVal parRecordset As DAORecordset)
        If _tabela.Columns.Count = 0 Then LoadFieldsFromRecordset(parRecordset)
        If _indice < 1 OrElse _indice > _tabela.Rows.Count Then Insert()
        For Each coluna As DataColumn In parRecordset.Table.Columns
            If FieldExists(coluna.ColumnName) Then GravaValor(_tabela.Columns(coluna.ColumnName).Ordinal, parRecordset.Fields(coluna.ColumnName).Value)
        Next
    End Sub

    ''' <summary>LoadFromSQL for a query whose ? are bound to parValores in order.</summary>
    Public Function LoadFromSQLParametros(ByVal parSQL As String, ByVal parBanco As DAODatabase, ParamArray parValores As Object()) As Boolean
        Dim tabela = modSUSQL.supLeTabela(parSQL, parBanco, parValores)
        If _tabela.Columns.Count = 0 Then CriaCampos(tabela)
        DeleteAll()
        For Each linha As DataRow In tabela.Rows
            Insert()
            For Each coluna As DataColumn In tabela.Columns
                If FieldExists(coluna.ColumnName) Then FieldByName(coluna.ColumnName).Value = linha(coluna)
            Next
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
        Return True
    End Function

    ''' <summary>Writes the container's fields and rows (its XML) to the file.</summary>
    Public Sub SaveXML(ByVal parArquivo As String)
        IO.File.WriteAllText(parArquivo, XML, Text.Encoding.UTF8)
    End Sub

    ''' <summary>The container becomes the fields and rows of the file SaveXML wrote; False when the
    ''' file is missing or unreadable. The second argument (the callers pass False) changes nothing.</summary>
    Public Function LoadXML(ByVal parArquivo As String, Optional ByVal parOpcao As Boolean = False) As Boolean
        Try
            If Not IO.File.Exists(parArquivo) Then Return False
            XML = IO.File.ReadAllText(parArquivo, Text.Encoding.UTF8)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Makes the field computed on every row from an expression over the row's fields.</summary>
    Friend Sub DefineFormula(ByVal parNome As String, ByVal parExpressao As String)
        _tabela.Columns(parNome).Expression = parExpressao
    End Sub

    ''' <summary>Marks a field as kept only in memory (True) or as the database's (False).</summary>
    Friend Sub DefineCampoMemoria(ByVal parNome As String, ByVal parMemoria As Boolean)
        If parMemoria Then _camposDoBanco.Remove(parNome) Else _camposDoBanco.Add(parNome)
    End Sub
End Class

Partial Public Class clsContainerField

    ''' <summary>The field computed on each row from the expression over the row's other fields
    ''' ("VL_ITEM * QT_ITEM").</summary>
    Public WriteOnly Property Formula As String
        Set(value As String)
            _container.DefineFormula(Name, value)
        End Set
    End Property
End Class

''' <summary>A container whose fields are made as they are named: FieldByName adds a text field
''' the first time a name is used.</summary>
Public Class clsContainerDinamico
    Inherits clsContainer

    Public Shadows Function FieldByName(ByVal parNome As String) As clsContainerField
        Return Fields(parNome)
    End Function
End Class

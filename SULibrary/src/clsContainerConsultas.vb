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

    ' The filter by field values: the fields named in FilterFields, their values in Filter's
    ' row, each compared with its operator (equal unless set).
    Private _filtro As clsContainer
    Private ReadOnly _operadoresFiltro As New Dictionary(Of String, enuContainerComparisonOperator)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>The fields (comma-separated) FilterApply compares; Filter then holds one row with
    ''' these fields for the values.</summary>
    Public Property FilterFields As String
        Get
            Return If(_filtro Is Nothing, "", String.Join(",", Enumerable.Range(1, _filtro.FieldCount).Select(Function(i) _filtro.Field(i).Name)))
        End Get
        Set(value As String)
            _filtro = New clsContainer
            _operadoresFiltro.Clear()
            For Each nome In If(value, "").Split(","c).Select(Function(c) c.Trim()).Where(Function(c) c <> "")
                _filtro.AddField(nome, If(FieldExists(nome), TipoCampo(_tabela.Columns(nome).Ordinal), enuContainerDataType.ctnString))
            Next
            _filtro.Insert()
        End Set
    End Property

    ''' <summary>The values FilterApply compares the FilterFields with (one row).</summary>
    Public ReadOnly Property Filter As clsContainer
        Get
            If _filtro Is Nothing Then FilterFields = ""
            Return _filtro
        End Get
    End Property

    ''' <summary>How FilterApply compares the field with its value in Filter.</summary>
    Public Property FilterComparisonOperator(ByVal parCampo As String) As enuContainerComparisonOperator
        Get
            Dim operador As enuContainerComparisonOperator
            Return If(_operadoresFiltro.TryGetValue(parCampo, operador), operador, enuContainerComparisonOperator.ctnEqual)
        End Get
        Set(value As enuContainerComparisonOperator)
            _operadoresFiltro(parCampo) = value
        End Set
    End Property

    ''' <summary>Keeps only the rows whose FilterFields compare with Filter's values as their
    ''' operators say (all of them), as FilterApplyWhere does with that condition.</summary>
    Public Sub FilterApply()
        Dim condicoes As New List(Of String)
        For i = 1 To Filter.FieldCount
            Dim campo = _filtro.Field(i)
            Dim nome = "[" & campo.Name & "]"
            Dim valor = campo.Value
            Select Case FilterComparisonOperator(campo.Name)
                Case enuContainerComparisonOperator.ctnNotEqual : condicoes.Add(nome & " <> " & LiteralFiltro(valor))
                Case enuContainerComparisonOperator.ctnGreaterThan : condicoes.Add(nome & " > " & LiteralFiltro(valor))
                Case enuContainerComparisonOperator.ctnLessThan : condicoes.Add(nome & " < " & LiteralFiltro(valor))
                Case enuContainerComparisonOperator.ctnGreaterEqual : condicoes.Add(nome & " >= " & LiteralFiltro(valor))
                Case enuContainerComparisonOperator.ctnLessEqual : condicoes.Add(nome & " <= " & LiteralFiltro(valor))
                Case enuContainerComparisonOperator.ctnStartsLike : condicoes.Add("CONVERT(" & nome & ", 'System.String') LIKE " & LiteralFiltro(ParaLike(valor) & "*"))
                Case enuContainerComparisonOperator.ctnLike : condicoes.Add("CONVERT(" & nome & ", 'System.String') LIKE " & LiteralFiltro("*" & ParaLike(valor) & "*"))
                Case enuContainerComparisonOperator.ctnEndsLike : condicoes.Add("CONVERT(" & nome & ", 'System.String') LIKE " & LiteralFiltro("*" & ParaLike(valor)))
                Case enuContainerComparisonOperator.ctnListHas, enuContainerComparisonOperator.ctnListHasNot
                    Dim itens = Convert.ToString(valor).Split(";"c, ","c).Select(Function(x) x.Trim()).Where(Function(x) x <> "").Select(Function(x) LiteralFiltro(x, TipoCampo(_tabela.Columns(campo.Name).Ordinal))).ToArray()
                    Dim lista = nome & " IN (" & If(itens.Length = 0, "NULL", String.Join(", ", itens)) & ")"
                    condicoes.Add(If(FilterComparisonOperator(campo.Name) = enuContainerComparisonOperator.ctnListHas, lista, "NOT (" & lista & ")"))
                Case Else : condicoes.Add(nome & " = " & LiteralFiltro(valor))
            End Select
        Next
        FilterApplyWhere(String.Join(" AND ", condicoes))
    End Sub

    ''' <summary>The total of the field over the rows the filter kept (SumWhere over them).</summary>
    Public Function FilterSum(ByVal parCampo As String) As Decimal
        Return SumWhere(parCampo)
    End Function

    ''' <summary>Brings back the rows a filter kept out (no filter).</summary>
    Public Sub FilterClear()
        FilterApplyWhere("")
    End Sub

    ''' <summary>The number of rows (Count).</summary>
    Public ReadOnly Property RecCount As Integer
        Get
            Return Count
        End Get
    End Property

    ''' <summary>Ends the use of the container: its rows and filter go.</summary>
    Public Sub Close()
        _linhasFiltradas = Nothing
        _condicaoFiltro = ""
        DeleteAll()
    End Sub

    ' A value written in a DataTable expression (dates #...#, numbers invariant, texts quoted).
    Private Shared Function LiteralFiltro(ByVal parValor As Object, Optional ByVal parTipo As enuContainerDataType = 0) As String
        If parValor Is Nothing OrElse IsDBNull(parValor) Then Return "NULL"
        If parTipo = enuContainerDataType.ctnInteger OrElse parTipo = enuContainerDataType.ctnCurrency Then parValor = Val(Convert.ToString(parValor).Replace(",", "."))
        If TypeOf parValor Is Date Then Return "#" & CDate(parValor).ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#"
        If TypeOf parValor Is Boolean Then Return If(CBool(parValor), "True", "False")
        If TypeOf parValor Is String Then Return "'" & CStr(parValor).Replace("'", "''") & "'"
        Return Convert.ToString(parValor, Globalization.CultureInfo.InvariantCulture)
    End Function

    ' A text taken literally inside LIKE ([*], [%], []] as DataTable expressions escape them).
    Private Shared Function ParaLike(ByVal parValor As Object) As String
        Return Regex.Replace(Convert.ToString(parValor), "[\*%\[\]]", "[$0]")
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

    ''' <summary>Sets the value (Value).</summary>
    Public Sub SetValue(ByVal parValor As Object)
        Value = parValor
    End Sub

    ''' <summary>The value as text, without the spaces around it.</summary>
    Public ReadOnly Property TrimString As String
        Get
            Return AsString.Trim()
        End Get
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

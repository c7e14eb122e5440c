Imports System.Globalization

''' <summary>
''' In-memory table of typed fields and rows with a cursor, as the framework's callers use it:
''' fields are added by name and type, rows are inserted, located, filtered, ordered and read
''' through FieldByName on the current row. Rows and fields are 1-based; Index 0 is before the
''' first row and Count + 1 is EOF.
''' </summary>
Partial Public Class clsContainer

    Private ReadOnly _tabela As New DataTable("clsContainer")
    Private ReadOnly _tipos As New List(Of enuContainerDataType)
    Private _indice As Integer
    Private ReadOnly _indicesSalvos As New Stack(Of Integer)

#Region "Fields"
    ''' <summary>Adds a field (empty on the rows already there). A field of that name already
    ''' there is kept as it is: the programs add the fields of their global containers on every
    ''' load of the form that uses them.</summary>
    Public Sub AddField(ByVal parNome As String, ByVal parTipo As enuContainerDataType)
        If _tabela.Columns.Contains(parNome) Then Exit Sub
        Dim coluna = _tabela.Columns.Add(parNome, TipoNet(parTipo))
        _tipos.Add(parTipo)
        For Each linha As DataRow In _tabela.Rows
            linha(coluna) = ValorPadrao(parTipo)
        Next
    End Sub

    Public Function FieldExists(ByVal parNome As String) As Boolean
        Return _tabela.Columns.Contains(parNome)
    End Function

    Public ReadOnly Property FieldCount As Integer
        Get
            Return _tabela.Columns.Count
        End Get
    End Property

    ''' <summary>The field of the given name on the current row; an unknown name is an error.</summary>
    Public Function FieldByName(ByVal parNome As String) As clsContainerField
        If Not _tabela.Columns.Contains(parNome) Then Err.Raise(65502, "clsContainer.FieldByName", "O campo " & parNome & " não existe no container.")
        Return New clsContainerField(Me, _tabela.Columns(parNome).Ordinal)
    End Function

    ''' <summary>The field of the given name on the current row (as FieldByName).</summary>
    Default Public ReadOnly Property Item(ByVal parCampo As String) As clsContainerField
        Get
            Return FieldByName(parCampo)
        End Get
    End Property

    ''' <summary>The field of the given name on the current row, added as a text field when the
    ''' container does not hold it yet.</summary>
    Public Function Fields(ByVal parNome As String) As clsContainerField
        If Not _tabela.Columns.Contains(parNome) Then AddField(parNome, enuContainerDataType.ctnString)
        Return FieldByName(parNome)
    End Function

    ''' <summary>The field at the 1-based position.</summary>
    Public Function Field(ByVal parIndice As Integer) As clsContainerField
        If parIndice < 1 OrElse parIndice > _tabela.Columns.Count Then Err.Raise(9, "clsContainer.Field", "Campo " & parIndice & " fora do intervalo.")
        Return New clsContainerField(Me, parIndice - 1)
    End Function

    Public Sub DeleteFields()
        _tabela.Rows.Clear()
        _tabela.Columns.Clear()
        _tipos.Clear()
        _indice = 0
    End Sub

    Friend Function TipoCampo(ByVal ordinal As Integer) As enuContainerDataType
        Return _tipos(ordinal)
    End Function

    Friend Function NomeCampo(ByVal ordinal As Integer) As String
        Return _tabela.Columns(ordinal).ColumnName
    End Function

    Friend Function LeValor(ByVal ordinal As Integer) As Object
        If _indice < 1 OrElse _indice > _tabela.Rows.Count Then Return ValorPadrao(_tipos(ordinal))
        Return _tabela.Rows(_indice - 1)(ordinal)
    End Function

    Friend Sub GravaValor(ByVal ordinal As Integer, ByVal valor As Object)
        If _indice < 1 OrElse _indice > _tabela.Rows.Count Then Err.Raise(3021, "clsContainer", "Não há registro corrente.")
        If AllowNullField AndAlso EhNulo(valor) Then
            _tabela.Rows(_indice - 1)(ordinal) = DBNull.Value
        Else
            _tabela.Rows(_indice - 1)(ordinal) = Converte(valor, _tipos(ordinal))
        End If
    End Sub
#End Region

#Region "Rows and cursor"
    Public ReadOnly Property Count As Integer
        Get
            Return _tabela.Rows.Count
        End Get
    End Property

    ''' <summary>1-based position of the current row.</summary>
    Public Property Index As Integer
        Get
            Return _indice
        End Get
        Set(value As Integer)
            _indice = value
        End Set
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return _tabela.Rows.Count = 0 OrElse _indice > _tabela.Rows.Count
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            Return _tabela.Rows.Count = 0 OrElse _indice < 1
        End Get
    End Property

    Public Sub MoveFirst()
        _indice = 1
    End Sub

    Public Sub MoveNext()
        If _indice <= _tabela.Rows.Count Then _indice += 1
    End Sub

    Public Sub MovePrevious()
        If _indice > 0 Then _indice -= 1
    End Sub

    Public Sub MoveLast()
        _indice = _tabela.Rows.Count
    End Sub

    Public Sub SaveIndex()
        _indicesSalvos.Push(_indice)
    End Sub

    Public Sub LoadIndex()
        If _indicesSalvos.Count > 0 Then _indice = _indicesSalvos.Pop()
    End Sub

    ''' <summary>Adds an empty row (each field at its type's default) at the end and makes it current.</summary>
    Public Sub Insert()
        Dim linha = _tabela.NewRow()
        For i = 0 To _tabela.Columns.Count - 1
            If _tabela.Columns(i).Expression = "" Then linha(i) = ValorPadrao(_tipos(i))
        Next
        _tabela.Rows.Add(linha)
        _indice = _tabela.Rows.Count
    End Sub

    ''' <summary>Removes the current row; the next row becomes current.</summary>
    Public Sub Delete()
        If _indice >= 1 AndAlso _indice <= _tabela.Rows.Count Then _tabela.Rows.RemoveAt(_indice - 1)
    End Sub

    Public Sub DeleteAll()
        _tabela.Rows.Clear()
        _indice = 0
    End Sub
#End Region

#Region "Search, order, sums"
    ''' <summary>Moves to the first row whose field equals the value; False (and no move) when none.</summary>
    Public Function Locate(ByVal parCampo As String, ByVal parValor As Object) As Boolean
        Dim ordinal = _tabela.Columns(parCampo).Ordinal
        Dim procurado = Converte(parValor, _tipos(ordinal))
        For i = 0 To _tabela.Rows.Count - 1
            If Object.Equals(_tabela.Rows(i)(ordinal), procurado) Then
                _indice = i + 1
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>Moves to the first row (from the start, or after the current row) that meets a
    ''' condition written as a SQL WHERE clause ("a = 'x' AND b > 2").</summary>
    Public Function LocateWhere(ByVal parCondicao As String, Optional ByVal parDoInicio As Boolean = True) As Boolean
        Dim encontrados = New HashSet(Of DataRow)(_tabela.Select(parCondicao))
        Dim inicio = If(parDoInicio, 0, Math.Max(0, _indice))
        For i = inicio To _tabela.Rows.Count - 1
            If encontrados.Contains(_tabela.Rows(i)) Then
                _indice = i + 1
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>Sum of a field over the rows that meet a WHERE-like condition.</summary>
    Public Function SumWhere(ByVal parCampo As String, Optional ByVal parCondicao As String = "") As Decimal
        Dim total As Decimal = 0
        For Each linha In _tabela.Select(parCondicao)
            If Not IsDBNull(linha(parCampo)) AndAlso linha(parCampo) IsNot Nothing Then total += Convert.ToDecimal(linha(parCampo), CultureInfo.InvariantCulture)
        Next
        Return total
    End Function

    ''' <summary>Reorders the rows by a SQL ORDER BY list ("a DESC, b"); the cursor goes to the first row.</summary>
    Public Sub OrderBy(ByVal parOrdem As String)
        ' The view is disposed, so its sort index leaves the table (a live one breaks the next load).
        Dim ordenada As DataTable
        Using visao As New DataView(_tabela) With {.Sort = parOrdem}
            ordenada = visao.ToTable()
        End Using
        _tabela.Rows.Clear()
        For Each linha As DataRow In ordenada.Rows
            _tabela.ImportRow(linha)
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
    End Sub

    ''' <summary>Fills the container with one row per piece of the text split at the separator,
    ''' in a text field of the given name.</summary>
    Public Sub SplitS(ByVal parCampo As String, ByVal parSeparador As String, ByVal parTexto As String)
        If Not FieldExists(parCampo) Then AddField(parCampo, enuContainerDataType.ctnString)
        For Each parte In If(parTexto, "").Split(New String() {parSeparador}, StringSplitOptions.None)
            Insert()
            FieldByName(parCampo).AsString = parte
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
    End Sub
#End Region

#Region "Loading"
    ''' <summary>Adds the other container's fields (those not yet here).</summary>
    Public Sub LoadFieldsFromContainer(ByVal parOrigem As clsContainer)
        For i = 0 To parOrigem._tabela.Columns.Count - 1
            If Not FieldExists(parOrigem.NomeCampo(i)) Then AddField(parOrigem.NomeCampo(i), parOrigem._tipos(i))
        Next
    End Sub

    ''' <summary>Copies the other container's current row into this container's current row,
    ''' field by field where the names match; a container with no fields yet takes the other's
    ''' first (as LoadFromSQL takes a query's columns).</summary>
    Public Sub LoadRecordFromContainer(ByVal parOrigem As clsContainer)
        If _tabela.Columns.Count = 0 Then LoadFieldsFromContainer(parOrigem)
        For i = 0 To parOrigem._tabela.Columns.Count - 1
            Dim nome = parOrigem.NomeCampo(i)
            If FieldExists(nome) Then GravaValor(_tabela.Columns(nome).Ordinal, parOrigem.LeValor(i))
        Next
    End Sub

    ''' <summary>Replaces fields and rows with a copy of the other container.</summary>
    Public Sub LoadFromContainer(ByVal parOrigem As clsContainer)
        DeleteFields()
        LoadFieldsFromContainer(parOrigem)
        For i = 0 To parOrigem._tabela.Rows.Count - 1
            _tabela.ImportRow(parOrigem._tabela.Rows(i))
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
    End Sub

    ''' <summary>Reads a query into the container: the fields come from the query's columns
    ''' where the container has none; rows replace those held unless parAcrescentar. The database
    ''' defaults to the program's (glbDataBaseODBC).</summary>
    Public Function LoadFromSQL(ByVal parSQL As String, Optional ByVal parBanco As VBLibrary.DAODatabase = Nothing, Optional ByVal parOpcoes As Integer = 0, Optional ByVal parAcrescentar As Boolean = False) As Boolean
        Dim tabela = modSUSQL.supLeTabela(parSQL, parBanco)
        If _tabela.Columns.Count = 0 Then CriaCampos(tabela)
        If Not parAcrescentar Then DeleteAll()
        For Each linha As DataRow In tabela.Rows
            Insert()
            For Each coluna As DataColumn In tabela.Columns
                If FieldExists(coluna.ColumnName) Then FieldByName(coluna.ColumnName).Value = linha(coluna)
            Next
        Next
        _indice = If(_tabela.Rows.Count > 0, 1, 0)
        Return True
    End Function

    ''' <summary>Takes only the query's columns as fields (no rows).</summary>
    Public Function LoadFieldsFromSQL(ByVal parSQL As String, Optional ByVal parBanco As VBLibrary.DAODatabase = Nothing, Optional ByVal parOpcoes As Integer = 0) As Boolean
        Dim tabela = modSUSQL.supLeTabela(parSQL, parBanco)
        CriaCampos(tabela)
        Return True
    End Function

    Private Sub CriaCampos(ByVal tabela As DataTable)
        For Each coluna As DataColumn In tabela.Columns
            If Not FieldExists(coluna.ColumnName) Then AddField(coluna.ColumnName, TipoContainer(coluna.DataType))
            _camposDoBanco.Add(coluna.ColumnName)
        Next
    End Sub
#End Region

#Region "Types"
    Friend Shared Function TipoNet(ByVal tipo As enuContainerDataType) As Type
        Select Case tipo
            Case enuContainerDataType.ctnString, enuContainerDataType.ctnMemo : Return GetType(String)
            Case enuContainerDataType.ctnInteger, enuContainerDataType.dtEnumerado : Return GetType(Long)
            Case enuContainerDataType.ctnCurrency, enuContainerDataType.Numeric : Return GetType(Decimal)
            Case enuContainerDataType.ctnDate : Return GetType(Date)
            Case enuContainerDataType.ctnBoolean, enuContainerDataType.ctnYesNo : Return GetType(Boolean)
            Case Else : Return GetType(Object)
        End Select
    End Function

    Friend Shared Function TipoContainer(ByVal tipo As Type) As enuContainerDataType
        Select Case Type.GetTypeCode(tipo)
            Case TypeCode.String, TypeCode.Char : Return enuContainerDataType.ctnString
            Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.SByte, TypeCode.UInt16, TypeCode.UInt32 : Return enuContainerDataType.ctnInteger
            Case TypeCode.Decimal, TypeCode.Double, TypeCode.Single, TypeCode.UInt64 : Return enuContainerDataType.ctnCurrency
            Case TypeCode.DateTime : Return enuContainerDataType.ctnDate
            Case TypeCode.Boolean : Return enuContainerDataType.ctnBoolean
            Case Else : Return enuContainerDataType.ctnObject
        End Select
    End Function

    Friend Shared Function ValorPadrao(ByVal tipo As enuContainerDataType) As Object
        Select Case TipoNet(tipo)
            Case GetType(String) : Return ""
            Case GetType(Long) : Return 0L
            Case GetType(Decimal) : Return 0D
            Case GetType(Date) : Return Date.MinValue
            Case GetType(Boolean) : Return False
            Case Else : Return DBNull.Value
        End Select
    End Function

    Friend Shared Function Converte(ByVal valor As Object, ByVal tipo As enuContainerDataType) As Object
        If EhNulo(valor) Then Return ValorPadrao(tipo)
        Select Case TipoNet(tipo)
            Case GetType(String) : Return CStr(valor)
            Case GetType(Long) : Return If(TypeOf valor Is String AndAlso CStr(valor).Trim() = "", 0L, CLng(valor))
            Case GetType(Decimal) : Return If(TypeOf valor Is String AndAlso CStr(valor).Trim() = "", 0D, CDec(valor))
            Case GetType(Date) : Return If(TypeOf valor Is String AndAlso CStr(valor).Trim() = "", Date.MinValue, CDate(valor))
            Case GetType(Boolean) : Return CBool(valor)
            Case Else : Return valor
        End Select
    End Function
#End Region

End Class

''' <summary>One field of a container, read and written on the container's current row.</summary>
Partial Public Class clsContainerField
    Private ReadOnly _container As clsContainer
    Private ReadOnly _ordinal As Integer

    Friend Sub New(ByVal container As clsContainer, ByVal ordinal As Integer)
        _container = container
        _ordinal = ordinal
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _container.NomeCampo(_ordinal)
        End Get
    End Property

    Public ReadOnly Property DataType As enuContainerDataType
        Get
            Return _container.TipoCampo(_ordinal)
        End Get
    End Property

    Public Property Value As Object
        Get
            Dim v = _container.LeValor(_ordinal)
            Return If(IsDBNull(v), Nothing, v)
        End Get
        Set(value As Object)
            _container.GravaValor(_ordinal, value)
        End Set
    End Property

    Public Property AsObject As Object
        Get
            Return Value
        End Get
        Set(value As Object)
            Me.Value = value
        End Set
    End Property

    Public Property AsString As String
        Get
            Dim v = Value
            If v Is Nothing Then Return ""
            If TypeOf v Is Date AndAlso CDate(v) = Date.MinValue Then Return ""
            Return CStr(v)
        End Get
        Set(value As String)
            Me.Value = value
        End Set
    End Property

    Public Property AsInteger As Integer
        Get
            Dim v = Value
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v).Trim() = "") Then Return 0
            Return CInt(v)
        End Get
        Set(value As Integer)
            Me.Value = value
        End Set
    End Property

    Public Property AsShort As Short
        Get
            Return CShort(AsInteger)
        End Get
        Set(value As Short)
            Me.Value = value
        End Set
    End Property

    ''' <summary>AsShort under the name some callers write ("ashort").</summary>
    Public Property AShort As Short
        Get
            Return AsShort
        End Get
        Set(value As Short)
            AsShort = value
        End Set
    End Property

    Public Property AsCurrency As Decimal
        Get
            Dim v = Value
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v).Trim() = "") Then Return 0D
            Return CDec(v)
        End Get
        Set(value As Decimal)
            Me.Value = value
        End Set
    End Property

    Public Property AsDecimal As Decimal
        Get
            Return AsCurrency
        End Get
        Set(value As Decimal)
            AsCurrency = value
        End Set
    End Property

    Public Property AsDouble As Double
        Get
            Dim v = Value
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v).Trim() = "") Then Return 0
            Return CDbl(v)
        End Get
        Set(value As Double)
            Me.Value = value
        End Set
    End Property

    Public Property AsDate As Date
        Get
            Dim v = Value
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v).Trim() = "") Then Return Nothing
            Return CDate(v)
        End Get
        Set(value As Date)
            Me.Value = value
        End Set
    End Property

    Public Property AsBoolean As Boolean
        Get
            Dim v = Value
            If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v).Trim() = "") Then Return False
            Return CBool(v)
        End Get
        Set(value As Boolean)
            Me.Value = value
        End Set
    End Property

    ''' <summary>The field's sum over all the container's rows (a null counts 0).</summary>
    Public ReadOnly Property Sum As Decimal
        Get
            Return _container.SumWhere(Name, "")
        End Get
    End Property

    ''' <summary>The value as a SQL text literal ('...' with the quotes doubled).</summary>
    Public ReadOnly Property SQLString As String
        Get
            Return "'" & AsString.Replace("'", "''") & "'"
        End Get
    End Property

    Public ReadOnly Property SQLInteger As String
        Get
            Return AsInteger.ToString(Globalization.CultureInfo.InvariantCulture)
        End Get
    End Property

    ''' <summary>The value as a SQL number (point as decimal separator).</summary>
    Public ReadOnly Property SQLCurrency As String
        Get
            Return AsCurrency.ToString(Globalization.CultureInfo.InvariantCulture)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return AsString
    End Function
End Class

' Stand-in for ADO (the ADODB COM library), which Mono has not: a disconnected recordset kept in
' memory, as the callers build one (fields appended, opened without a source, rows added), with the
' enums they name.

''' <summary>The type of a field.</summary>
Public Enum DataTypeEnum
    adInteger = 3
    adCurrency = 6
    adDate = 7
    adBoolean = 11
    adVariant = 12
    adDBTime = 134
    adVarChar = 200
End Enum

''' <summary>What a field allows.</summary>
<Flags>
Public Enum FieldAttributeEnum
    adFldMayBeNull = &H40
End Enum

Public Enum CursorTypeEnum
    adOpenKeyset = 1
End Enum

Public Enum CursorLocationEnum
    adUseClient = 3
End Enum

Public Enum LockTypeEnum
    adLockPessimistic = 2
End Enum

''' <summary>An ADO recordset without a connection: Fields.Append describes its columns while it is
''' closed, Open() opens it empty, AddNew adds a row and makes it the current one, Fields(i).Value
''' reads and writes the current row's values (converted to the field's type), Update ends the row's
''' edit. Rows are read with MoveFirst/MoveNext until EOF.</summary>
Public Class Recordset

    Private ReadOnly _fields As Fields
    Private ReadOnly _linhas As New List(Of Object())
    Private _posicao As Integer = -1
    Private _aberto As Boolean

    Public Sub New()
        _fields = New Fields(Me)
    End Sub

    Public Property CursorType As CursorTypeEnum
    Public Property CursorLocation As CursorLocationEnum
    Public Property LockType As LockTypeEnum

    Public ReadOnly Property Fields As Fields
        Get
            Return _fields
        End Get
    End Property

    Friend ReadOnly Property Aberto As Boolean
        Get
            Return _aberto
        End Get
    End Property

    ''' <summary>Opens the recordset with the fields appended and no rows.</summary>
    Public Sub Open()
        If _aberto Then Err.Raise(3705, "ADODB.Recordset", "Operation is not allowed when the object is open.")
        _linhas.Clear()
        _posicao = -1
        _aberto = True
    End Sub

    Public Sub Close()
        ExigeAberto()
        _aberto = False
        _linhas.Clear()
        _posicao = -1
    End Sub

    Private Sub ExigeAberto()
        If Not _aberto Then Err.Raise(3704, "ADODB.Recordset", "Operation is not allowed when the object is closed.")
    End Sub

    ''' <summary>Adds an empty row (every value Null) at the end and makes it the current row.</summary>
    Public Sub AddNew()
        ExigeAberto()
        Dim linha(_fields.Count - 1) As Object
        For i = 0 To linha.Length - 1
            linha(i) = DBNull.Value
        Next
        _linhas.Add(linha)
        _posicao = _linhas.Count - 1
    End Sub

    ''' <summary>Ends the edit of the current row (its values are kept as written).</summary>
    Public Sub Update()
        LinhaCorrente()
    End Sub

    Friend Function LinhaCorrente() As Object()
        ExigeAberto()
        If _posicao < 0 OrElse _posicao >= _linhas.Count Then Err.Raise(3021, "ADODB.Recordset", "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        Return _linhas(_posicao)
    End Function

    Public ReadOnly Property RecordCount As Integer
        Get
            ExigeAberto()
            Return _linhas.Count
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            ExigeAberto()
            Return _linhas.Count = 0 OrElse _posicao >= _linhas.Count
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            ExigeAberto()
            Return _linhas.Count = 0 OrElse _posicao < 0
        End Get
    End Property

    Public Sub MoveFirst()
        ExigeAberto()
        _posicao = 0
    End Sub

    Public Sub MoveNext()
        If EOF Then Err.Raise(3021, "ADODB.Recordset", "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        _posicao += 1
    End Sub
End Class

''' <summary>The fields of a recordset, by 0-based position or by name (case ignored).</summary>
Public Class Fields
    Implements IEnumerable

    Private ReadOnly _dono As Recordset
    Private ReadOnly _lista As New List(Of Field)

    Friend Sub New(ByVal dono As Recordset)
        _dono = dono
    End Sub

    ''' <summary>Describes a new field; only while the recordset is closed.</summary>
    Public Sub Append(ByVal Name As String, ByVal Type As DataTypeEnum, Optional ByVal DefinedSize As Integer = 0, Optional ByVal Attrib As FieldAttributeEnum = 0)
        If _dono.Aberto Then Err.Raise(3219, "ADODB.Fields", "Operation is not allowed in this context.")
        If _lista.Exists(Function(f) String.Equals(f.Name, Name, StringComparison.OrdinalIgnoreCase)) Then
            Err.Raise(3367, "ADODB.Fields", "Cannot append. An object with the same name already exists in the collection.")
        End If
        _lista.Add(New Field(_dono, _lista.Count, Name, Type, DefinedSize, Attrib))
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Dim achado As Field = Nothing
            If TypeOf Index Is String Then
                achado = _lista.Find(Function(f) String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < _lista.Count Then
                achado = _lista(CInt(Index))
            End If
            If achado Is Nothing Then Err.Raise(3265, "ADODB.Fields", "Item cannot be found in the collection corresponding to the requested name or ordinal.")
            Return achado
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _lista.GetEnumerator()
    End Function
End Class

''' <summary>A field: its description, and its value in the recordset's current row.</summary>
Public Class Field
    Private ReadOnly _dono As Recordset
    Private ReadOnly _ordem As Integer

    Friend Sub New(ByVal dono As Recordset, ByVal ordem As Integer, ByVal nome As String, ByVal tipo As DataTypeEnum, ByVal tamanho As Integer, ByVal atributos As FieldAttributeEnum)
        _dono = dono
        _ordem = ordem
        Name = nome
        Type = tipo
        DefinedSize = tamanho
        Attributes = atributos
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Type As DataTypeEnum
    Public ReadOnly Property DefinedSize As Integer
    Public ReadOnly Property Attributes As FieldAttributeEnum

    ''' <summary>The current row's value (Null as DBNull); a value written is converted to the field's
    ''' type, as ADO does (text by the current culture), Null only where the field may be Null.</summary>
    Public Property Value As Object
        Get
            Return _dono.LinhaCorrente()(_ordem)
        End Get
        Set(value As Object)
            Dim linha = _dono.LinhaCorrente()
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                If (Attributes And FieldAttributeEnum.adFldMayBeNull) = 0 Then Err.Raise(-2147217887, "ADODB.Field", "Multiple-step operation generated errors. Check each status value.")
                linha(_ordem) = DBNull.Value
                Exit Property
            End If
            Try
                Select Case Type
                    Case DataTypeEnum.adVarChar : linha(_ordem) = CStr(value)
                    Case DataTypeEnum.adInteger : linha(_ordem) = CInt(value)
                    Case DataTypeEnum.adCurrency : linha(_ordem) = Math.Round(CDec(value), 4)
                    Case DataTypeEnum.adDate, DataTypeEnum.adDBTime : linha(_ordem) = CDate(value)
                    Case DataTypeEnum.adBoolean : linha(_ordem) = CBool(value)
                    Case Else : linha(_ordem) = value
                End Select
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                Err.Raise(-2147217887, "ADODB.Field", "Multiple-step operation generated errors. Check each status value.")
            End Try
        End Set
    End Property
End Class

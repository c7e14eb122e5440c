' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.

''' <summary>A VB6 fixed-length string ("String * n") as its holders expose it.</summary>
Public Interface IVB6FixedString
    Property Value As String
End Interface

''' <summary>VB6 "String * n": always n characters, padded with spaces or cut.</summary>
Public Class VB6FixedString
    Implements IVB6FixedString, ICloneable

    Private ReadOnly _length As Integer
    Private _value As String

    Public Sub New(ByVal length As Integer)
        _length = length
        _value = New String(" "c, length)
    End Sub

    Public Property Value As String Implements IVB6FixedString.Value
        Get
            Return _value
        End Get
        Set(value As String)
            If value Is Nothing Then value = ""
            _value = If(value.Length >= _length, value.Substring(0, _length), value.PadRight(_length))
        End Set
    End Property

    Public ReadOnly Property Length As Integer
        Get
            Return _length
        End Get
    End Property

    Public Function Clone() As VB6FixedString
        Dim c As New VB6FixedString(_length)
        c._value = _value
        Return c
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>A new fixed string of that size, as VB6 starts one: all null characters.</summary>
    Public Shared Function GetEmptyBuffer(ByVal size As Integer) As String
        Return New String(ChrW(0), size)
    End Function

    ''' <summary>The text at exactly that size: cut, or padded with the fill character.</summary>
    Public Shared Function Truncate(ByVal buffer As String, ByVal size As Integer, ByVal fill As Char) As String
        If buffer Is Nothing Then buffer = ""
        Return If(buffer.Length >= size, buffer.Substring(0, size), buffer.PadRight(size, fill))
    End Function

    Public Overrides Function ToString() As String
        Return _value
    End Function

    Public Shared Widening Operator CType(ByVal s As VB6FixedString) As String
        Return If(s Is Nothing, Nothing, s._value)
    End Operator
End Class

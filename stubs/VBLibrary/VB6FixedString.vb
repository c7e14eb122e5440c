' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.

''' <summary>VB6 "String * n": always n characters, padded with spaces or cut.</summary>
Public Class VB6FixedString
    Implements ICloneable

    Private ReadOnly _length As Integer
    Private _value As String

    Public Sub New(ByVal length As Integer)
        _length = length
        _value = New String(" "c, length)
    End Sub

    Public Property Value As String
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

    Public Overrides Function ToString() As String
        Return _value
    End Function

    Public Shared Widening Operator CType(ByVal s As VB6FixedString) As String
        Return If(s Is Nothing, Nothing, s._value)
    End Operator
End Class

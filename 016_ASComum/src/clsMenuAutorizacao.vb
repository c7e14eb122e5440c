''' <summary>
''' Pairs a menu caption with a tag string, set through the two-argument constructor or the
''' properties. The parameterless constructor leaves both unset, and the class holds no other logic.
''' </summary>
Public Class clsMenuAutorizacao
    Public Sub New()
    End Sub
    Public Sub New(caption As String, tag As String)
        _Caption = caption
        _Tag = tag
    End Sub
    Private _Caption As String
    Public Property Caption() As String
        Get
            Return _Caption
        End Get
        Set(ByVal value As String)
            _Caption = value
        End Set
    End Property

    Private _Tag As String
    Public Property Tag() As String
        Get
            Return _Tag
        End Get
        Set(ByVal value As String)
            _Tag = value
        End Set
    End Property
End Class

''' <summary>
''' Holds a code string and its description as two plain read-write properties, with no checks or
''' conversion on either value.
''' </summary>
Public Class CodigoOrgao
    Private _Codigo As String
    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(ByVal value As String)
            _Codigo = value
        End Set
    End Property
    Private _Descricao As String
    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set(ByVal value As String)
            _Descricao = value
        End Set
    End Property
End Class

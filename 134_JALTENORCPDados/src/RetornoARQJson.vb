''' <summary>
''' Pairs a return identifier with a package key, both held as strings.
''' </summary>
Public Class RetornoARQJson

    Public Property idRetorno As String

    Public Property chavePacote As String

End Class

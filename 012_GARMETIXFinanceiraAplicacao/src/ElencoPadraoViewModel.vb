''' <summary>
''' Plain data holder with a Short year, an Integer code and three strings, with no behaviour.
''' </summary>
Public Class ElencoPadraoViewModel
    Public Property AnoMovimento() As Short
    Public Property Codigo() As Integer
    Public Property Descricao() As String
    Public Property NivelContabil() As String
    Public Property UltimoNivel() As String
End Class

''' <summary>
''' Holds one teaching-type record: an integer ID and a description that defaults to empty.
''' </summary>
Public Class TipoEnsinoSiope
    Public Property Id As Integer
    Public Property Descricao As String = ""
End Class

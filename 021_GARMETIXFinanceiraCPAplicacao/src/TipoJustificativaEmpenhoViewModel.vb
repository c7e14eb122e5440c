''' <summary>
''' A type of commitment justification, as the lookups show it.
''' </summary>
Public Class TipoJustificativaEmpenhoViewModel

    Public Property Codigo As Integer
    Public Property Descricao As String

End Class

''' <summary>
''' Plain data holder pairing an integer code and year with a description.
''' </summary>
Public Class GrupoCodigoAplicacaoViewModel

    Public Property Codigo As Integer
    Public Property Ano As Short
    Public Property Descricao As String

End Class

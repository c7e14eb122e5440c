''' <summary>
''' A natureza da despesa (Dominio.NaturezaDespesa) na tela.
''' </summary>
Public Class NaturezaDespesaViewModel

    Public Property Id As Integer
    Public Property Codigo As String
    Public Property Descricao As String
    Public Property DescricaoDetalhada As String
    Public Property NumeroNivel As Short

End Class

''' <summary>
''' O tipo de despesa do RPPS (Dominio.TipodeDespesaRPPS) na tela.
''' </summary>
Public Class TipoDespesaRPPSViewModel

    Public Property Id As Integer
    Public Property Codigo As String
    Public Property Descricao As String

End Class

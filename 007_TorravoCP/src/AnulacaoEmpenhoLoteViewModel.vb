''' <summary>
''' Holds one batch entry with public fields and no behavior: identifying fields, an amount
''' (vlAnulacao) and a Processou flag.
''' </summary>
Public Class AnulacaoEmpenhoLoteViewModel
    Public cdUnidadeGestora As Short
    Public nrSequencia As Integer
    Public nrEmpenho As String
    Public dtAnoEmissao As Short
    Public vlAnulacao As Decimal
    Public Processou As Boolean
End Class

''' <summary>
''' A commitment list row with every identifier held as text and TotalItem as Decimal.
''' </summary>
Public Structure typEmpenhos
    Dim nrPedidoEmpenho As String
    Dim nrEmpenho As String
    Dim cdFornecedor As String
    Dim dtPrevista As String
    Dim Orgao As String
    Dim Despesa As String
    Dim Fonte As String
    Dim TotalItem As Decimal
End Structure

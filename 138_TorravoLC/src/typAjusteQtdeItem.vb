''' <summary>
''' For each lot, item and expense, source and application, the tendered quantity beside the
''' requested quantity and value.
''' </summary>
Public Structure typAjusteQtdeItem
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim cdDespesa As Integer
    Dim cdFonte As Integer
    Dim cdAplicacao As Integer
    Dim qtdeLicitada As Decimal
    Dim qtdePedidoEmpenho As Decimal
    Dim vlPedidoEmpenho As Decimal
End Structure

''' <summary>
''' Chooses whether commitment requests are generated per expense (1) or per item (2).
''' </summary>
Public Enum enuTipoGeracaoPedidoEmpenho
    PorDespesa = 1
    PorItem = 2
End Enum

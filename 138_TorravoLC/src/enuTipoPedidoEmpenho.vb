''' <summary>
''' Complementar is 2, and an unset value of 0 matches no member.
''' </summary>
Public Enum enuTipoPedidoEmpenho
    PedidoEmpenho = 1
    Complementar = 2
    ' The names the commitment queries give the kinds of PEDIDO_EMPENHO_TIPO: a plain (normal)
    ' commitment request, and one of a price registry's requisition (3, as 016's enuTipoPedidoEmpenhoNovo).
    NORMAL = PedidoEmpenho
    Empenho = PedidoEmpenho
    Requisicao = 3
End Enum

''' <summary>
''' PEDIDO_EMPENHO_TIPO.CODIGO of a direct-concession request, which the Word documents print as an
''' ordinary commitment (1); the codes before it are enuTipoPedidoEmpenhoNovo's.
''' </summary>
Public Enum PEDIDO_EMPENHO_TIPO
    CONCESSAO_DIRETA = 5
End Enum

''' <summary>
''' Complementar is 2, and an unset value of 0 matches no member.
''' </summary>
Public Enum enuTipoPedidoEmpenho
    PedidoEmpenho = 1
    Complementar = 2
End Enum

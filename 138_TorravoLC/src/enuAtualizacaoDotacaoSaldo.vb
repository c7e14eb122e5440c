''' <summary>
''' idAtualizacao of a commitment-request movement sent to CP (MovimentoIntegracaoPedidoLCCP):
''' 0 while CP has not taken it, 1 once the allocation's balance is updated.
''' </summary>
Public Enum enuAtualizacaoDotacaoSaldo
    Pendente = 0
    Atualizado = 1
End Enum

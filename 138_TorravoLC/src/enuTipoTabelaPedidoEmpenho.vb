''' <summary>
''' NENHUMA is 0, so an unset field means no table.
''' </summary>
Public Enum enuTipoTabelaPedidoEmpenho
    NENHUMA = 0
    empenho = 1
    EmpenhoRP = 2
    ' The names the commitment request gives the two tables: a tender's, a price registry's.
    PEDIDO_EMPENHO_LICITACAO = empenho
    pedidoEmpenho_RegistroPreco = EmpenhoRP
End Enum

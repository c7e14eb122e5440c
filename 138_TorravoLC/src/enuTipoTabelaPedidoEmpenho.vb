''' <summary>
''' NENHUMA is 0, so an unset field means no table.
''' </summary>
Public Enum enuTipoTabelaPedidoEmpenho
    NENHUMA = 0
    empenho = 1
    EmpenhoRP = 2
End Enum

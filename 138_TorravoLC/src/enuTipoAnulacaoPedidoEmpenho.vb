''' <summary>
''' Annulment basis: PorTipoExecucaoItem (1) or PorValor (2).
''' </summary>
Public Enum enuTipoAnulacaoPedidoEmpenho
    PorTipoExecucaoItem = 1
    PorValor = 2
End Enum

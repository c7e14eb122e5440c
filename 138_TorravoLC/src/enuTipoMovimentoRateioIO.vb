''' <summary>
''' Values run 1 to 4, so 0 is not a movement type.
''' </summary>
Public Enum enuTipoMovimentoRateioIO
    Rateio = 1
    TransferenciaEntrada = 2
    TransferenciaSaida = 3
    Requisicao = 4
End Enum

''' <summary>
''' Values run 1 to 4, so 0 is not a movement type.
''' </summary>
Public Enum enuTipoMovimentoRateioIO
    Rateio = 1
    TransferenciaEntrada = 2
    TransferenciaSaida = 3
    Requisicao = 4
    ' The names the split's queries give the movements (the split itself, and the transfers and
    ' requisitions that block it).
    RateioIO = Rateio
    TransferenciaIO = TransferenciaEntrada
    QuebraIO = TransferenciaSaida
    Empenho = Requisicao
End Enum

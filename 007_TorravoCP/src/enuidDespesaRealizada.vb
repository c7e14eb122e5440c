''' <summary>
''' Stage at which an expense counts as realized: commitment, settlement, or payment.
''' </summary>
Public Enum enuidDespesaRealizada
    enuDespesaRealizadaEmpenho = 1
    enuDespesaRealizadaLiquidacao = 2
    enuDespesaRealizadaPagamento = 3
End Enum

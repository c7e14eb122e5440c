''' <summary>
''' Retention triggered by settlement (1) or by payment (2).
''' </summary>
Public Enum enumFatoGeradorRetencao
    enuFatoGeradorLiquidacao = 1
    enuFatoGeradorPagamento = 2
End Enum

''' <summary>
''' Whether retentions are appropriated at settlement (1) or at payment (2).
''' </summary>
Public Enum enuidApropriacaoRetencao
    enuApropriacaoRetencaoLiquidacao = 1
    enuApropriacaoRetencaoPagamento = 2
End Enum

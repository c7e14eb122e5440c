''' <summary>
''' Asset incorporation happens at settlement (1) or at commitment (2).
''' </summary>
Public Enum enuidIncorporacao
    enuIncorporacaoLiquidacao = 1
    enuIncorporacaoEmpenho = 2
End Enum

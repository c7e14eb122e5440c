''' <summary>
''' Retentions: unused 1, taken at commitment 2, or at settlement 3.
''' </summary>
Public Enum enuidUtilizaRetencao
    enuNaoUsaRetencao = 1
    enuRetencaoEmpenho = 2
    enuRetencaoLiquidacao = 3
End Enum

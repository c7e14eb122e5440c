''' <summary>
''' Cost center use: off, at commitment one-to-one, at commitment, or at settlement.
''' </summary>
Public Enum enuidUtilizaCentroCusto
    enuCentroCustoNaoUsa = 1
    enuCentroCustoEmpenhoUM_UM = 2
    enuCentroCustoEmpenho = 3
    enuCentroCustoLiquidacao = 4
End Enum

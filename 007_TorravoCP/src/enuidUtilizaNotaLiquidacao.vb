''' <summary>
''' Whether settlement notes are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidUtilizaNotaLiquidacao
    enuNaoUsaNotaLiquidacao = 1
    enuUsaNotaLiquidacao = 2
End Enum

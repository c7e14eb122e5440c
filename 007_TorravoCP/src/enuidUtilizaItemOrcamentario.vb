''' <summary>
''' Whether budget items are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidUtilizaItemOrcamentario
    enuNaoUsaItemOrcamentario = 1
    enuUsaItemOrcamentario = 2
End Enum

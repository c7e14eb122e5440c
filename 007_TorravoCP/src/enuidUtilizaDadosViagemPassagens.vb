''' <summary>
''' Whether travel data is kept for tickets: no 1, yes 2.
''' </summary>
Public Enum enuidUtilizaDadosViagemPassagens
    enuNaoUsaDadosViagemPassagem = 1
    enuUsaDadosViagemPassagem = 2
End Enum

''' <summary>
''' Whether travel data is kept for daily allowances: no 1, yes 2.
''' </summary>
Public Enum enuidUtilizaDadosViagemDiarias
    enuNaoUsaDadosViagemDiarias = 1
    enuUsaDadosViagemDiarias = 2
End Enum

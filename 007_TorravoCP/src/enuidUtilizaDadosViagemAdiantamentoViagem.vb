''' <summary>
''' Whether travel data is kept for travel advances: no 1, yes 2.
''' </summary>
Public Enum enuidUtilizaDadosViagemAdiantamentoViagem
    enuNaoUsaDadosViagemAdiantamentoViagem = 1
    enuUsaDadosViagemAdiantamentoViagem = 2
End Enum

''' <summary>
''' Whether entry notes are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidUtilizaNotaLancamento
    enuNaoUsaNotaLancamento = 1
    enuUsaNotaLancamento = 2
End Enum

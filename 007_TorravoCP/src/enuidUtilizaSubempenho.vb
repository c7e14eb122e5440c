''' <summary>
''' Whether sub-commitments are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidUtilizaSubempenho
    enuNaoUsaSubempenho = 1
    enuUsaSubempenho = 2
End Enum

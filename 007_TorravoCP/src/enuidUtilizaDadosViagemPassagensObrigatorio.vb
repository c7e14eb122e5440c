''' <summary>
''' Whether travel data for tickets is required: no 1, yes 2.
''' </summary>
Public Enum enuidUtilizaDadosViagemPassagensObrigatorio
    enuNaoObrigatorio = 1
    enuObrigatorio = 2
End Enum

''' <summary>
''' Whether travel data for travel advances is required: no 1, yes 2.
''' </summary>
Public Enum enuidUtilizaDadosViagemAdiantamentoViagemObrigatorio
    enuNaoObrigatorio = 1
    enuObrigatorio = 2
End Enum

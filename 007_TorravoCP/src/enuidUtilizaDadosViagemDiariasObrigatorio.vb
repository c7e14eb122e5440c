''' <summary>
''' Whether travel data for daily allowances is required: no 1, yes 2.
''' </summary>
Public Enum enuidUtilizaDadosViagemDiariasObrigatorio
    enuNaoObrigatorio = 1
    enuObrigatorio = 2
End Enum

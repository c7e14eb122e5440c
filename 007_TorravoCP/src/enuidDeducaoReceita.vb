''' <summary>
''' Whether revenue deductions are used: no as 1, yes as 2.
''' </summary>
Public Enum enuidDeducaoReceita
    enuNaoUtilizaDeducaoReceita = 1
    enuUtilizaDeducaoReceita = 2
End Enum

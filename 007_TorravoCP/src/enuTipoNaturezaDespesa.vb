''' <summary>
''' Expense nature kind: analytic 0, synthetic 1, and -1 when undefined.
''' </summary>
Public Enum enuTipoNaturezaDespesa
    enuTNDIndefinida = -1
    enuTNDAnalitica = 0
    enuTNDSintetica = 1
End Enum

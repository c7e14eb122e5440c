''' <summary>
''' Revenue nature kind: analytic 0, synthetic 1, and -1 when undefined.
''' </summary>
Public Enum enuTipoNaturezaReceita
    enuTNRIndefinida = -1
    enuTNRAnalitica = 0
    enuTNRSintetica = 1
End Enum

''' <summary>
''' Chart entry kind: analytic 0, synthetic 1, and -1 when undefined.
''' </summary>
Public Enum enuTipoNaturezaPlano
    enuTNPIndefinida = -1
    enuTNPAnalitica = 0
    enuTNPSintetica = 1
End Enum

''' <summary>
''' Takes values within the period (1) or accumulated up to it (2).
''' </summary>
Public Enum enuItemValor
    enuFiltroValorNoPeriodo = 1
    enuFiltroValorAtePeriodo = 2
End Enum

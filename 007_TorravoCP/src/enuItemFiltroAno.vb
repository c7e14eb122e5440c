''' <summary>
''' Filters by the reference year (1) or the year before it (2).
''' </summary>
Public Enum enuItemFiltroAno
    enuFiltroAnoReferencia = 1
    enuFiltroAnoAnterior = 2
End Enum

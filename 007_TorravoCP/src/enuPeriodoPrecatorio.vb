''' <summary>
''' Precatório period: previous year (1), previous bimester (2) or up to the bimester (3).
''' </summary>
Public Enum enuPeriodoPrecatorio
    AnoAnterior = 1
    BimestreAnterior = 2
    AteNoBimestre = 3
End Enum

''' <summary>
''' Selection modes grouped by tens: 10s daily, 20s monthly, 30 annual. The units digit marks a
''' variant, e.g. 15 is a single day.
''' </summary>
Public Enum enuPeriodoSelecaoNE
    enuSelDiario = 10
    enuSelDiarioUnicoMes = 11
    enuSelDiarioUnico = 15
    enuSelMensal = 20
    enuSelMensalUnico = 25
    enuSelMensalInicioFixoJaneiro = 26
    enuSelAnual = 30
End Enum

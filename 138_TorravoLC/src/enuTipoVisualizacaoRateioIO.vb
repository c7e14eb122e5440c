Public Enum enuTipoVisualizacaoRateioIO
    Todos = 0
    Rateados = 1
    NaoRateados = 2
    Divergentes = 3
    Bloqueados = 4
End Enum

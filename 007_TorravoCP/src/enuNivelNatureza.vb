Public Enum enuNivelNatureza
    ''' <summary>
    ''' Same values 1 to 4, in the same order, as enuNivelFonte.
    ''' </summary>
    Ambas = 1
    Analitica = 2
    Sintetica = 3
    ApartirNivel2 = 4
    ' The natures services' name for every level (no level filter, as Ambas)
    Todas = Ambas
End Enum

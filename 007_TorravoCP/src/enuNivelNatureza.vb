Public Enum enuNivelNatureza
    ''' <summary>
    ''' Same values 1 to 4, in the same order, as enuNivelFonte.
    ''' </summary>
    Ambas = 1
    Analitica = 2
    Sintetica = 3
    ApartirNivel2 = 4
End Enum

''' <summary>
''' Source level filter with the same values as enuNivelNatureza: both (1), analytic (2), synthetic
''' (3) and from level 2 (4).
''' </summary>
Public Enum enuNivelFonte
    enuNivelNatureza_Ambas = 1
    enuNivelNatureza_Analitica = 2
    enuNivelNatureza_Sintetica = 3
    enuNivelnatureza_ApartirNivel2 = 4
End Enum

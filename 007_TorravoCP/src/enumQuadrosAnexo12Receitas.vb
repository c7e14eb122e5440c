''' <summary>
''' Revenue sections of annex 12, numbered plainly from 1 to 6.
''' </summary>
Public Enum enumQuadrosAnexo12Receitas
    QUADRO_1 = 1
    QUADRO_2 = 2
    QUADRO_3 = 3
    QUADRO_4 = 4
    QUADRO_5 = 5
    QUADRO_6 = 6
End Enum

''' <summary>
''' RREO Annex 1 and Annex 10 kinds, each as plain, level and formula: 1 to 3 and 4 to 6.
''' </summary>
Public Enum enuTipoAnexoMS
    enuAnexo1RREO = 1
    enuAnexo1RREONivel = 2
    enuAnexo1RREOFormula = 3

    enuAnexo10RREO = 4
    enuAnexo10RREONivel = 5
    enuAnexo10RREOFormula = 6

End Enum

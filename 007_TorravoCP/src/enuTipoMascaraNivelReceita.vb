''' <summary>
''' Character rule for a revenue level mask: digits, letters, or both.
''' </summary>
Public Enum enuTipoMascaraNivelReceita

    enuTMRNumerico = 1
    enuTMRSomenteLetras = 2
    enuTMRAlfaNumerico = 3

End Enum

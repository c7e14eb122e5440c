''' <summary>
''' Character rule for an expense level mask: digits, letters, or both.
''' </summary>
Public Enum enuTipoMascaraNivelDespesa

    enuTMDNumerico = 1
    enuTMDSomenteLetras = 2
    enuTMDAlfaNumerico = 3

End Enum

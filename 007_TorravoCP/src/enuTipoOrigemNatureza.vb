''' <summary>
''' Marks a nature as original (1) or as a detailed one (0).
''' </summary>
Public Enum enuTipoOrigemNatureza
    enuONOriginal = 1
    enuONDetalhada = 0
End Enum

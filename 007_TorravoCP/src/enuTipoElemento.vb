''' <summary>
''' Two expense element codes, 14 and 33; the bracketed names act as plain identifiers.
''' </summary>
Public Enum enuTipoElemento
    [Diarias] = 14
    [Passagens] = 33
End Enum

''' <summary>
''' Plate generation formats: Alfanumerico is 1, Numerico is 2; zero is unnamed.
''' </summary>
Public Enum enumTipoGeracaoPlaca
    Alfanumerico = 1
    Numerico = 2
End Enum

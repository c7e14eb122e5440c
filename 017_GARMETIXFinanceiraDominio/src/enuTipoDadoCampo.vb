''' <summary>
''' Contém a informação sobre o Tipo de Dado.
''' </summary>
Public Enum enuTipoDadoCampo
    ''' <summary>
    ''' Numerico
    ''' </summary>
    Numerico = 1
    ''' <summary>
    ''' Alfanumerico
    ''' </summary>
    Texto = 0
End Enum

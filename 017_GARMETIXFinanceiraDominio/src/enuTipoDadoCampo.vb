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
    ' Names used by the FM application's filter fields (029): whole numbers compare as numbers, text
    ' as text; a set is a list of codes (IN).
    Inteiro = Numerico
    [String] = Texto
    Conjunto = 2
End Enum

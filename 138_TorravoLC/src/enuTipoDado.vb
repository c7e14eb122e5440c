''' <summary>
''' Field data kinds; no member uses 6 to 8, and clsArquivoTCE is 9.
''' </summary>
Public Enum enuTipoDado
    Booleano = 1
    moeda = 2
    Data = 3
    Inteiro = 4
    Caracter = 5
    clsArquivoTCE = 9
End Enum

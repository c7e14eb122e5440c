''' <summary>
''' Digit counts from one to five, each member equal to the count it names.
''' </summary>
Public Enum enuTipoQtdDigitos
    Um = 1
    Dois = 2
    Tres = 3
    Quatro = 4
    Cinco = 5
End Enum

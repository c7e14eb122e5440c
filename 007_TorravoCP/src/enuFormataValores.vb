''' <summary>
''' Scale for showing amounts: reais (0), thousands (1) or millions (2).
''' </summary>
Public Enum enuFormataValores
    enuReais = 0
    enuMilhares = 1
    enuMilhoes = 2
End Enum

''' <summary>
''' Input kind of a filter field, from 0 (none) to 7 (creditor code).
''' </summary>
Public Enum enumInputType

    enuNone = 0
    enuDataDeAte = 1
    enuCurrencyDeAte = 2
    enuNumericDeAte = 3
    enuTextOnlyNumericWithMask = 4
    enuUG = 5
    enuComboBox = 6
    enuCodigoCredor = 7

End Enum

''' <summary>
''' Data type codes run implicitly from 0 through 7, then enuObject is set explicitly to 9, leaving
''' 8 unassigned.
''' </summary>
Public Enum enuContainerDataType
    enuUnknown
    enuBoolean
    enuCurrency
    enuDate
    enuLong
    enuString
    enuTime
    enuCalculado
    enuObject = 9
End Enum

''' <summary>
''' Movement of the current year (0) or of payables (1).
''' </summary>
Public Enum enumMovimento

    enuMovimento = 0
    enuMovimentoRestos = 1

End Enum

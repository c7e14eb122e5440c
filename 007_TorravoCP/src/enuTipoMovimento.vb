''' <summary>
''' Expense stage of a movement: committed 1, settled 2, paid 3.
''' </summary>
Public Enum enuTipoMovimento
    tmEmpenhado = 1
    tmLiquidado = 2
    tmPago = 3
End Enum

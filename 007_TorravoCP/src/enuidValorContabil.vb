''' <summary>
''' Accounting value taken gross (1) or net (2).
''' </summary>
Public Enum enuidValorContabil
    enuContabilBruto = 1
    enuContabilLiquido = 2
End Enum

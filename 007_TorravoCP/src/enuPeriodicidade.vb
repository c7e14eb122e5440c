''' <summary>
''' Daily is 1, monthly 2, annual 3 and bimonthly 4, so the codes do not sort by period length.
''' </summary>
Public Enum enuPeriodicidade
    Diaria = 1
    Mensal = 2
    Anual = 3
    Bimestral = 4
End Enum

''' <summary>
''' Payment regime: normal (1), special monthly (2), special annual (3) or other (4).
''' </summary>
Public Enum enuRegimePagamento
    Normal = 1
    EspecialMensal = 2
    EspecialAnual = 3
    Outros = 4
End Enum

''' <summary>
''' Picks the hierarchy table: revenue or expense nature structure (1, 2), or the natures themselves
''' (3, 4).
''' </summary>
Public Enum enuTabelaHierarquia
    enuHEstruturaNatReceita = 1
    enuHEstruturaNatDespesa = 2
    enuHNaturezaReceita = 3
    enuHNaturezaDespesa = 4
End Enum

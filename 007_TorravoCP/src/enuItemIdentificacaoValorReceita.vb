''' <summary>
''' Selects the gross (1), net (2) or deduction (3) amount of a revenue item.
''' </summary>
Public Enum enuItemIdentificacaoValorReceita
    enuReceitaBruto = 1
    enuReceitaLiquido = 2
    enuReceitaDeducao = 3
End Enum

''' <summary>
''' Selects the gross (1), net (2) or reversal (3) amount of an expense item.
''' </summary>
Public Enum enuItemIdentificacaoValorDespesa
    enuDespesaBruto = 1
    enuDespesaLiquido = 2
    enuDespesaEstorno = 3
End Enum

''' <summary>
''' Item value source numbered 1 to 5, matching enuFonteClassificacao's RECEITA to SQL members.
''' </summary>
Public Enum enuItemIdentificacao
    enuItemReceita = 1
    enuItemDespesa = 2
    enuItemContabilidade = 3
    enuItemRestosAPagar = 4
    enuItemSQL = 5
End Enum

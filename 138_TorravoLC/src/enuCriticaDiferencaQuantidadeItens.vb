''' <summary>
''' Outcome of an item quantity comparison; 4 means the check itself failed.
''' </summary>
Public Enum enuCriticaDiferencaQuantidadeItens
    SemDiferenca = 0
    DiferencaQuantidadeAdjudicada = 1
    DiferencaVirada = 2
    DiferencaAjuste = 3
    ErroNaVerificacao = 4
End Enum

''' <summary>
''' Os campos do filtro dinâmico do painel de disponibilidade financeira
''' (FiltroPainelDisponibilidadeFinanceiraViewModel.CodigoCampo).
''' </summary>
Public Enum EnumCampoFiltroPainelDisponibilidadeFinanceira
    TipoMovimento = 1
    Conta_bancaria = 2
    TipoProduto = 3
    ContaContabil = 4
End Enum

''' <summary>
''' Entry amount type: gross (0), net (1), used (2) or returned (3).
''' </summary>
Public Enum enuTipoLancamentoValor
    enuTipoLancamentoValorBruto = 0
    enuTipoLancamentoValorLiquido = 1
    enuTipoLancamentoValorUtilizado = 2
    enuTipoLancamentoValorDevolvido = 3
End Enum

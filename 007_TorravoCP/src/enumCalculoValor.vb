''' <summary>
''' Selects how a value is computed. The first set runs from 0 to 13: the default, then payment,
''' cancellation and balance of processed and unprocessed payables of this or earlier years, then
''' defaults per branch. A second set reuses 1 to 9 for expense, revenue and deduction balances and
''' the financial or patrimonial default. The same number therefore means different things,
''' depending on which set the caller reads.
''' </summary>
Public Enum enumCalculoValor
    enuCalculoValor_Padrao = 0
    enuCalculoValor_PagamentoProcInscExercicio = 1
    enuCalculoValor_PagamentoProcInscExercicioAnterior = 2
    enuCalculoValor_CancelamentoProcInscExercicio = 3
    enuCalculoValor_CancelamentoProcInscExercicioAnterior = 4
    enuCalculoValor_PagamentoNaoProcInscExercicio = 5
    enuCalculoValor_PagamentoNaoProcInscExercicioAnterior = 6
    enuCalculoValor_CancelamentoNaoProcInscExercicio = 7
    enuCalculoValor_CancelamentoNaoProcInscExercicioAnterior = 8
    enuCalculoValor_SaldoProcInscExercicio = 9
    enuCalculoValor_SaldoNaoProcInscExercicio = 10

    enuCalculoValor_Padrao_Executivo = 11
    enuCalculoValor_Padrao_Legislativo = 12
    enuCalculoValor_Padrao_RPPS = 13

    enuCalculoValor_SaldoDespesa = 1
    enuCalculoValor_SaldoReceitasCorrentes = 2
    enuCalculoValor_SaldoReceitasCapital = 3
    enuCalculoValor_SaldoDeducaoCorrente = 4
    enuCalculoValor_SaldoDeducaoCapital = 5
    enuCalculoValor_SaldoDespesasCorrentes = 6
    enuCalculoValor_SaldoDespesasCapital = 7
    enuCalculoValor_Padrao_Financeiro = 8
    enuCalculoValor_Padrao_Patrimonial = 9
End Enum

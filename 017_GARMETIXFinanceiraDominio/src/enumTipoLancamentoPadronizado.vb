''' <summary>
''' Integer codes for types of standardized accounting entry, running from 0 for a normal entry to
''' 17 for the TCE current-account credit adjustments. Members without the enu prefix either
''' continue the numbering or repeat an existing code, so one value can carry several names.
''' </summary>
Public Enum enumTipoLancamentoPadronizado As Integer
    enuTipoLancamentoPadronizado_Normal = 0
    enuTipoLancamentoPadronizado_ContaCreditoMontagemPagar = 1
    enuTipoLancamentoPadronizado_LancamentoObrigacaoReconhecida = 2
    enuTipoLancamentoPadronizado_ContaCreditoClasseControle = 3
    enuTipoLancamentoPadronizado_ImplantacaoSaldos = 4
    enuTipoLancamentoPadronizado_ReceitaReconhecidaPreviamente = 5
    enuTipoLancamentoPadronizado_ContaDebitoAdiantamento = 6
    ''' <summary>
    ''' No member takes code 7, so Enum.IsDefined returns False for it and ToString gives back just
    ''' "7".
    ''' </summary>
    enuTipoLancamentoPadronizado_UtilizarSomenteCLP = 8
    enuTipoLancamentoPadronizado_AjusteMovimentoCC_TCE = 9
    enuTipoLancamentoPadronizado_TransfSaldoCC_TCE = 10
    enuTipoLancamentoPadronizado_DividaFundada = 11
    enuTipoLancamentoPadronizado_EncerramentoExercicio = 12
    enuTipoLancamentoPadronizado_TransfEntreFontesRecursoTCERS = 13
    enuTipoLancamentoPadronizado_ContabilizacaoAutomaticaDDR = 14
    enuTipoLancamentoPadronizado_PassivoFinanceiro = 15

    ' Adjustments of the TCE current accounts for credit made available and received; they
    ' continue from 16.
    AJUSTECC_CREDITO_DISPONIBILIZADO = 16
    AJUSTECC_CREDITO_RECEBIDO = 17
    ' Other names callers give these members
    TipoLancamentoPadronizado_ContabilizacaoAutomaticaDDR = enuTipoLancamentoPadronizado_ContabilizacaoAutomaticaDDR
    ''' <summary>
    ''' This has the same value, 4, as enuTipoLancamentoPadronizado_ImplantacaoSaldos, so equality
    ''' checks and Select Case cannot tell the two names apart.
    ''' </summary>
    TipoLancamentoPadronizado_ImplantacaoSaldos = enuTipoLancamentoPadronizado_ImplantacaoSaldos
    TipoLancamentoPadronizado_EncerramentoExercicio = enuTipoLancamentoPadronizado_EncerramentoExercicio
End Enum

''' <summary>
''' Gives each accounting-engine event a fixed Integer code from 0 to 189, and lets several names
''' share one code. The first block, up to 181, holds one member per event, and many estornos sit at
''' their event's code plus one. The later blocks add names that either point back at those members
''' or continue the numbering. Because an alias holds the same value as its original, any two names
''' of one event compare equal, and renumbering an original moves every alias with it. Nenhuma and
''' Nenhum are the only members at 0, so an enumEngrenagem left unassigned holds their value.
''' </summary>
Public Enum enumEngrenagem
    enuAnulacaoEmpenho = 1
    enuEmissaoEmpenho = 2
    enuLiquidacaoEmpenho = 3
    enuEstornoLiquidacao = 4
    enuLiquidacaoEmpenhoRestos = 5
    enuEstornoLiquidacaoRestos = 6
    enuPagamentoEmpenho = 7
    enuEstornoPagamento = 8
    enuPagamentoEmpenhoRestos = 9
    enuEstornoPagamentoRestos = 10
    enuReservaDotacao = 11
    enuEstornoReservaDotacao = 12
    enuCancelamentoRestosProcessados = 13
    enuEstornoCancelamentoRestosProcessados = 14
    enuPagamentoExtra = 15
    enuEstornoPagamentoExtra = 16
    enuCreditoSuplementar = 17
    enuEstornoCreditoSuplementar = 18
    enuCreditoEspecial = 19
    enuEstornoCreditoEspecial = 20
    enuCreditoExtraordinario = 21
    enuEstornoCreditoExtraordinario = 22
    enuPrevisaoReceita = 23
    enuEstornoPrevisaoReceita = 24
    enuReducaoCredito = 25
    enuEstornoReducaoCredito = 26
    enuArrecadacaoReceita = 27 'Não tem documento
    enuEstornoArrecadacaoReceita = 28 'Não tem documento
    enuDevolucaoReceita = 29
    enuEstornoDevolucaoReceita = 30
    enuFixacaoInicial = 31
    enuEstornoFixacaoInicial = 32
    enuRealocacaoCronograma = 33
    enuLimitacaoDespesa = 34
    enuEstornoLimitacao = 35
    enuRecomposicaoDespesa = 36
    enuEstornoRecomposicao = 37
    enuCorrecaoOrcamento = 38
    enuCreditoOrcamentario = 39
    enuEstornoCreditoOrcamentario = 40
    enuBloqueioCredito = 41
    enuDesbloqueioCredito = 42
    enuTransferenciasRecebidas = 43
    enuEstornoTransferenciasRecebidas = 44
    enuTransferenciasConcedidas = 45
    enuEstornoTransferenciasConcedidas = 46
    enuRealocacaoPrevisaoMensalReceita = 47
    enuRealocacaoPrevisaoDeducaoReceita = 48
    enuAprovacaoOrcamento = 49
    enuPrestacaoContas = 50
    enuEstornoPrestacaoContas = 51
    enuRepasseRecebido = 52
    enuEstornoRepasseRecebido = 53
    enuDevolucaoRepasseRecebido = 54
    enuEstornoDevolucaoRepasseRecebido = 55
    enuRepasseConcedido = 56
    enuEstornoRepasseConcedido = 57
    enuDevolucaoRepasseConcedido = 58
    enuEstornoDevolucaoRepasseConcedido = 59
    enuPagamentoRecursoExercicioAnterior = 60
    enuEstornoPagamentoExercicioAnterior = 61
    ''' <summary>
    ''' Codes 62, 63, 66, 67 and 70 have no member: the numbering jumps from 61 to 64, from 65 to 68
    ''' and from 69 to 71.
    ''' </summary>
    enuControleDisponibilidadesIngressos = 64
    enuEstornoControleDisponibilidadesIngressos = 65
    enuEmissaoChequeTransferencia = 68
    enuCancelamentoChequeTransferencia = 69
    enuEmissaoBorderoTransferencia = 71
    enuEstornoEmissaoBorderoTransferencia = 72
    enuCancelamentoRestosNaoProcessados = 73
    enuEstornoCancelamentoRestosNaoProcessados = 74
    enuReestimativaReceita = 75
    enuEstornoReestimativaReceita = 76
    enuCorrecaoDespesaOrcamentaria = 77
    enuCorrecaoReceitaOrcamentaria = 78
    enuEstornoCorrecaoReceitaOrcamentaria = 79
    enuEmpenhoEmLiquidacao = 80
    enuEstornoEmpenhoEmLiquidacao = 81
    enuRetencaoEmpenhoRegra = 82
    enuEstornoRetencaoEmpenhoRegra = 83
    enuReservaFinanceira = 84
    enuDevolucaoReservaFinanceira = 85
    enuLancamentoContabil = 86
    enuDevolucaoRecursosAntecipados = 87
    enuEstornoDevolucaoRecursosAntecipados = 88
    enuProgramacaoFinanceira = 89
    enuEstornoProgramacaoFinanceira = 90
    enuAssinaturaContrato = 91
    enuEstornoAssinaturaContrato = 92
    enuRecebimentoContrato = 93
    enuEstornoRecebimentoContrato = 94
    enuEstornoLancamentoContabil = 95
    enuLiquidacaoContrato = 96
    enuEstornoLiquidacaoContrato = 97
    enuRecebimentoConvenio = 98
    enuEstornoRecebimentoConvenio = 99
    enuQuitacaoConvenioRecebido = 100
    enuEstornoQuitacaoConvenioRecebido = 101
    enuAjustePagamentoDevolucaoValores = 102
    enuEstornoAjustePagamentoDevolucaoValores = 103
    enuAjusteLiquidacaoDevolucaoValores = 104
    enuEstornoAjusteLiquidacaoDevolucaoValores = 105
    enuAjusteEmissaoEmpenhoDevolucaoValores = 106
    enuEstornoAjusteEmissaoEmpenhoDevolucaoValores = 107
    ''' <summary>
    ''' This member is listed between 107 and 108 but holds 159, which in value order comes right
    ''' after enuEncerramentoExercicio (158). VB uses explicit values exactly as written, so a
    ''' member's place in the listing does not affect its code.
    ''' </summary>
    enuAnulacaoAjusteEmissaoEmpenhoDevolucaoValores = 159
    enuLancamentoAR = 108
    enuSuspensaoParcelamento = 109
    enuExclusaoIsencao = 110
    enuExtincaoPagamento = 111
    enuExtincaoRemissao = 112
    enuExtincaoCompensacao = 113
    enuExtincaoPrescricao = 114
    enuExtincaoDecisaoAdministrativa = 115
    enuExtincaoDecisaoJudicial = 116
    enuExtincaoDacao = 117
    enuDeducaoDesconto = 118
    enuDeducaoFUNDEB = 119
    enuDeducaoRestituicao = 120
    enuDeducaoRetificacao = 121
    enuDeducaoCompensacao = 122
    enuDeducaoRenuncia = 123
    enuDeducaoOutros = 124
    enuInscricaoDivida = 125
    enuEntradaCM = 126
    enuSaidaCM = 127
    enuIngressos = 128
    enuDepreciacoes = 129
    enuBaixas = 130
    enuAvaliacoes = 131
    enuAlteracaoClassificacao = 132
    enuImplantacaoSaldos = 133
    enuEstornoImplantacaoSaldos = 134
    enuRecebimentoTributos = 135
    enuEstornoRecebimentoTributos = 136
    enuAjusteMovimentoCC = 137
    enuDividaFundadaInscricao = 138
    enuDividaFundadaEstornoInscricao = 139
    enuDividaFundadaEncampacao = 140
    enuDividaFundadaEstornoEncampacao = 141
    enuDividaFundadaAtualizacaoAcrescimo = 142
    enuDividaFundadaEstornoAtualizacaoAcrescimo = 143
    enuDividaFundadaRefinanciamento = 144
    enuDividaFundadaEstornoRefinanciamento = 145
    enuDividaFundadaAmortizacao = 146
    enuDividaFundadaEstornoAmortizacao = 147
    enuDividaFundadaCancelamento = 148
    enuDividaFundadaEstornoCancelamento = 149
    enuDividaFundadaAtualizacaoDecrescimo = 150
    enuDividaFundadaEstornoAtualizacaoDecrescimo = 151
    enuDividaFundadaAlteracaoGrauExigibilidade = 152
    enuDividaFundadaEstornoAlteracaoGrauExigibilidade = 153
    enuCancelamentoContratosRestosProcessados = 154
    enuEstornoCancelamentoContratosRestosProcessados = 155
    enuRestosEmLiquidacao = 156
    enuEstornoRestosEmLiquidacao = 157
    enuEncerramentoExercicio = 158
    ''' <summary>
    ''' 160 follows on from the 159 given further up, so in value order 158, 159 and 160 run without
    ''' a gap even though they are listed apart.
    ''' </summary>
    enuAjusteMovtoExerAnt = 160
    enuAjusteMovtoIngressoExerAnt = 161                            ' bem/ajuste de ingresso no ativo
    enuAjusteMovtoDepreciacaoExerAnt = 162                         ' bem/ajuste de depreciação no ativo
    enuAjusteMovtoBaixaExerAnt = 163                               ' bem/ajuste de baixa no ativo
    enuAjusteMovtoAvaliacaoExerAnt = 164                           ' bem/ajuste de avaliação (aumento e diminuição) no ativo
    enuAjusteMovtoAvaliacaoReavaliacaoExerAnt = 165                ' avaliação (aumento) em contrapartida de ajuste de reavaliação anterior no ativo
    enuAjusteMovtoAvaliacaoReducaoAtivoExerAnt = 166               ' avaliação (diminuição) em contrapartida de ajuste de redução anterior no ativo
    enuAjusteMovtoAlteracaoClassificacaoExerAnt = 167              ' bem/ajuste de alteração de classificação no ativo
    enuRegistroFatoContabil = 168
    enuAssinaturaConvenio = 169
    enuEstornoAssinaturaConvenio = 170
    enuManutencaoSaldoAR_Acrescimo = 171
    enuManutencaoSaldoAR_Reducao = 172
    enuAnulacaoExterna = 173
    enuEstornoAnulacaoExterna = 174
    enuTransposicao = 175
    enuEstornoTransposicao = 176
    enuRestabelecimentoRestosProcessados = 177
    enuRestabelecimentoRestosNaoProcessados = 178
    enuCancelamentoRestabelecimentoRestosProcessados = 179
    ''' <summary>
    ''' No value is written, so VB takes the previous member's value plus one: 179 + 1 = 180, and
    ''' EstornoRescisaoContrato below gets 181. An unvalued member added above these two would push
    ''' both up by one, and EstornoRescisaoContrato would then land on 182, the code of
    ''' Empenho_Estimativa.
    ''' </summary>
    RescisaoContrato
    EstornoRescisaoContrato
    ' Names used by PL and by the contracts. Those with their own event above point at it; the
    ' variants with no event of their own continue the numbering from 182.
    Empenho_Ordinario = enuEmissaoEmpenho
    ''' <summary>
    ''' Liquidacao_Ordinario is 3, the value of enuLiquidacaoEmpenho, so code written against either
    ''' name reads the same value.
    ''' </summary>
    Liquidacao_Ordinario = enuLiquidacaoEmpenho
    Pagamento_Ordinario = enuPagamentoEmpenho
    Anulacao_Ordinario = enuAnulacaoEmpenho
    Reestimativa_Aumento = enuReestimativaReceita
    ASSINATURA_CONTRATO = enuAssinaturaContrato
    ''' <summary>
    ''' RESCISAO_CONTRATO takes the implicit 180 of RescisaoContrato, and ESTORNO_RESCISAO_CONTRATO
    ''' below takes 181.
    ''' </summary>
    RESCISAO_CONTRATO = RescisaoContrato
    ESTORNO_RESCISAO_CONTRATO = EstornoRescisaoContrato
    ''' <summary>
    ''' These codes are written out, so they do not depend on the implicit 180 and 181 above.
    ''' Reestimativa_Reducao (186) is a code of its own, while Reestimativa_Aumento shares 75 with
    ''' enuReestimativaReceita.
    ''' </summary>
    Empenho_Estimativa = 182
    Liquidacao_Estimativa = 183
    Pagamento_Estimativa = 184
    Anulacao_Estimativa = 185
    Reestimativa_Reducao = 186
    ''' <summary>
    ''' The two DotacaoProvisoria codes, 187 and 188, are the last before CaixaOrcamentarioFR takes
    ''' 189, the highest value in this enum.
    ''' </summary>
    DotacaoProvisoria_Inclusao = 187
    DotacaoProvisoria_Alteracao = 188
    ' The budget cash of the funding sources, asked for by the data layer; it continues from 189.
    CaixaOrcamentarioFR = 189
    ' Names used by the PL budget changes (AlteracaoOrcamentariaViewModel).
    CreditoSuplementar = enuCreditoSuplementar
    ''' <summary>
    ''' Each budget-change name here is an alias of the matching enu member, so each pair keeps the
    ''' event-then-estorno order of the first block; for example, CreditoSuplementar is 17 and
    ''' EstornoCreditoSuplementar is 18.
    ''' </summary>
    EstornoCreditoSuplementar = enuEstornoCreditoSuplementar
    CreditoEspecial = enuCreditoEspecial
    EstornoCreditoEspecial = enuEstornoCreditoEspecial
    CreditoExtraordinario = enuCreditoExtraordinario
    EstornoCreditoExtraordinario = enuEstornoCreditoExtraordinario
    ReducaoCredito = enuReducaoCredito
    EstornoReducaoCredito = enuEstornoReducaoCredito
    BloqueioCredito = enuBloqueioCredito
    DesbloqueioCredito = enuDesbloqueioCredito
    ''' <summary>
    ''' ProgFinanceiraAprovada and its estorno map to 89 and 90, the enuProgramacaoFinanceira pair;
    ''' this enum has no separate member for an approved programming.
    ''' </summary>
    ProgFinanceiraAprovada = enuProgramacaoFinanceira
    EstornoProgFinanceiraAprovada = enuEstornoProgramacaoFinanceira
    ' No engine event: the default of the date-movement checks (IValidacaoDataMovimento) and of
    ' the entry screen's checks, which then check no event of their own.
    Nenhuma = 0
    ''' <summary>
    ''' Nenhum repeats 0 under a second spelling. When two names share a value, .NET does not define
    ''' which one Enum.ToString returns, so text produced from a 0 value may be either name.
    ''' </summary>
    Nenhum = 0
    ' Other names callers give these members
    PagamentoEmpenho = enuPagamentoEmpenho
    ''' <summary>
    ''' LancamentoContabil is 86 and AnulacaoEmpenho is 1, the same codes as their enu-prefixed
    ''' originals, so a value compared against either name matches.
    ''' </summary>
    LancamentoContabil = enuLancamentoContabil
    AnulacaoEmpenho = enuAnulacaoEmpenho
End Enum

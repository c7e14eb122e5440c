''' <summary>
''' Assigns each standard accounting history an Integer code between 401 and 889, grouped by
''' business area in the listing, with gaps between the groups. Almost every code is written out.
''' The exceptions are RescisaoContrato and EstornoRescisaoContrato, which take 885 and 886 from the
''' 884 just before them. The later blocks add names for other callers that reuse existing codes,
''' and 812 and 862 each carry two names, so distinct names do not always mean distinct values. No
''' member is 0, so a variable of this type left unassigned holds a value with no name here.
''' </summary>
Public Enum enumHistoricoPadrao
    ' Créditos Orçamentários
    enuHistoricoPadrao_CreditoOrcamentario = 401
    ''' <summary>
    ''' Codes 401 to 414 run without a gap. Here the estornos of the four credit kinds follow as a
    ''' block (405 to 408) rather than alternating with their events, so an estorno is not always
    ''' its event's code plus one.
    ''' </summary>
    enuHistoricoPadrao_CreditoSuplementar = 402
    enuHistoricoPadrao_CreditoEspecial = 403
    enuHistoricoPadrao_CreditoExtraordinario = 404
    enuHistoricoPadrao_EstornoCreditoOrcamentario = 405
    enuHistoricoPadrao_EstornoCreditoSuplementar = 406
    enuHistoricoPadrao_EstornoCreditoEspecial = 407
    enuHistoricoPadrao_EstornoCreditoExtraordinario = 408
    enuHistoricoPadrao_ReducaoCredito = 409
    enuHistoricoPadrao_EstornoReducaoCredito = 410
    enuHistoricoPadrao_ReservaDotacao = 411
    enuHistoricoPadrao_EstornoReservaDotacao = 412
    enuHistoricoPadrao_BloqueioCredito = 413
    enuHistoricoPadrao_DesbloqueioCredito = 414
    ' Empenhos, Subempenhos, Liquidação e Pagamentos
    enuHistoricoPadrao_EmpenhoOrdinario = 430
    ''' <summary>
    ''' Ordinario, global and estimativa commitments each have their own code (430 to 432), but only
    ''' one annulment code, 433, is listed.
    ''' </summary>
    enuHistoricoPadrao_EmpenhoGlobal = 431
    enuHistoricoPadrao_EmpenhoEstimativa = 432
    enuHistoricoPadrao_AnulacaoEmpenho = 433
    enuHistoricoPadrao_EstornoAnulacaoEmpenho = 434
    ''' <summary>
    ''' Code 442 has no member: the subempenho annulment is 441 and the liquidation 443.
    ''' </summary>
    enuHistoricoPadrao_Subempenho = 440
    enuHistoricoPadrao_AnulacaoSubempenho = 441
    enuHistoricoPadrao_LiquidacaoEmpenho = 443
    enuHistoricoPadrao_EstornoLiquidacaoEmpenho = 444
    enuHistoricoPadrao_PagamentoEmpenho = 445
    enuHistoricoPadrao_EstornoPagamentoEmpenho = 446
    enuHistoricoPadrao_DocumentoExtra = 450
    enuHistoricoPadrao_AnulacaoDocumentoExtra = 451
    enuHistoricoPadrao_PagamentoDocumentoExtra = 453
    enuHistoricoPadrao_EstornoPagamentoDocumentoExtra = 454
    ''' <summary>
    ''' The retention pair (455, 456) follows the extra-budget document block, which skips 452.
    ''' </summary>
    enuHistoricoPadrao_RetencaoEmpenho = 455
    enuHistoricoPadrao_EstornoRetencaoEmpenho = 456
    ' Implantação de Saldos
    enuHistoricoPadrao_ImplantacaoSaldoDebito = 460
    enuHistoricoPadrao_ImplantacaoSaldoCredito = 461
    ''' <summary>
    ''' Each estorno here is its original plus two: debit 460 becomes 462 and credit 461 becomes
    ''' 463.
    ''' </summary>
    enuHistoricoPadrao_estornoImplantacaoSaldoDebito = 462
    enuHistoricoPadrao_estornoImplantacaoSaldoCredito = 463
    ''' <summary>
    ''' Debito (464) and Credito (465) are the codes that the cdTipoMovimento aliases at the end of
    ''' this enum point at.
    ''' </summary>
    enuHistoricoPadrao_Debito = 464
    enuHistoricoPadrao_Credito = 465
    ' Receita - Arrecadação e Dedução
    enuHistoricoPadrao_PrevisaoReceita = 470
    enuHistoricoPadrao_EstornoPrevisaoReceita = 471
    enuHistoricoPadrao_ArrecadacaoReceita = 472
    enuHistoricoPadrao_EstornoArrecadacaoReceita = 473
    enuHistoricoPadrao_DeducaoReceita = 474
    enuHistoricoPadrao_EstornoDeducaoReceita = 475
    ''' <summary>
    ''' ReceitaLancada (476) is the only code in the revenue block without an estorno counterpart.
    ''' </summary>
    enuHistoricoPadrao_ReceitaLancada = 476
    ' Extratos Bancários
    enuHistoricoPadrao_SaldoExtrato = 500
    enuHistoricoPadrao_EntradaNaoConsideraBanco = 501
    enuHistoricoPadrao_SaidaNaoConsideradaBanco = 502
    enuHistoricoPadrao_EntradaNaoContabilizada = 503
    enuHistoricoPadrao_SaidaNaoContabilizada = 504
    ''' <summary>
    ''' SaldoExtratoAplicado (505) has no bank-reconciliation alias below; those aliases cover 500
    ''' to 504 only.
    ''' </summary>
    enuHistoricoPadrao_SaldoExtratoAplicado = 505
    ' Devolução de Recursos Antecipados
    enuHistoricoPadrao_DevolucaoRecursosAntecipados = 512
    enuHistoricoPadrao_EstornoDevolucaoRecursosAntecipados = 513
    'Restos a Pagar Processados
    enuHistoricoPadrao_LiquidacaoRestosAPagar = 534
    enuHistoricoPadrao_EstornoLiquidacaoRestosAPagar = 535
    enuHistoricoPadrao_PagamentoRestosAPagar = 536
    enuHistoricoPadrao_EstornoPagamentoRestosAPagar = 537
    enuHistoricoPadrao_CancelamentoRestosAPagar = 538
    enuHistoricoPadrao_EstornoCancelamentoRestosAPagar = 539
    'Baixar Reservado em Trânsito
    enuHistoricoPadrao_BaixaReservado = 545
    enuHistoricoPadrao_EstornoBaixaReservado = 546
    ' Contabilização de Lançamento de Ajuste é Diferente de Contabilização Normal 
    enuHistoricoPadrao_LancamentoAjusteDiferenteCorrecaoOrcamento = 551
    ' incorporação patrimonial
    enuHistoricoPadrao_IncorporacaoPatrimonial = 578
    enuHistoricoPadrao_EstornoIncorporacaoPatrimonial = 579
    ' Convênio (Recebimento)
    enuHistoricoPadrao_RecebimentoConvenio = 580
    enuHistoricoPadrao_EstornoRecebimentoConvenio = 581
    ' Transferências Recebidas e Concedidas
    enuHistoricoPadrao_TransferenciaReceberInicial = 650
    ''' <summary>
    ''' On the receivable side each estorno is its original plus five: 650 becomes 655, 652 becomes
    ''' 657, 653 becomes 658 and 654 becomes 659.
    ''' </summary>
    enuHistoricoPadrao_TransferenciaReceberAdicional = 651
    enuHistoricoPadrao_TransferenciaReceberReducao = 652
    enuHistoricoPadrao_RepasseRecebido = 653
    enuHistoricoPadrao_DevolucaoRepasseRecebido = 654
    enuHistoricoPadrao_EstornoTransferenciaReceberInicial = 655
    enuHistoricoPadrao_EstornoTransferenciaReceberAdicional = 656
    enuHistoricoPadrao_EstornoTransferenciaReceberReducao = 657
    enuHistoricoPadrao_EstornoRepasseRecebido = 658
    enuHistoricoPadrao_EstornoDevolucaoRepasseRecebido = 659
    ''' <summary>
    ''' On the granted side 660 to 663 map to 664 to 667, each plus four, while the devolução pair
    ''' sits at 668 and 669, plus one.
    ''' </summary>
    enuHistoricoPadrao_TransferenciaConcedidaInicial = 660
    enuHistoricoPadrao_TransferenciaConcedidaAdicional = 661
    enuHistoricoPadrao_TransferenciaConcedidaReducao = 662
    enuHistoricoPadrao_RepasseConcedido = 663
    enuHistoricoPadrao_EstornoTransferenciaConcedidaInicial = 664
    enuHistoricoPadrao_EstornoTransferenciaConcedidaAdicional = 665
    enuHistoricoPadrao_EstornoTransferenciaConcedidaReducao = 666
    enuHistoricoPadrao_EstornoRepasseConcedido = 667
    enuHistoricoPadrao_DevolucaoRepasseConcedido = 668
    enuHistoricoPadrao_EstornoDevolucaoRepasseConcedido = 669
    ' Funcionamento
    enuHistoricoPadrao_AnulacaoExterna = 709
    enuHistoricoPadrao_EstornoAnulacaoExterna = 710
    enuHistoricoPadrao_TransposicaoDotacao = 711
    enuHistoricoPadrao_EstornoTransposicaoDotacao = 712
    ' Orçamento do Exerc.
    enuHistoricoPadrao_FixacaoInicial = 720
    enuHistoricoPadrao_EstornoFixacaoInicial = 721
    ''' <summary>
    ''' The realocação codes 728 to 730 have no estorno codes, and codes 722 to 727 have no member.
    ''' </summary>
    enuHistoricoPadrao_RealocacaoPrevisaoMensalReceita = 728
    enuHistoricoPadrao_RealocacaoCronogramaDesembolso = 729
    enuHistoricoPadrao_RealocacaoPrevisaoDeducaoReceita = 730
    ' Convênio (Pagamento)
    enuHistoricoPadrao_QuitacaoConvenioRecebido = 733
    enuHistoricoPadrao_EstornoQuitacaoConvenioRecebido = 734
    ' Limitação / Recomposição Despesas
    enuHistoricoPadrao_LimitacaoDespesa = 740
    enuHistoricoPadrao_EstornoLimitacaoDespesa = 741
    enuHistoricoPadrao_RecomposicaoDespesa = 742
    enuHistoricoPadrao_EstornoRecomposicaoDespesa = 743
    ' Contratos e Convênios
    enuHistoricoPadrao_EmissaoContrato = 800
    enuHistoricoPadrao_LiquidacaoContrato = 801
    enuHistoricoPadrao_RecebimentoContrato = 802
    enuHistoricoPadrao_EstornoLiquidacaoContrato = 803
    enuHistoricoPadrao_EstornoRecebimentoContrato = 804
    enuHistoricoPadrao_AlteracaoContrato = 805
    ''' <summary>
    ''' 856 and 857 are listed with the contract block, but in value order they come after the
    ''' dívida fundada codes, which end at 855.
    ''' </summary>
    enuHistoricoPadrao_CancelamentoContratoRestosProcessados = 856
    enuHistoricoPadrao_EstornoCancelamentoContratoRestosProcessados = 857

    ' Reestimativa de receita 
    enuHistoricoPadrao_PrevisaoInicial = 806
    ''' <summary>
    ''' 806 and 807 continue right after the contract block's 805, so this section carries on the
    ''' contract numbering instead of opening a new range.
    ''' </summary>
    enuHistoricoPadrao_EstornoPrevisaoInicial = 807
    enuHistoricoPadrao_ReestimativaReceitaAumentativa = 808
    enuHistoricoPadrao_EstornoReestimativaReceitaAumentativa = 809
    enuHistoricoPadrao_ReestimativaReceitaDiminutiva = 810
    enuHistoricoPadrao_EstornoReestimativaReceitaDiminutiva = 811
    enuHistoricoPadrao_RealocacaoProgramacao = 812
    ''' <summary>
    ''' RealocacaoProgramacao and RealocacaoProgramacaoAumentativa both hold 812, so a value of 812
    ''' matches both names; the diminutive code is 813.
    ''' </summary>
    enuHistoricoPadrao_RealocacaoProgramacaoAumentativa = 812
    enuHistoricoPadrao_RealocacaoProgramacaoDiminutiva = 813
    enuHistoricoPadrao_EmLiquidacao = 814
    enuHistoricoPadrao_EstornoEmLiquidacao = 815
    enuHistoricoPadrao_LancamentoContabil = 816
    enuHistoricoPadrao_EstornoLancamentoContabil = 817
    enuHistoricoPadrao_Integracao = 818
    enuHistoricoPadrao_EstornoIntegracao = 819
    enuHistoricoPadrao_ReservaFinanceira = 820
    enuHistoricoPadrao_DevolucaoReservaFinanceira = 821
    enuHistoricoPadrao_OrdemBancariaTransferencia = 822
    enuHistoricoPadrao_EstornoOrdemBancariaTransferencia = 823
    enuHistoricoPadrao_AjustePagamentoDevolucaoValores = 824
    ''' <summary>
    ''' The devolução de valores adjustments are numbered by kind rather than in pairs: payment 824,
    ''' liquidation 825 and emission 826. Each estorno is its original plus three: 824 to 827, 825
    ''' to 828 and 826 to 829.
    ''' </summary>
    enuHistoricoPadrao_EstornoAjustePagamentoDevolucaoValores = 827
    enuHistoricoPadrao_AjusteLiquidacaoDevolucaoValores = 825
    enuHistoricoPadrao_EstornoAjusteLiquidacaoDevolucaoValores = 828
    enuHistoricoPadrao_AjusteEmissaoEmpenhoDevolucaoValores = 826
    enuHistoricoPadrao_EstornoAjusteEmissaoEmpenhoDevolucaoValores = 829
    ''' <summary>
    ''' AnulAjusteEmpenhoDevValores further down is also given 862, so these two names are one code.
    ''' </summary>
    enuHistoricoPadrao_AnulacaoAjusteEmissaoEmpenhoDevolucaoValores = 862
    ''' <summary>
    ''' ImplantacaoSaldo and its estorno (830, 831) are codes apart from the manual implantação pair
    ''' at 850 and 851 and from the debit and credit codes 460 to 463.
    ''' </summary>
    enuHistoricoPadrao_ImplantacaoSaldo = 830
    enuHistoricoPadrao_EstornoImplantacaoSaldo = 831
    enuHistoricoPadrao_RecebimentoTributos = 832
    enuHistoricoPadrao_EstornoRecebimentoTributos = 833
    enuHistoricoPadrao_EmissaoChequeTransferencia = 834
    enuHistoricoPadrao_CancelamentoChequeTransferencia = 835
    enuHistoricoPadrao_PrestacaoContas = 836
    enuHistoricoPadrao_EstornoPrestacaoContas = 837
    ' Dívida Fundada Interna e Externa
    enuHistoricoPadrao_DividaFundadaInscricao = 838
    enuHistoricoPadrao_DividaFundadaEstornoInscricao = 839
    enuHistoricoPadrao_DividaFundadaEncampacao = 840
    enuHistoricoPadrao_DividaFundadaEstornoEncampacao = 841
    enuHistoricoPadrao_DividaFundadaAtualizacaoAcrescimo = 842
    enuHistoricoPadrao_DividaFundadaEstornoAtualizacaoAcrescimo = 843
    enuHistoricoPadrao_DividaFundadaRefinanciamento = 844
    enuHistoricoPadrao_DividaFundadaEstornoRefinanciamento = 845
    enuHistoricoPadrao_DividaFundadaAmortizacao = 846
    enuHistoricoPadrao_DividaFundadaEstornoAmortizacao = 847
    enuHistoricoPadrao_DividaFundadaCancelamento = 848
    enuHistoricoPadrao_DividaFundadaEstornoCancelamento = 849
    ''' <summary>
    ''' The manual implantação pair sits inside the dívida fundada range, and the dívida fundada
    ''' members after it keep the original-plus-one pattern: 852 and 853, then 854 and 855.
    ''' </summary>
    enuHistoricoPadrao_ImplantacaoSaldosManual = 850
    enuHistoricoPadrao_EstornoImplantacaoSaldosManual = 851
    enuHistoricoPadrao_DividaFundadaAlteracaoGrauExigibilidade = 852
    enuHistoricoPadrao_DividaFundadaEstornoAlteracaoGrauExigibilidade = 853
    enuHistoricoPadrao_DividaFundadaAtualizacaoDecrescimo = 854
    enuHistoricoPadrao_DividaFundadaEstornoAtualizacaoDecrescimo = 855
    'Encerramento do exercicio
    enuHistoricoPadrao_EncerramentoExercicio = 858
    'statusCancelamentoRestosProcessados
    enuHistoricoPadrao_statusCancelamentoRestosProcessados = 859
    'status StatusCancelamentoRestosNaoProcessados
    enuHistoricoPadrao_StatusCancelamentoRestosNaoProcessados = 861
    'Anulação do Ajuste da Emissão de Empenho de DEVOLUÇÃO DE VALORES
    enuHistoricoPadrao_AnulAjusteEmpenhoDevValores = 862
    ''' <summary>
    ''' AjusteManutencaoTCE takes 863, the first code after the repeated 862.
    ''' </summary>
    enuHistoricoPadrao_AjusteManutencaoTCE = 863
    'Ajuste para DDR com indiferençaPositiva
    enuHistoricoPadrao_AjusteDDR_IndSuperavit = 864
    'Ajuste para DDR sem se verificar origem DDR
    enuHistoricoPadrao_AjusteDDR_SemOrigemDDR = 865
    'Ajuste para DDR para asseguerar integridade de movimentos
    enuHistoricoPadrao_AjusteDDR_IntegridadeMovimentos = 866
    ''' <summary>
    ''' The _RS codes run from 870 to 875 and the restabelecimento codes take 876 and 877; codes 867
    ''' to 869 and 878 to 879 have no member.
    ''' </summary>
    enuHistoricoPadrao_EmissaoEmpenho_RS = 870
    enuHistoricoPadrao_LiquidacaoSubEmpenho_RS = 871
    enuHistoricoPadrao_Liquidacao_RS = 872
    enuHistoricoPadrao_Pagamento_RS = 873
    enuHistoricoPadrao_Cancelamento_RS = 874
    enuHistoricoPadrao_CancelamentoSubEmpenho_RS = 875
    enuHistoricoPadrao_RestabelecimentoRestosProcessados = 876
    enuHistoricoPadrao_RestabelecimentoRestosNaoProcessados = 877
    enuHistoricoPadrao_ConciliacaoMovtoDebito = 880
    enuHistoricoPadrao_ConciliacaoMovtoCredito = 881
    ''' <summary>
    ''' EncerramentoMes12 (882) is a code apart from EncerramentoExercicio (858).
    ''' </summary>
    enuHistoricoPadrao_EncerramentoMes12 = 882
    ' Transposição Contas Bancárias 
    enuHistoricoPadrao_TransposicaoContaBancaria = 883
    enuHistoricoPadrao_EstornoTransposicaoContaBancaria = 884
    ''' <summary>
    ''' No value is written, so this is 884 + 1 = 885, and EstornoRescisaoContrato is 886. An
    ''' unvalued member added above them would move both, and EstornoRescisaoContrato would then
    ''' land on 887, the code of INCLUSAO_EXCLUSAO_ALTERACAO_DOTACAO_PROVISORIA.
    ''' </summary>
    RescisaoContrato
    EstornoRescisaoContrato
    ' Names used by PL and by the contracts. Each points at the history of the same fact above;
    ' the provisional dotação ones, with no history of their own, continue from 887.
    EMPENHO_ORDINARIO_401_460 = enuHistoricoPadrao_EmpenhoOrdinario
    LIQUIDACAO_ORDINARIO_401_460 = enuHistoricoPadrao_LiquidacaoEmpenho
    PAGAMENTO_ORDINARIO_401_460 = enuHistoricoPadrao_PagamentoEmpenho
    ANULACAO_ORDINARIO = enuHistoricoPadrao_AnulacaoEmpenho
    ESTORNO_ANULACAO_ORDINARIO = enuHistoricoPadrao_EstornoAnulacaoEmpenho
    ''' <summary>
    ''' This name and ANULACAO_ORDINARIO both resolve to 433, so they are one value; the liquidation
    ''' and payment estornos below resolve to 444 and 446.
    ''' </summary>
    ESTORNO_EMPENHO_ORDINARIO_NAO_PROCESSADO_311A320 = enuHistoricoPadrao_AnulacaoEmpenho
    ESTORNO_LIQUIDACAO_ORDINARIO_NAO_PROCESSADO_321A381 = enuHistoricoPadrao_EstornoLiquidacaoEmpenho
    ESTORNO_PAGAMENTO_ORDINARIO_NAO_PROCESSADO_441A460 = enuHistoricoPadrao_EstornoPagamentoEmpenho
    ''' <summary>
    ''' These four names point at 808 to 811 in order, and the numbers inside the names are not
    ''' their values: ESTORNO_AUMENTO_REESTIMATICA_809_810 is 809 and REDUCAO_REESTIMATICA_810_900
    ''' is 810.
    ''' </summary>
    AUMENTO_REESTIMATICA_808_899 = enuHistoricoPadrao_ReestimativaReceitaAumentativa
    ESTORNO_AUMENTO_REESTIMATICA_809_810 = enuHistoricoPadrao_EstornoReestimativaReceitaAumentativa
    REDUCAO_REESTIMATICA_810_900 = enuHistoricoPadrao_ReestimativaReceitaDiminutiva
    ESTORNO_REDUCAO_REESTIMATICA_811_900 = enuHistoricoPadrao_EstornoReestimativaReceitaDiminutiva
    ''' <summary>
    ''' INCLUSAO is 800 and ALTERACAO_VALOR is 805, the contract emission and change codes.
    ''' </summary>
    INCLUSAO = enuHistoricoPadrao_EmissaoContrato
    ALTERACAO_VALOR = enuHistoricoPadrao_AlteracaoContrato
    RESCISAO_CONTRATO = RescisaoContrato
    ESTORNO_RESCISAO_CONTRATO = EstornoRescisaoContrato
    ''' <summary>
    ''' CREDITO_RESCISAO is a third name for 885, the same value as RescisaoContrato and
    ''' RESCISAO_CONTRATO.
    ''' </summary>
    CREDITO_RESCISAO = RescisaoContrato
    ''' <summary>
    ''' 887 and 888 come right after the implicit 886 of EstornoRescisaoContrato; because they are
    ''' written out, they stay put if the implicit pair moves.
    ''' </summary>
    INCLUSAO_EXCLUSAO_ALTERACAO_DOTACAO_PROVISORIA = 887
    ESTORNO_UTILIZACAO_DOTACAO_PROVISORIA = 888
    ' Names used by the commitments' data layer: the liquidation in progress is EmLiquidacao; the
    ' liquidation for lack of funds, with no history above, continues from 889.
    LiquidacaoEmExecucao = enuHistoricoPadrao_EmLiquidacao
    ''' <summary>
    ''' 889 is the highest code in this enum, while LiquidacaoEmExecucao above resolves to 814.
    ''' </summary>
    LiquidacaoInsuficienciaFinanceira = 889
  ' Names used by the FM application's bank reconciliation (029): the statement balance, and the four
  ' manual reconciliation entries (501 to 504), in the order the service lists them.
  Saldo_Bancario_Contabilizado = enuHistoricoPadrao_SaldoExtrato
  ''' <summary>
  ''' These four names map onto 501 to 504 one to one, so their order here follows the order of
  ''' those codes.
  ''' </summary>
  DevParcialAquisAcoesCobrancas = enuHistoricoPadrao_EntradaNaoConsideraBanco
  RenovacaoRemuneracao = enuHistoricoPadrao_SaidaNaoConsideradaBanco
  ReapresentacaoCancPagto = enuHistoricoPadrao_EntradaNaoContabilizada
  ReapresentacaoCancPerdaPagto = enuHistoricoPadrao_SaidaNaoContabilizada
  ' The movement codes CP's TCE current-account balances write by number (cdTipoMovimento 464 debit, 465 credit).
  cdTipoMovimento464 = enuHistoricoPadrao_Debito
  ''' <summary>
  ''' cdTipoMovimento465 is 465 and cdTipoMovimento464 is 464, so the number in each of these names
  ''' equals its value.
  ''' </summary>
  cdTipoMovimento465 = enuHistoricoPadrao_Credito
End Enum

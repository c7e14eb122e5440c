' Codes of the account-plan subject groups, covering bank, cash, transfer, disbursement schedule,
' revenue forecast, restos, debt, patrimonial variation, DDR and financial product groups, among
' others. They are numbered 1 to 100, with no member at 27 or 29. Every value is explicit, so
' stored codes stay fixed whatever the line order. Among the groups themselves, only 1, 2, 13 and
' 96 to 100 carry a Description. The closing members are aliases that reuse those values under
' other names.
Imports System.ComponentModel

Public Enum enuCodigoGruposAssuntoPlano
    ''' <summary>
    ''' These Descriptions start with the code and a hyphen without spaces, unlike the 'n - name'
    ''' form of TipoCreditoEnum.
    ''' </summary>
    <Description("1-Bancos Conta Movimento")>
    enuCGA_BancosContaMovimento = 1
    <Description("2-Bancos Conta Aplicação Financeira")>
    enuCGA_BancosContaAplicacaoFinanceira = 2
    ''' <summary>
    ''' From here to 95, no member but enuCGA_Caixa has a Description attribute.
    ''' </summary>
    enuCGA_ContaDepositoPR = 3                                                          'Conta Depósito do Poder Controlador de RPPS
    enuCGA_TransferenciasFinanceirasConcedidas = 4                                      'Transferencias Financeiras Concedidas
    enuCGA_TransferenciasFinanceirasRecebidas = 5                                       'Transferencias Financeiras Recebidas
    enuCGA_FonteDeRecursos = 6                                                          'Fonte de Recursos
    enuCGA_ElencoPadraoTCERJ = 7
    enuCGA_TipoContaSICOM = 8
    enuCGA_TipoContaSICOMDepositoDiversasOrigens = 9
    enuCGA_TipoContaSICOMTransfFinanceirasRecebidas = 10
    enuCGA_TipoContaSICOMTransfFinanceirasConcedidas = 11
    enuCGA_TipoContaSICOMRealizavel = 12
    <Description("13-Caixa")>
    enuCGA_Caixa = 13 'Novo Plano de Contas (exigência do TCESE)
    enuCGA_Realizavel = 14 'Novo Plano de Contas (exigência do TCESE)
    enuCGA_ContaFundoTCEMG = 15 'Conta Fundo de Reserva Orçamentária do RPPS
    enuCGA_ControleRetencoes = 16
    enuCGA_BancosControlesEspecificos = 17
    enuCGA_ClassePatrimonial = 18
    enuCGA_ClasseOrcamentaria = 19
    enuCGA_ClasseControle = 20
    enuCGA_TransferenciasFinanceirasConcedidasCronog = 21                               'Transferencias Financeiras Concedidas Cronograma
    enuCGA_TransferenciasFinanceirasRecebidasCronog = 22                                'Transferencias Financeiras Recebidas Cronograma
    enuCGA_AtivoFinanceiro = 23
    enuCGA_DocumentoExtra = 24
    ''' <summary>
    ''' The disbursement schedule groups take 25, 26, 28 and 30 to 33; no member has 27 or 29.
    ''' </summary>
    enuCGA_CronogramaDesembolsodisponivel = 25
    enuCGA_CronogramaDesembolsoIndisponivel = 26
    enuCGA_CronogramaDesembolsoFixacaoInicial = 28
    enuCGA_CronogramaDesembolsoAlteracaoAdicional = 30
    enuCGA_CronogramaDesembolsoReducaoOrcamentaria = 31
    enuCGA_CronogramaDesembolsoEmpenhado = 32
    enuCGA_CronogramaDesembolsoReservado = 33
    enuCGA_RepassesPrevidenciarios = 34
    ''' <summary>
    ''' Revenue forecast groups 35 to 38 cover the initial, additional, deduction and annulment
    ''' forecasts.
    ''' </summary>
    enuCGA_ProgramacaoFinanceiraPrevisaoInicialReceita = 35
    enuCGA_ProgramacaoFinanceiraPrevisaoAdicionalReceita = 36
    enuCGA_ProgramacaoFinanceiraPrevisaoDeducaoReceita = 37
    enuCGA_ProgramacaoFinanceiraAnulacaoPrevisaoReceita = 38
    ''' <summary>
    ''' enuCGA_RestosAPagar is 39. The processed and unprocessed due-date groups follow at 44 and
    ''' 45, and the unprocessed cancellation group is at 61.
    ''' </summary>
    enuCGA_RestosAPagar = 39
    enuCGA_CancelamentoPassivoFinanceiro = 40
    enuCGA_DividaFundada = 41
    enuCGA_DevolucaoTransferenciasFinanceirasConcedidas = 42
    enuCGA_DevolucaoTransferenciasFinanceirasRecebidas = 43
    enuCGA_RPProcessadosAPagarVencimentos = 44
    enuCGA_RPNaoProcessadosLiquidadosAPagarVencimentos = 45
    enuCGA_ContaAutenticacao = 46
    ''' <summary>
    ''' Qualitative variation groups pair incorporation and disincorporation of assets and
    ''' liabilities: first on the revenue side (47 to 50), then on the spending side (51 to 54).
    ''' </summary>
    enuCGA_VariacoesQualitativasIncorporacaoAtivoReceita = 47
    enuCGA_VariacoesQualitativasDesincorporacaoPassivoReceita = 48
    enuCGA_VariacoesQualitativasIncorporacaoPassivoReceita = 49
    enuCGA_VariacoesQualitativasDesincorporacaoAtivoReceita = 50
    enuCGA_VariacoesQualitativasIncorporacaoAtivoDespesa = 51
    enuCGA_VariacoesQualitativasDesincorporacaoPassivoDespesa = 52
    enuCGA_VariacoesQualitativasIncorporacaoPassivoDespesa = 53
    enuCGA_VariacoesQualitativasDesincorporacaoAtivoDespesa = 54
    enuCGA_DespesaConsumoImediato = 55
    enuCGA_AplicacaoFinanceira = 56
    enuCGA_VPDPagaAntecipadamente = 57
    enuCGA_VariacaoPatrimonialAumentativa = 58
    enuCGA_VariacaoPatrimonialDiminutiva = 59
    enuCGA_ConveniosRecebidos = 60
    enuCGA_CancelamentoRestosNaoProcessados = 61
    enuCGA_DividaAtiva = 62
    enuCGA_ServicoDivida = 63
    enuCGA_SentencasJudiciais = 64
    enuCGA_RelAtosPotenciaisAtivos = 65
    enuCGA_RelAtosPotenciaisPassivos = 66
    enuCGA_TipoContaSICOMTransfFinanceiras = 67
    enuCGA_RelDividaFlutuante = 68
    ''' <summary>
    ''' The mandatory account groups for months 13 and 14 sit at 69 and 70; the Mes12 detail group
    ''' is at 91.
    ''' </summary>
    enuCGA_IAES_ContaObrigatoriaMes13 = 69
    enuCGA_IAES_ContaObrigatoriaMes14 = 70
    enuCGA_ControleDDR = 71
    enuCGA_ExecucaoDDR = 72
    enuCGA_DisponibilidadeCaixaBruta = 73
    enuCGA_ObrigacoesFinanceiras = 74
    enuCGA_SuperavitDeficitFinanceiro = 75
    enuCGA_Ativo = 76
    enuCGA_Passivo = 77
    enuCGA_MovimentacaoDDRClasseOrcamentaria = 78
    enuCGA_TipoControleContaObrigatorio = 79
    enuCGA_TipoControleContaFacultativo = 80
    enuCGA_DisponibilidadeFinanceiraAClassificar = 81
    enuCGA_ContaSaldoContrato = 82
    enuCGA_DetalhamentoObrigatorioNaAbertura = 83
    enuCGA_NaturezaReceitaPermiteDeducaoExcetoFUNDEB = 84
    enuCGA_NaturezaReceitaPermiteDeducaoSomenteFUNDEB = 85
    enuCGA_MSC_ContasDesconsideradas = 86
    enuCGA_ArrecadacaoAlienacaoBens = 87
    enuCGA_PassivoFinanceiro = 88
    enuCGA_PassivoPermanente = 89
    enuCGA_ConsignacoesRetencaoPropria = 90
    enuCGA_DetalhamentoContaObrigatoriaMes12 = 91
    enuCGA_NaturezaReceitaTransferenciaEmendaParlamentar = 92
    enuCGA_LancEncerramento_ContasDesconsiderar = 93
    enuCGA_NaturezaReceitaCOVID19 = 94
    enuCGA_RemuneracaoInvestimentoRPPS = 95                                               'RP na fonte 70
    ''' <summary>
    ''' Financial product groups 96 to 100 have Descriptions without a leading code, unlike groups
    ''' 1, 2 and 13.
    ''' </summary>
    <Description("Produto Financeiro - Títulos Públicos")>
    enuCGA_ProdutoFinanceiroTitulosPublicos = 96
    <Description("Produto Financeiro - Poupança")>
    enuCGA_ProdutoFinanceiroPoupanca = 97
    <Description("Produto Financeiro - Fundos de Investimento")>
    enuCGA_ProdutoFinanceiroFundosInvestimento = 98
    <Description("Produto Financeiro - Certificados de Deposito Bancário")>
    enuCGA_ProdutoFinanceiroCDB = 99
    <Description("Produto Financeiro - Outras Aplicações Financeiras")>
    enuCGA_ProdutoFinanceiroOutrasAplicacoesFinanceiras = 100
    ' Name used by the COVID parameter services.
    COVID19 = enuCGA_NaturezaReceitaCOVID19
  ' Names used by the FM application's financial products (029): the group of each product type, as
  ' ProdutoFinanceiroServico pairs them (bank movement, cash, and the five product groups above).
  Caixa_Moeda_Corrente = enuCGA_BancosContaMovimento
  ''' <summary>
  ''' Each alias equals its target, so Enum.ToString of the shared value may return either name, and
  ''' only the target's field carries the Description. A Select Case branch on an alias also catches
  ''' its target.
  ''' </summary>
  CaixaCodigoDeAcesso = enuCGA_Caixa
  ''' <summary>
  ''' ConvenioPagamento_PoupancaPessoaJuridica is 97, ConvenioPagamento_PoupancaPessoaFisica is 98
  ''' and ConvenioPagamento_Poupanca is 100: three distinct groups despite their shared prefix.
  ''' </summary>
  ConvenioPagamento_PoupancaPessoaJuridica = enuCGA_ProdutoFinanceiroPoupanca
  AplicacaoFinanceira_CDB_Conta_Investimento = enuCGA_ProdutoFinanceiroCDB
  DepositoCaixaEconomicaFederal_LCI = enuCGA_ProdutoFinanceiroTitulosPublicos
  ConvenioPagamento_PoupancaPessoaFisica = enuCGA_ProdutoFinanceiroFundosInvestimento
  ConvenioPagamento_Poupanca = enuCGA_ProdutoFinanceiroOutrasAplicacoesFinanceiras
  ' The disbursement schedule's accounts under CP's names (modFuncoesGerais.3: the available one
  ' debited or credited against the committed or the reserved one).
  DespesaCronogramaDesembolso = enuCGA_CronogramaDesembolsodisponivel
  ''' <summary>
  ''' DespesaEmpenhada is 32 and DespesaReservada is 33, while DespesaCronogramaDesembolso is 25.
  ''' </summary>
  DespesaEmpenhada = enuCGA_CronogramaDesembolsoEmpenhado
  DespesaReservada = enuCGA_CronogramaDesembolsoReservado
End Enum

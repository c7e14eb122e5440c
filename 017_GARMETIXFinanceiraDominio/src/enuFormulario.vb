' Declares the numeric ids of the application's screens, one member per screen code.
' System.ComponentModel is imported so that members can carry a Description attribute holding the
' screen's caption. The caption is reachable only by reflection over the enum's fields, so a
' member without the attribute yields no caption and callers must fall back to something else,
' such as the member name. Codes are neither ordered nor contiguous: negative codes, 0 for no
' screen, and positive codes from 1013 to 9276 are interleaved. The members at the end are aliases
' that reuse an earlier member's value, so one value maps back to more than one name.
Imports System.ComponentModel

Public Enum enuFormulario
  ''' <summary>
  ''' 0 means no screen was given; none at the end holds the same value, and it is also the value a
  ''' default-initialised variable of this type holds.
  ''' </summary>
  enuFormulario_NaoInformado = 0
  ' Criado para tratar Ids menores que 0 (os idTelas) que consta o exercício como o ícone da tela
  enuFormulario_Emissoes = -3295
  enuFormulario_Movimentacoes = -3296
  enuFormulario_CancelamentoRestos = -3299
  enuFormulario_Estornos = -3859
  enuFormulario_Reemissoes = -3864
  enuFormulario_Consultas = -3872

  ''' <summary>
  ''' 9200 and 9201 sit beside the 3200s Empenho screens only in declaration order; every value here
  ''' is given explicitly, so moving a line never changes a code.
  ''' </summary>
  enuFormulario_AdministracaoDespesas = 9200
  enuFormulario_Adm_Desp_EmissaoEmpenhoOrcamentario = 9201
  ''' <summary>
  ''' The Description text, such as "Emissão de Empenho Orçamentário" for 3202, is read by
  ''' reflection from the member's own field; it changes neither the value nor the name.
  ''' </summary>
  <Description("Emissão de Empenho Orçamentário")>
  enuFormulario_EmissaoEmpenho = 3202
  <Description("Emissão de Subempenho")>
  enuFormulario_EmissaoSubEmpenho = 3208
  ''' <summary>
  ''' 3235 is also PainelContabilizacao further down, so a value of 3235 cannot tell these two
  ''' screens apart, and a Select Case listing both runs the first matching case written.
  ''' </summary>
  enuFormulario_EmissaoSubEmpenhoRestos = 3235
  enuFormulario_RestosAPagar = 3225
  enuFormulario_EmissaoComplementar = 3219
  enuFormulario_DocumentoExtra = 3221
  <Description("Anulação de Empenho Orçamentário")>
  enuFormulario_Anulacao = 3204
  <Description("Anulação de Subempenho")>
  enuFormulario_AnulacaoSubempenho = 3210
  <Description("Anulação de Subempenho de Restos")>
  enuFormulario_AnulacaoSubempenhoRestos = 3237
  enuFormulario_AnulacaoDoctoExtra = 3223
  enuFormulario_IntegracaoPP = 3289
  enuFormulario_IntegracaoCM = 3290
  enuFormulario_EmLiquidacao = 3291

  <Description("Liquidação de Empenho")>
  enuFormulario_Liquidacao = 3205
  <Description("Liquidação de Empenho de Restos")>
  enuFormulario_LiquidacaoRestos = 3231
  enuFormulario_EstornoEmLiquidacao = 3292

  enuFormulario_EstornoLiquidacao = 3207
  enuFormulario_EstornoLiquidacaoRestos = 3233
  enuFormulario_EstornoCancelRestosProcessados = 3176
  enuFormulario_EstornoCancelRestosNaoProcessados = 3127
  enuFormulario_CancelamentoRestosProcessados = 3175
  enuFormulario_CancelamentoRestosNaoProcessados = 3126
  enuFormulario_ReemissaoAnulacao = 3215
  enuFormulario_ReemissaoAnulacaoDoctoExtra = 3217
  enuFormulario_ReemissaoAnulacaoSubempenho = 3216
  enuFormulario_ReemissaoAnulacaoSubempenhoRestos = 3240
  enuFormulario_ReemissaoCancelamentoRestos = 3239
  <Description("Reemissão de Empenho")>
  enuFormulario_ReemissaoEmpenho = 3203
  enuFormulario_ReemissaoDocumentoExtra = 3222
  enuFormulario_ReemissaoSubempenho = 3209
  enuFormulario_ReemissaoSubempenhoRestos = 3236
  enuFormulario_PainelEmpenhos = 3287
  enuFormulario_PosicaoEmpenho = 3841
  enuFormulario_PosicaoSubEmpenho = 3842
  enuFormulario_PosicaoEmpenhoRestos = 3844
  enuFormulario_PosicaoSubEmpenhoRestos = 3845
  enuFormulario_PosicaoEmpenhoExtra = 3843
  enuFormulario_BloqueioPagamentoOCP = 9219
  enuFormulario_Logradouro = 9100
  enuFormulario_TipoContaCorrente = 9101
  enuFormulario_BancoAgencia = 9102
  enuFormulario_OrdemCronologica = 9104
  enuFormulario_TipoFornecimento = 9105
  enuFormulario_AtividadeCredor = 9106
  enuFormulario_DocumentosDeViagens = 5085
  enuFormulario_BloqueioFornecedor = 9120
  enuFormulario_Bairro = 9209

  ' Formulários do Monitoramento versão Siconfi
  enuFormulario_RelacionamentoNaturezasMSC = 9110
  <Description("Relacionamento Natureza Despesa")>
  enuFormulario_RelacionamentoNaturezaDespesaMSC = 9114
  <Description("Relacionamento Natureza Receita")>
  enuFormulario_RelacionamentoNaturezaReceitaMSC = 9115
  <Description("Relacionamento Natureza Restos")>
  enuFormulario_RelacionamentoNaturezaRestosMSC = 9116
  <Description("Relacionamento Fonte Destinação")>
  enuFormulario_RelacionamentoFonteRecursoMSC = 9111
  <Description("Relacionamento Plano Contas")>
  enuFormulario_RelacionamentoPlanoContasMSC = 9112
  enuFormulario_GeracaoXbrlMSC = 9113  ' Gerando o relatório XBRL

  ''' <summary>
  ''' VB names are case-insensitive, so callers may spell the lower-case enuformulario prefix used
  ''' here, on AlteracaoOrcamentaria and on ConfiguracaoNaturezaReceitaContaContabil in either case.
  ''' </summary>
  enuformulario_ManutencaoDataVencimento = 3264
  enuFormulario_UnidadeMedida = 2061 'Tabela Auxiliar
  enuFormulario_Macroobjetivo = 2060 'Tabela Auxiliar
  enuFormulario_Indicadores = 2062 'Tabela Auxiliar
  enuFormulario_Setor = 2937 'Tabela Auxiliar
  enuFormulario_Tributos = 2939 'Tabela Auxiliar
  enuFormulario_TiposRiscos = 2938 'Tabela Auxiliar
  enuFormulario_Produto = 2961 'Tabela Auxiliar
  enuFormulario_TipoAcaoGoverno = 3050
  enuFormulario_RazaoContabilidade = 3000
  enuFormulario_RazaoReceita = 3001
  enuFormulario_RazaoDespesa = 3002
  enuFormulario_TrocaUsuario = 3003
  enuFormulario_TrocaEntidade = 3004
  enuFormulario_ConsultaDocumentoLiquidacao = 3005
  enuFormulario_ArrecadacaoReceita = 3006
  enuFormulario_ContabilizacaoReferencia = 3007
  enuFormulario_LancamentoPadronizado = 3008
  enuFormulario_Credor = 3009
  enuFormulario_LancamentoContabil = 3010
  <Description("Pagamento de Empenho Orçamentário")>
  enuFormulario_PagamentoEmpenho = 3011
  <Description("Plano de Contas")>
  enuFormulario_PlanoContas = 3012
  ''' <summary>
  ''' Same value as EmissaoSubEmpenhoRestos (3235); converting 3235 to a name may give either
  ''' member.
  ''' </summary>
  enuFormulario_PainelContabilizacao = 3235
  enuFormulario_ReservaSaldo = 3013
  enuFormulario_SaldoDetalhadoDespesa = 3014
  enuFormulario_SaldoDetalhadoReceita = 3015
  enuFormulario_FundamentoLegal = 3016
  enuFormulario_EstimativasReceitas = 3017
  enuFormulario_MetasAcoes = 3018
  enuFormulario_AlteracoesLegais = 3019
  enuFormulario_TramitacoesLegais = 3020
  enuFormulario_UnidadeGestora = 3021
  enuFormulario_NaturezaReceita = 3022
  enuFormulario_NaturezaDespesa = 3023
  enuFormulario_FonteRecursos = 3024
  ''' <summary>
  ''' 8449 lies outside the surrounding 3000s run; the enum enforces no meaning for numeric ranges.
  ''' </summary>
  enuFormulario_GrupoFonteRecurso = 8449
  enuFormulario_CadastroDespesa = 3025
  enuFormulario_CadastroReceita = 3026
  enuFormulario_PrevisaoReceita = 3027
  enuFormulario_PrevisaoDeducao = 3028
  enuFormulario_CreditoOrcamentario = 3029
  enuFormulario_CronogramaDesembolso = 3030
  enuFormulario_ProgramacaoFinanceira = 3031
  enuFormulario_AprovacaoOrcamento = 3036
  enuFormulario_EmissaoCheque = 3037
  enuFormulario_EmissaoChequeTransferencia = 3038
  enuFormulario_EmissaoOB = 3039
  enuFormulario_EmissaoOBTransferencia = 3040
  enuFormulario_TransferenciaFinanceira = 3041
  enuFormulario_CodigoAplicacao = 3042
  enuFormulario_DetalhamentoFonte = 3043
  enuFormulario_RelatorioCustomizado = 3044
  enuformulario_AlteracaoOrcamentaria = 3045
  enuFormulario_TransfFinanceiraProgramacao = 9013
  enuFormulario_ConjuntoLancamentoPadronizado = 3273

  enuFormulario_DeducaoReceita = 3136
  enuFormulario_EstornoArrecadacaoReceita = 3137
  enuFormulario_EstornoDeducaoReceita = 3138

  ''' <summary>
  ''' 1013 is the lowest positive code in the enum.
  ''' </summary>
  enuFormulario_RegistroFatoContabil = 1013
  <Description("Configuração Natureza de Receita x Conta Contábil")>
  enuformulario_ConfiguracaoNaturezaReceitaContaContabil = 5044
  enuFormulario_ParametrosIntegracaoAR = 3047

  enuFormulario_SaldoRestosPagar = 9017
  enuFormulario_CPADM = 9018
  enuFormulario_LancamentoSemIntegridade = 9019
  enuFormulario_EmpenhoSemIntegridade = 9020
  enuFormulario_FilaImpressao = 5010

  ''' <summary>
  ''' Pessoa and the members from AjusteContaBancaria onward have no enuFormulario_ prefix, so code
  ''' that builds or parses names by that prefix will not find them.
  ''' </summary>
  Pessoa = 2041

  enuFormulario_ProdutoFinanceiro = 9225
  enuFormulario_ContaBancaria = 9226
  enuFormulario_ConsultaContaBancaria = 9228
  enuFormulario_ConsultaProdutoFinanceiro = 9229

  <Description("Ajuste Conta Bancária")>
  AjusteContaBancaria = 9260
  <Description("Conciliação Bancária")>
  ConciliacaoBancaria = 9224
  <Description("Saldo Extrato Bancário")>
  SaldoExtratoBancario = 9234
  <Description("Conciliação Movimento")>
  ConciliacaoMovimento = 9235
  <Description("Copia Conciliação Anterior")>
  CopiaConciliacaoAnterior = 9236
  <Description("Conciliação Manual")>
  ConciliacaoManual = 9237
  <Description("Bloqueio Conciliação Bancária")>
  BloqueioConciliacao = 9238
  <Description("Extrato Bancário Importado")>
  ExtratoBancarioImportado = 9243
  <Description("Importação do Extrato Bancário")>
  ImportaExtratoBancario = 9246
  <Description("Documento de Liquidação")>
  DocumentoLiquidacao = 3227
  <Description("Processo Reinf")>
  ProcessoReinf = 9248
  <Description("Notas Fiscais - Serviços Tomados")>
  NotaFiscalServico = 9249
  ''' <summary>
  ''' AlteraContaBancaria, DetalheVinculoConciliacao, ParametroEFDReinf and DividaFundada carry no
  ''' Description, so caption lookups for 9250, 9253, 9262 and 3151 find none.
  ''' </summary>
  AlteraContaBancaria = 9250
  DetalheVinculoConciliacao = 9253

  <Description("Cotação da Moeda")>
  CotacaoMoeda = 9255
  <Description("Atualização de Lançamentos do GARMETIX GP")>
  AtualizacaoLancamentosGP = 3085
  RelProgramaMetasAvaliados = 9256

  <Description("Contribuinte Reinf")>
  ContribuinteReinf = 9257

  <Description("Convênio Inicial")>
  Convenio = 3184
  <Description("Termos Aditivos do Convênio")>
  TermoAditivoConvenio = 3185
  DividaFundada = 3151
  <Description("Retenções Reinf")>
  RetencoesReinf = 9258
  <Description("Painel Disponibilidade Financeira")>
  PainelDisponibilidadeFinanceira = 9259
  <Description("Validação e Transmissão Reinf")>
  EFDReinf = 9261
  ParametroEFDReinf = 9262
  <Description("Certificado Digital")>
  CertificadoDigital = 9263
  <Description("Restaurar Backup Relacionamento")>
  RestaurarBackupRelacionamento = 9269

  <Description("Formatação de Formulários")>
  FormatacaoFormulario = 9272
  <Description("Exportação de Formulários")>
  ExportacaoFormulario = 9273
  <Description("Importação de Formulários")>
  ImportacaoFormulario = 9274
  <Description("Altera Número do Processo")>
  ProcessoReinfAlteraNumero = 9275

  ' Names used by the application services for the screens above; the quotation update, with
  ' no screen above, continues from 9276.
  frmCotacaoMoeda = CotacaoMoeda
  TransmissaoEFDReinfFrm = EFDReinf
  PROCESSO_REINF = ProcessoReinf
  REINF0010_NotaFiscal = NotaFiscalServico
  REINF0030_ParametroEFDReinf = ParametroEFDReinf
  T_REINF_CONTRIBUINTE = ContribuinteReinf
  tpFor_CertificadoDigital = CertificadoDigital
  <Description("Atualização da Cotação da Moeda")>
  AtualizacaoCotacaoMoeda = 9276
  ' No screen given, the default of CP's filter SQL (clsFiltro).
  none = enuFormulario_NaoInformado
  ' Names used by the FM application's services (029) for the bank screens above.
  ConciliaMesAnterior = CopiaConciliacaoAnterior
  ConciliaSaldoBancario = SaldoExtratoBancario
  ConciliaManual = ConciliacaoManual
  ConciliaMovimento = ConciliacaoMovimento
  ''' <summary>
  ''' BloqueioProdutosAplicacaoFinanceira takes 9238 from BloqueioConciliacao.
  ''' </summary>
  BloqueioProdutosAplicacaoFinanceira = BloqueioConciliacao
  fmMovimentacaoExtratoBancario = ExtratoBancarioImportado
  Conciliacao_Extrato = ImportaExtratoBancario
  ''' <summary>
  ''' An unprefixed twin of enuFormulario_ProdutoFinanceiro, both 9225; the other product and
  ''' account codes 9226, 9228 and 9229 have no such alias.
  ''' </summary>
  ProdutoFinanceiro = enuFormulario_ProdutoFinanceiro
End Enum

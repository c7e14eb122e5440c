''' <summary>
''' Accounting elements used in reports to audit courts. Numbers run from 1 to 147 with no member at
''' 0, so an unset field matches no element. Members with equal numbers compare equal, and ToString
''' or Enum.GetName returns only one name for such a value. The _TCE and _MSC suffixes are part of
''' the names and do not change the values.
''' </summary>
Public Enum enumElementoComum
  enuElementoFonteRecurso = 1
  enuElementoTipoLicitacao = 2
  enuElementoTipoDeducaoReceita = 3
  enuElementoTipoDotacao = 4
  enuElementoContaContabil_1 = 5
  enuElementoRegimePrecatorio = 6
  enuElementoNaturezaDespesa = 7
  enuElementoNaturezaReceita = 8
  enuElementoGrupoAssunto = 9
  enuElementoNaturezaDespesaNivel1 = 10
  enuElementoNaturezaDespesaNivel2 = 11
  enuElementoNaturezaDespesaNivel3 = 12
  enuElementoNaturezaDespesaNivel4 = 13
  enuElementoNaturezaReceitaNivel1 = 14
  enuElementoNaturezaReceitaNivel2 = 15
  enuElementoNaturezaReceitaNivel3 = 16
  enuElementoNaturezaReceitaNivel4 = 17
  enuElementoCategoriaEmpenho = 18
  enuElementoCodigoEmenta = 19
  enuElementoFonteRecurso_TCE = 20
  enuElementoCodigoAplicacao_TCE = 21
  enuElementoNaturezaReceita_TCE = 22
  enuElementoNaturezadespesa_TCE = 23

  enuElementoBanco_TCE = 24
  enuElementoAgencia_TCE = 25
  enuElementoContaCorrente_TCE = 26
  enuElementoCredor_TCE = 27
  enuElementoTipoLicitacao_TCE = 28
  enuElementoTipoEmpenho_TCE = 29
  ''' <summary>
  ''' ContaContabil_2 is 30 and ContaContabil_1 is 5, so the second element is not the first plus
  ''' one.
  ''' </summary>
  enuElementoContaContabil_2 = 30
  enuElementoMontagemAPagar = 31
  enuElementoContaVPD = 32
  enuElementoContaVPA = 33
  enuElementoNaturezaReceitaOriginal = 34
  'Acrescentado na evolução faz Pernambuco
  enuElementoNaturezaReceitaOriginal_TCE = 35
  'Acrescentado na evolução 77 RJ
  enuElementoContaRestosProcessados = 36
  'Acrescentado na evolução 89 RJ Serão os elementos 1 e 2 na parametrização 
  enuElementoClasseControle = 37
  ' Conta de Adiantamento
  enuElementoContaAdiantamento = 38

  enuElementoObrigacaoReconhecidaCompetencia = 39
  enuElementoPassivoFinanceiro = 40

  '' OS ELEMENTOS ABAIXO SÃO USADOS NO TCE-E
  enuElementoMes_TCE = 41
  enuElementoFuncao_TCE = 42
  enuElementoSubfuncao_TCE = 43
  enuElementoPrograma_TCE = 44
  enuElementoAcao_TCE = 45

  enuElementoNaturezaDespesaOriginal_TCE = 46
  enuElementoDataPublicacaoAto_TCE = 47
  enuElementoDataEmissaoEmpenho_TCE = 48
  enuElementoNumeroEmpenho_TCE = 49
  enuElementoNumeroLicitacao_TCE = 50
  enuElementoOrgao_TCE = 51
  enuElementoUnidadeOrcamentaria_TCE = 52
  enuElementoUnidadeExecutora_TCE = 53
  enuElementoDataAnulacao_TCE = 54
  enuElementoGrupoDespesa_TCE = 55
  enuElementoDataVencimento_TCE = 56
  enuElementoValorVencimento_TCE = 57
  enuElementoDataPagamento_TCE = 58
  enuElementoDataPrestacaoContas_TCE = 59
  enuElementoNumeroConvenio_TCE = 60
  enuElementoDataLiquidacao_TCE = 61
  enuElementoNumeroContrato_TCE = 62
  enuElementoCategoriaEmpenho_TCE = 63
  enuElementoDataInscricao_TCE = 64
  enuElementoDataCancelamento_TCE = 65
  enuElementoPeriodoAplicacao_TCE = 66
  enuElementoDataDevolucao_TCE = 67
  enuElementoDataConcessao_TCE = 68
  enuElementoDataRecebimento_TCE = 69
  enuElementoDataQuitacao_TCE = 70
  enuElementoProcessoCompra_TCE = 71
  enuElementoTipoDeducao_TCE = 72
  enuElementoTipoDotacao_TCE = 73
  enuElementoProjetoAtividade_TCE = 74
  enuElementoContaRestosNaoProcessados = 75
  enuElementoTipoContratacao = 76
  enuElementoTipoConvenio = 77

  enuElementoPatrimonioLiquido = 78

  enuElementoOrgaoConcessorTransferencia_TCE = 79
  enuElementoOrgaoRecebedorTransferencia_TCE = 80
  enuElementoUGConcessoraTransferencia_TCE = 81
  enuElementoUGRecebedoraTransferencia_TCE = 82
  'Elemento acrescentado para tratar Liquidação de Restos e Eventos Ctasresp.CtaRestosNProcLiquid
  'Não existe o Elemento de Contas Contábeis na tabela, por isso insere
  enuElementoContaRestosNaoProcLiquidados = 83
  enuElementoAnoConvenio_TCE = 84
  enuElementoAnoContrato_TCE = 85
  enuElementoAnoLicitacao_TCE = 86
  enuElementoCodigoEmenta_TCE = 87
  enuElementoAnoProcessoCompra_TCE = 88
  enuElementoOrigemPrecatorio_TCE = 89
  enuElementoRegimePrecatorio_TCE = 90
  'Elementos do Siconfi com nomenclaturas do TCE/AM
  enuElementoAnoEmissaoEmpenho_TCE = 91
  enuElementoidEmpenho_TCE = 92
  enuElementoNumerosubEmpenho_TCE = 93
  enuElementoDataEmissaoEmpenhoOriginal_TCE = 94
  enuElementoNumeroEmpenhoOriginal_TCE = 95
  enuElementoUnidadeOrcamentariaConcessora_TCE = 96
  enuElementoUnidadeOrcamentariaRecebedora_TCE = 97
  enuElementoNrLeiAutorizativaDividaFundada_TCE = 98
  enuElementoDataLeiAutorizativaDividaFundada_TCE = 99
  enuElementoNrContratoDividaFundada_TCE = 100
  enuElementoDataContratoDividaFundada_TCE = 101
  'Acrescentado na evolução 201 RJ
  enuElementoNrFundamentoLegal_TCE = 102
  enuElementoidFundamentoLegal_TCE = 103
  enuElementoDataHomologacaoRevogacaoLicitacao_TCE = 104
  enuElementoidSuperavitFinanceiro_TCE = 105
  'Elemento utilizado no TCE Mato Grosso do Sul 
  enuElementoAnoProcessoAdministrativo_TCE = 106
  'Elemento utilizado no TCE Mato Grosso do Sul 
  enuElementoNumeroProcessoAdministrativo_TCE = 107
  'Elemento utilizado no TCE Mato Grosso do Sul 
  enuElementoidTipoRecursoConsorcio_TCE = 108
  ' Elemento utilizado no TCE Tocantins
  enuElementoidDetSIOPESIOPS_TCE = 109
  'Elemento utilizado no TCE Tocantins
  enuElementocdDestinoProjetoAtividade_TCE = 110
  'Elemento utilizado no TCE Tocantins
  enuElementocdSubProjetoSubAtividade_TCE = 111
  'Elemento utilizado no TCE Tocantins
  enuElementoidTipoVinculo = 112
  'Elemento utilizado no SICOM MS Prestação de Contas
  enuElementoAnoCompetencia_TCE = 113 'RegistroTipo = 140
  enuElementoMesCompetencia_TCE = 114
  enuElementoSegregacaoMassa_TCE = 115
  enuElementoUGDevedora_TCE = 116
  enuElementoRegimePrevidenciario = 117
  enuElementoTipoContribuicao = 118
  enuElementoPercentualContribuicao = 119
  enuElementoBaseCalculo = 120
  enuElementoCreditoReceberCurtoPrazo = 121
  enuElementoCreditoReceberLongoPrazo = 122
  enuElementoCreditoReceberDividaCurtoPrazo = 123
  enuElementoCreditoReceberDividaLongoPrazo = 124
  enuElementoBaseCalculoVPAReceita = 125
  enuElementoBaseCalculoVPADeducao = 126
  enuElementoidFatoGeradorContribuicao_TCE = 127
  enuElementoNumeroLiquidacao_TCE = 128


  'Elementos Siconfi
  enuElementoPoderOrgao_MSC = 129
  enuElementoDividaConsolidada_MSC = 130
  enuElementoNaturezaReceita_MSC = 131
  enuElementoNaturezaDespesa_MSC = 132
  enuElementoFonteDestinacao_MSC = 133
  enuElementoID_PlanoConta_MSC = 136

  ''' <summary>
  ''' This member is declared after 136 but numbered 134. Because members are not in numeric order,
  ''' the next free number cannot be read off the last line.
  ''' </summary>
  enuElementoNaturezaReceitaNivel7 = 134

  enuElementoDespesaMDE_TCE = 135

  enuElementoNumeroTermoAditivo_TCE = 136
  enuElementoCF_MSC = 137

  'Elementos Siconfi - Eliminação na Consolidação
  enuElementoContraPartidaVP = 138
  enuElementoTipoLancamentoContabil = 139
  enuElementoDataLancamento = 140

  enuElementoTipoConvenioCC = 141

  enuElementoTipoInstituicaoCredor_TCE = 142
  enuElementoTipoContratacao_TCE = 143
  enuElementoContratoVinculadoAReceita = 144

  enuElementoTipoDespesaRPPS = 145

  enuEspecificacaoUnidadeGestora = 146

  ''' <summary>
  ''' The last member holds the highest number, 147. It and enuEspecificacaoUnidadeGestora do not
  ''' use the enuElemento prefix.
  ''' </summary>
  CodigoExecucaoOrcamentaria = 147
End Enum

''' <summary>
''' Names the numbering sequences that records take their next numbers from, one Integer code per
''' sequence from 1 to 114. The first block gives each sequence a prefixed name with a written code.
''' The second gives the services' names, each an alias of a prefixed member, and the last block
''' adds aliases of those aliases. Every alias resolves to the same Integer as its original, so any
''' name of a sequence can be passed where the enum is expected. Similar names can hold different
''' codes: PlanoConta is 84 but PPAPlanoConta is 19. No member is 0.
''' </summary>
Public Enum enumProximaNumeracao
    'reutiliza o que estava na tabela PROXIMA_NUMERACAO do DBFin
    enumProximaNumeracao_ComplementoHistorico = 1
    ''' <summary>
    ''' Movimento (2) and MovimentoAutenticacao (3) are separate codes.
    ''' </summary>
    enumProximaNumeracao_Movimento = 2
    enumProximaNumeracao_MovimentoAutenticacao = 3
    enumProximaNumeracao_ArtigoCaixa = 4
    ''' <summary>
    ''' Budget commitments (5) and extra-budget commitments (6) have separate codes.
    ''' </summary>
    enumProximaNumeracao_Empenho = 5
    enumProximaNumeracao_EmpenhoExtra = 6
    enumProximaNumeracao_ReservaSaldo = 7
    enumProximaNumeracao_OrdemPagto = 8
    enumProximaNumeracao_NotaLiquidacao = 9
    enumProximaNumeracao_GuiaRecolhimento = 10
    enumProximaNumeracao_NaturezaDespesa = 11
    enumProximaNumeracao_NaturezaDespesaOcorrencia = 12
    enumProximaNumeracao_NaturezaReceita = 13
    enumProximaNumeracao_NaturezaReceitaOcorrencia = 14
    enumProximaNumeracao_CodigoAplicacao = 15
    enumProximaNumeracao_PlanoContaFuncionamento = 16
    enumProximaNumeracao_NaturezaDespesaGrupos = 17
    enumProximaNumeracao_NaturezaDespesaGruposDesp = 18
    enumProximaNumeracao_PlanoConta = 19
    enumProximaNumeracao_PlanoContaOcorrencia = 20
    enumProximaNumeracao_PlanoContaVigencia = 21
    enumProximaNumeracao_NaturezaReceitaVigencia = 22
    enumProximaNumeracao_NaturezaDespesaVigencia = 23
    enumProximaNumeracao_TipoGrupoAssunto = 24
    enumProximaNumeracao_GrupoAssunto = 25
    enumProximaNumeracao_ContasControleEmpenho = 26
    enumProximaNumeracao_Despesa = 27
    ''' <summary>
    ''' Receita has two sequences: 28 for its ID and 29 for cdReceita.
    ''' </summary>
    enumProximaNumeracao_Receita_ID = 28
    enumProximaNumeracao_Receita_cdReceita = 29
    enumProximaNumeracao_MovimentoCC_TCE = 30
    enumProximaNumeracao_NaturezaReceitaGrupos = 31
    enumProximaNumeracao_NaturezaReceitaGruposRec = 32
    enumProximaNumeracao_LancamentosObrigacao = 33
    enumProximaNumeracao_PlanoContaNivel = 34
    enumProximaNumeracao_NaturezaReceitaNivel = 35
    enumProximaNumeracao_NaturezaDespesaNivel = 36
    enumProximaNumeracao_ParametrosPPA = 37
    enumProximaNumeracao_ParametrosPLFuncFR = 38
    enumProximaNumeracao_ParametrosPLFuncDF = 39
    enumProximaNumeracao_FuncionalidadeDR = 40
    enumProximaNumeracao_Cronograma = 41
    enumProximaNumeracao_PlanoContaGruposContas = 42
    enumProximaNumeracao_BarraBotoes = 43
    enumProximaNumeracao_BarraBotoesUsuario = 44
    ''' <summary>
    ''' Code 46 has no member: ControleRetencao takes 45 and ConfiguracaoNaturezaReceita takes 47.
    ''' </summary>
    enumProximaNumeracao_ControleRetencao = 45
    enumProximaNumeracao_ConfiguracaoNaturezaReceita = 47
    enumProximaNumeracao_ConfiguracaoNaturezaReceitaVigencia = 48
    enumProximaNumeracao_MovimentoProgramacaoFinanceira = 49
    enumProximaNumeracao_MovimentoVPD = 50
    enumProximaNumeracao_MovimentoVPA = 51
    enumProximaNumeracao_CentroCusto = 52
    enumProximaNumeracao_OBEMovimento = 53
    enumProximaNumeracao_FatoGeradorContribuicao = 54
    enumProximaNumeracao_FundoRecebedor = 55
    enumProximaNumeracao_ModuloFuncionalidade = 56
    enumProximaNumeracao_Natureza = 57
    enumProximaNumeracao_NaturezaDespesaRelacionamento = 58
    enumProximaNumeracao_NaturezaHierarquia = 59
    enumProximaNumeracao_NaturezaOcorrencia = 60
    enumProximaNumeracao_NaturezaReceitaRelacionamento = 61
    enumProximaNumeracao_PlanilhaSIOPENatureza = 62
    enumProximaNumeracao_PlanilhaSIOPETipoEnsinoSubGrupoDespesa = 63
    enumProximaNumeracao_PlanoContaGrupos = 64
    enumProximaNumeracao_MovimentoIntegracaoStatus = 65
    enumProximaNumeracao_LogAlteracoesTCE = 66
    enumProximaNumeracao_PlanoContaFuncionamentoExc = 67
    enumProximaNumeracao_RegrasValidacoes = 68
    enumProximaNumeracao_RegrasValidacoesPeriodos = 69
    enumProximaNumeracao_RelacionamentoBancoIntegracaoAR = 70
    enumProximaNumeracao_RegraSIOPE = 71
    enumProximaNumeracao_RegraSubFuncaoSIOPE = 72
    enumProximaNumeracao_TipoAplicacaoFinanceira = 73
    enumProximaNumeracao_TipoContribuicaoPrevidenciaria = 74
    enumProximaNumeracao_RELLrfSaldoInicialDifLimNC = 75
    enumProximaNumeracao_RELLrfSaldoInicialRPCanc = 76
    ''' <summary>
    ''' OrdemBancaria (77) is the only code from 1 to 113 with no short alias in the block below.
    ''' </summary>
    enumProximaNumeracao_OrdemBancaria = 77
    enumProximaNumeracao_ArquivoAnexado = 78
    enumProximaNumeracao_Formulario = 79
    enumProximaNumeracao_FormularioCampo = 80
    enumProximaNumeracao_FormularioCampoValorSimples = 81
    enumProximaNumeracao_FormularioCampoValorGrade = 82
    enumProximaNumeracao_FormularioConfiguracao = 83
    ''' <summary>
    ''' Codes 84 to 93 form the upper-case PLANO_CONTA family, apart from the earlier codes 19 to 21
    ''' and 34: PLANO_CONTA is 84, while enumProximaNumeracao_PlanoConta is 19.
    ''' </summary>
    enumProximaNumeracao_PLANO_CONTA = 84
    ''' <summary>
    ''' Each _BACKUP member has its own code (85, 89, 92), so a backup is numbered apart from its
    ''' live counterpart.
    ''' </summary>
    enumProximaNumeracao_PLANO_CONTA_BACKUP = 85
    enumProximaNumeracao_PLANO_CONTA_HIERARQUIA = 86
    enumProximaNumeracao_PLANO_CONTA_NIVEL = 87
    enumProximaNumeracao_PLANO_CONTA_OCORRENCIA = 88
    enumProximaNumeracao_PLANO_CONTA_OCORRENCIA_BACKUP = 89
    enumProximaNumeracao_PLANO_CONTA_ORIGEM = 90
    enumProximaNumeracao_PLANO_CONTA_RELACIONAMENTO = 91
    enumProximaNumeracao_PLANO_CONTA_RELACIONAMENTO_BACKUP = 92
    enumProximaNumeracao_PLANO_CONTA_VIGENCIA = 93
    ''' <summary>
    ''' The FONTEDESTINACAO family, 94 to 103, repeats the PLANO_CONTA layout member for member,
    ''' each at the PLANO_CONTA code plus ten; for example, NIVEL is 87 there and 97 here.
    ''' </summary>
    enumProximaNumeracao_FONTEDESTINACAO = 94
    enumProximaNumeracao_FONTEDESTINACAO_BACKUP = 95
    enumProximaNumeracao_FONTEDESTINACAO_HIERARQUIA = 96
    enumProximaNumeracao_FONTEDESTINACAO_NIVEL = 97
    enumProximaNumeracao_FONTEDESTINACAO_OCORRENCIA = 98
    enumProximaNumeracao_FONTEDESTINACAO_OCORRENCIA_BACKUP = 99
    enumProximaNumeracao_FONTEDESTINACAO_ORIGEM = 100
    enumProximaNumeracao_FONTEDESTINACAO_RELACIONAMENTO = 101
    enumProximaNumeracao_FONTEDESTINACAO_RELACIONAMENTO_BACKUP = 102
    enumProximaNumeracao_FONTEDESTINACAO_VIGENCIA = 103
    ''' <summary>
    ''' NATUREZA_NIVEL (104) and NATUREZA_VIGENCIA (105) are codes apart from the revenue and
    ''' expense nível codes (35, 36) and the vigência codes (22, 23).
    ''' </summary>
    enumProximaNumeracao_NATUREZA_NIVEL = 104
    enumProximaNumeracao_NATUREZA_VIGENCIA = 105
    enumProximaNumeracao_TEXTOJURIDICO = 106
    enumProximaNumeracao_PUBLICIDADE = 107
    enumProximaNumeracao_ARQUIVOTEXTO = 108
    enumProximaNumeracao_CONTROLE_IMPORTACAO_MSC = 109
    enumProximaNumeracao_PLANILHA_SIOPS = 110
    enumProximaNumeracao_PEDIDOEMPENHO = 111
    enumProximaNumeracao_REQUISICAODESPESA = 112
    ''' <summary>
    ''' ADM_REGRA holds 113, the highest prefixed code; only ChequeBordero (114) is higher.
    ''' </summary>
    enumProximaNumeracao_ADM_REGRA = 113
    ' Names used by the application services (ProximaNumeracaoServico and the services that number
    ' their records): each points at the sequence of the same table above; ChequeBordero, with no
    ' sequence of its own, continues from 114.
    ComplementoHistorico = enumProximaNumeracao_ComplementoHistorico
    ''' <summary>
    ''' ComplHistorico is a second short name for 1, next to ComplementoHistorico; seqMovimento
    ''' likewise repeats the 2 of Movimento.
    ''' </summary>
    ComplHistorico = enumProximaNumeracao_ComplementoHistorico
    Movimento = enumProximaNumeracao_Movimento
    seqMovimento = enumProximaNumeracao_Movimento
    Autenticacao = enumProximaNumeracao_MovimentoAutenticacao
    ArtigoCaixa = enumProximaNumeracao_ArtigoCaixa
    ''' <summary>
    ''' EmpenhoOrcamentario is 5 and EmpenhoExtraOrcamentario is 6, the Empenho and EmpenhoExtra
    ''' codes under other names.
    ''' </summary>
    EmpenhoOrcamentario = enumProximaNumeracao_Empenho
    EmpenhoExtraOrcamentario = enumProximaNumeracao_EmpenhoExtra
    ReservaDeSaldo = enumProximaNumeracao_ReservaSaldo
    OrdemPagamento = enumProximaNumeracao_OrdemPagto
    NotaLiquidacao = enumProximaNumeracao_NotaLiquidacao
    GuiaRecolhimento = enumProximaNumeracao_GuiaRecolhimento
    ''' <summary>
    ''' The PPA-prefixed names map to the unprefixed originals; for example, PPANaturezaDespesa
    ''' resolves to enumProximaNumeracao_NaturezaDespesa, 11.
    ''' </summary>
    PPANaturezaDespesa = enumProximaNumeracao_NaturezaDespesa
    PPANaturezaDespesaOcorrencia = enumProximaNumeracao_NaturezaDespesaOcorrencia
    PPANaturezaReceita = enumProximaNumeracao_NaturezaReceita
    PPANaturezaReceitaOcorrencia = enumProximaNumeracao_NaturezaReceitaOcorrencia
    PPACodigoAplicacao = enumProximaNumeracao_CodigoAplicacao
    PPAPlanoContaFuncionamento = enumProximaNumeracao_PlanoContaFuncionamento
    PPANaturezaDespesaGrupos = enumProximaNumeracao_NaturezaDespesaGrupos
    PPANaturezaDespesaGruposDesp = enumProximaNumeracao_NaturezaDespesaGruposDesp
    ''' <summary>
    ''' PPAPlanoConta (19), PPAPlanoContaOcorrencia (20) and PPAPlanoContaVigencia (21) are not the
    ''' upper-case PLANO_CONTA codes 84, 88 and 93 further down.
    ''' </summary>
    PPAPlanoConta = enumProximaNumeracao_PlanoConta
    PPAPlanoContaOcorrencia = enumProximaNumeracao_PlanoContaOcorrencia
    PPAPlanoContaVigencia = enumProximaNumeracao_PlanoContaVigencia
    PPANaturezaReceitaVigencia = enumProximaNumeracao_NaturezaReceitaVigencia
    PPANaturezaDespesaVigencia = enumProximaNumeracao_NaturezaDespesaVigencia
    PPATipoGrupoAssunto = enumProximaNumeracao_TipoGrupoAssunto
    PPAGrupoAssunto = enumProximaNumeracao_GrupoAssunto
    PPAContasControleEmpenho = enumProximaNumeracao_ContasControleEmpenho
    Despesa = enumProximaNumeracao_Despesa
    ''' <summary>
    ''' Receita maps to 28, the ID sequence; the cdReceita sequence is reached only through
    ''' Receita_cdReceita or its prefixed name, both 29.
    ''' </summary>
    Receita = enumProximaNumeracao_Receita_ID
    Receita_cdReceita = enumProximaNumeracao_Receita_cdReceita
    MovimentoCC_TCE = enumProximaNumeracao_MovimentoCC_TCE
    PPANaturezaReceitaGrupos = enumProximaNumeracao_NaturezaReceitaGrupos
    PPANaturezaReceitaGruposRec = enumProximaNumeracao_NaturezaReceitaGruposRec
    PPALancamentoObrigacao = enumProximaNumeracao_LancamentosObrigacao
    PPAPlanoContaNivel = enumProximaNumeracao_PlanoContaNivel
    PPANaturezaReceitaNivel = enumProximaNumeracao_NaturezaReceitaNivel
    PPANaturezaDespesaNivel = enumProximaNumeracao_NaturezaDespesaNivel
    ParametrosPPA = enumProximaNumeracao_ParametrosPPA
    ParametrosPLFuncFR = enumProximaNumeracao_ParametrosPLFuncFR
    ParametrosPLFuncDF = enumProximaNumeracao_ParametrosPLFuncDF
    FuncionalidadeDR = enumProximaNumeracao_FuncionalidadeDR
    ''' <summary>
    ''' MovimentoCronograma resolves to 41, the Cronograma code.
    ''' </summary>
    MovimentoCronograma = enumProximaNumeracao_Cronograma
    PPAPlanoContaGruposContas = enumProximaNumeracao_PlanoContaGruposContas
    BARRA_BOTOES = enumProximaNumeracao_BarraBotoes
    BARRA_BOTOES_USUARIOS = enumProximaNumeracao_BarraBotoesUsuario
    ControleRetencao = enumProximaNumeracao_ControleRetencao
    CONFIGURACAO_NATUREZA_RECEITA = enumProximaNumeracao_ConfiguracaoNaturezaReceita
    ConfiguracaoNaturezaReceitaVigencia = enumProximaNumeracao_ConfiguracaoNaturezaReceitaVigencia
    MovimentoProgramacaoFinanceira = enumProximaNumeracao_MovimentoProgramacaoFinanceira
    MovimentoVPD = enumProximaNumeracao_MovimentoVPD
    MovimentoVPA = enumProximaNumeracao_MovimentoVPA
    PPACentroCusto = enumProximaNumeracao_CentroCusto
    Movimento_OBE = enumProximaNumeracao_OBEMovimento
    FATO_GERADOR_CONTRIBUICAO = enumProximaNumeracao_FatoGeradorContribuicao
    FUNDO_RECEBEDOR = enumProximaNumeracao_FundoRecebedor
    MODULO_FUNCIONALIDADE = enumProximaNumeracao_ModuloFuncionalidade
    NATUREZA = enumProximaNumeracao_Natureza
    NATUREZA_DESPESA_RELACIONAMENTO = enumProximaNumeracao_NaturezaDespesaRelacionamento
    NATUREZA_HIERARQUIA = enumProximaNumeracao_NaturezaHierarquia
    NATUREZA_OCORRENCIA = enumProximaNumeracao_NaturezaOcorrencia
    ''' <summary>
    ''' RELACIONAMENTO is 61, the revenue natureza relationship code, while
    ''' NATUREZA_DESPESA_RELACIONAMENTO above is 58 and the PLANO_CONTA and FONTEDESTINACAO
    ''' relationship names are 91 and 101.
    ''' </summary>
    RELACIONAMENTO = enumProximaNumeracao_NaturezaReceitaRelacionamento
    PLANILHA_SIOPE_NATUREZA = enumProximaNumeracao_PlanilhaSIOPENatureza
    PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA = enumProximaNumeracao_PlanilhaSIOPETipoEnsinoSubGrupoDespesa
    PPAPlanoContaGrupos = enumProximaNumeracao_PlanoContaGrupos
    PPAMovimentoIntegracaoStatus = enumProximaNumeracao_MovimentoIntegracaoStatus
    PPALogAlteracoesTCE = enumProximaNumeracao_LogAlteracoesTCE
    PPAPlanoContaFuncionamentoExc = enumProximaNumeracao_PlanoContaFuncionamentoExc
    PPARegrasValidacoes = enumProximaNumeracao_RegrasValidacoes
    PPARegrasValidacoesPeriodos = enumProximaNumeracao_RegrasValidacoesPeriodos
    PPARelacionamentoBancoIntegracaoAR = enumProximaNumeracao_RelacionamentoBancoIntegracaoAR
    REGRA_SIOPE = enumProximaNumeracao_RegraSIOPE
    REGRA_SUBFUNCAO_SIOPE = enumProximaNumeracao_RegraSubFuncaoSIOPE
    TIPO_APLICACAO_FINANCEIRA = enumProximaNumeracao_TipoAplicacaoFinanceira
    TIPO_CONTRIBUICAO_PREVIDENCIARIA = enumProximaNumeracao_TipoContribuicaoPrevidenciaria
    ''' <summary>
    ''' The two RELLrf names keep their spelling without the enumProximaNumeracao_ prefix, at 75 and
    ''' 76.
    ''' </summary>
    RELLrfSaldoInicialDifLimNC = enumProximaNumeracao_RELLrfSaldoInicialDifLimNC
    RELLrfSaldoInicialRPCanc = enumProximaNumeracao_RELLrfSaldoInicialRPCanc
    ArquivoAnexado = enumProximaNumeracao_ArquivoAnexado
    Formulario = enumProximaNumeracao_Formulario
    FormularioCampo = enumProximaNumeracao_FormularioCampo
    FormularioCampoValorSimples = enumProximaNumeracao_FormularioCampoValorSimples
    FormularioCampoValorGrade = enumProximaNumeracao_FormularioCampoValorGrade
    FormularioConfiguracao = enumProximaNumeracao_FormularioConfiguracao
    ''' <summary>
    ''' PLANO_CONTA to PLANO_CONTA_VIGENCIA map one to one onto 84 to 93, in the same order as their
    ''' originals.
    ''' </summary>
    PLANO_CONTA = enumProximaNumeracao_PLANO_CONTA
    PLANO_CONTA_BACKUP = enumProximaNumeracao_PLANO_CONTA_BACKUP
    PLANO_CONTA_HIERARQUIA = enumProximaNumeracao_PLANO_CONTA_HIERARQUIA
    PLANO_CONTA_NIVEL = enumProximaNumeracao_PLANO_CONTA_NIVEL
    PLANO_CONTA_OCORRENCIA = enumProximaNumeracao_PLANO_CONTA_OCORRENCIA
    PLANO_CONTA_OCORRENCIA_BACKUP = enumProximaNumeracao_PLANO_CONTA_OCORRENCIA_BACKUP
    PLANO_CONTA_ORIGEM = enumProximaNumeracao_PLANO_CONTA_ORIGEM
    PLANO_CONTA_RELACIONAMENTO = enumProximaNumeracao_PLANO_CONTA_RELACIONAMENTO
    PLANO_CONTA_RELACIONAMENTO_BACKUP = enumProximaNumeracao_PLANO_CONTA_RELACIONAMENTO_BACKUP
    PLANO_CONTA_VIGENCIA = enumProximaNumeracao_PLANO_CONTA_VIGENCIA
    FONTEDESTINACAO = enumProximaNumeracao_FONTEDESTINACAO
    FONTEDESTINACAO_BACKUP = enumProximaNumeracao_FONTEDESTINACAO_BACKUP
    FONTEDESTINACAO_HIERARQUIA = enumProximaNumeracao_FONTEDESTINACAO_HIERARQUIA
    FONTEDESTINACAO_NIVEL = enumProximaNumeracao_FONTEDESTINACAO_NIVEL
    FONTEDESTINACAO_OCORRENCIA = enumProximaNumeracao_FONTEDESTINACAO_OCORRENCIA
    FONTEDESTINACAO_OCORRENCIA_BACKUP = enumProximaNumeracao_FONTEDESTINACAO_OCORRENCIA_BACKUP
    FONTEDESTINACAO_ORIGEM = enumProximaNumeracao_FONTEDESTINACAO_ORIGEM
    FONTEDESTINACAO_RELACIONAMENTO = enumProximaNumeracao_FONTEDESTINACAO_RELACIONAMENTO
    FONTEDESTINACAO_RELACIONAMENTO_BACKUP = enumProximaNumeracao_FONTEDESTINACAO_RELACIONAMENTO_BACKUP
    FONTEDESTINACAO_VIGENCIA = enumProximaNumeracao_FONTEDESTINACAO_VIGENCIA
    NATUREZA_NIVEL = enumProximaNumeracao_NATUREZA_NIVEL
    NATUREZA_VIGENCIA = enumProximaNumeracao_NATUREZA_VIGENCIA
    TEXTOJURIDICO = enumProximaNumeracao_TEXTOJURIDICO
    PUBLICIDADE = enumProximaNumeracao_PUBLICIDADE
    ARQUIVOTEXTO = enumProximaNumeracao_ARQUIVOTEXTO
    CONTROLE_IMPORTACAO_MSC = enumProximaNumeracao_CONTROLE_IMPORTACAO_MSC
    PLANILHA_SIOPS = enumProximaNumeracao_PLANILHA_SIOPS
    ''' <summary>
    ''' PPLPedidoEmpenho (111), PPLRequisicao (112) and SACRegraAprovacao (113) rename their
    ''' originals PEDIDOEMPENHO, REQUISICAODESPESA and ADM_REGRA.
    ''' </summary>
    PPLPedidoEmpenho = enumProximaNumeracao_PEDIDOEMPENHO
    PPLRequisicao = enumProximaNumeracao_REQUISICAODESPESA
    SACRegraAprovacao = enumProximaNumeracao_ADM_REGRA
    ''' <summary>
    ''' ChequeBordero is the only member with a written number and no prefixed original; 114 is one
    ''' above the last prefixed code, 113.
    ''' </summary>
    ChequeBordero = 114
    ' Other names callers give these members
    PlanoContaVigencia = PLANO_CONTA_VIGENCIA
    ''' <summary>
    ''' FonteDestinacaoVigencia is 103, the value of FONTEDESTINACAO_VIGENCIA and of its prefixed
    ''' original. Each member of this block is an alias of an alias, so all three names give one
    ''' value.
    ''' </summary>
    FonteDestinacaoVigencia = FONTEDESTINACAO_VIGENCIA
    ''' <summary>
    ''' PlanoContaNivel is 87, not the 34 of PPAPlanoContaNivel; FonteDestinacaoNivel below is 97.
    ''' </summary>
    PlanoContaNivel = PLANO_CONTA_NIVEL
    FonteDestinacaoNivel = FONTEDESTINACAO_NIVEL
    ''' <summary>
    ''' enu_NATUREZA_VIGENCIA is 105, the same value as NATUREZA_VIGENCIA.
    ''' </summary>
    enu_NATUREZA_VIGENCIA = NATUREZA_VIGENCIA
    ''' <summary>
    ''' PlanoConta is 84, the PLANO_CONTA sequence, whereas enumProximaNumeracao_PlanoConta and
    ''' PPAPlanoConta are 19. Likewise, enuPlanoContaOcorrencia below is 88, not 20.
    ''' </summary>
    PlanoConta = PLANO_CONTA
    enuPlanoContaOcorrencia = PLANO_CONTA_OCORRENCIA
End Enum

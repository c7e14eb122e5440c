''' <summary>
''' Identifiers of the fields a filter can offer, from organisational units and budget
''' classifications to contracts, dates, REINF creditors and chronological order. Two numbering
''' schemes coexist. The first block uses single bits from 1 up to 2097152, so those fields can be
''' combined into one mask with Or and tested with And. Codes from 9000 on are plain sequential
''' identifiers. The trailing members are aliases that reuse existing values, and since every value
''' is explicit, line order has no effect on any code.
''' </summary>
Public Enum enuCamposDoFiltro
    ''' <summary>
    ''' EmBranco is bit 0 (value 1), and each field below doubles the last, up to Despesa at 2 ^ 21.
    ''' For example, the mask UnidadeGestora Or Orgao is 2 + 512 = 514.
    ''' </summary>
    EmBranco = 1
    UnidadeGestora = 2
    ClassificacaoInstitucional = 4
    funcao = 8
    SubFuncao = 16
    Programa = 32
    Acao = 64
    categoria = 128
    FonteRecurso = 256
    Orgao = 512
    UnidadeExecutora = 1024
    Departamento = 2048
    DetalhamentoFonte = 4096
    Esfera = 8192
    grupoDespesa = 16384
    ContaContabilRetencao = 32768
    ''' <summary>
    ''' ContaContabilDivida is 32769, which is not a single bit: it equals ContaContabilRetencao Or
    ''' EmBranco, so (mask And ContaContabilRetencao) is nonzero for it as well.
    ''' </summary>
    ContaContabilDivida = 32769
    Credor = 65536
    GrupoFonteRecurso = 131072
    RelacionamentoOrigemAplicacao = 262144
    ''' <summary>
    ''' NaoExcluiNada is a single bit like the rest, 2 ^ 19, so it can sit in a mask beside real
    ''' fields.
    ''' </summary>
    NaoExcluiNada = 524288
    Receita = 1048576
    Despesa = 2097152

    ''' <summary>
    ''' Codes from here on are not powers of two and overlap the bit fields. For example, 9000 =
    ''' 8192 + 512 + 256 + 32 + 8, which holds the bits of Esfera, Orgao, FonteRecurso, Programa and
    ''' funcao. These codes therefore cannot be mixed into a mask.
    ''' </summary>
    enuCamposdoFiltro_CodigoTransferencia = 9000
    enuCamposDoFiltro_OrgaoConcessor = 9001
    enuCamposDoFiltro_OrgaoRecebedor = 9002
    enuCamposDoFiltro_UGConcessora = 9003
    enuCamposDoFiltro_UGRecebedora = 9004
    enuCamposDoFiltro_TipoEmpenho = 9005
    enuCamposDoFiltro_TipoLicitacao = 9006
    enuCamposDoFiltro_CategoriaEmpenho = 9007
    enuCamposDoFiltro_CodigoDividaFundada = 9008

    ''' <summary>
    ''' No member has 9009; the sequence resumes at 9010.
    ''' </summary>
    enuCamposDoFiltro_NaturezaReceita = 9010
    enuCamposDoFiltro_NaturezaReceitaOriginal = 9011
    enuCamposDoFiltro_NumeroContrato = 9012
    enuCamposDoFiltro_AnoContrato = 9013
    enuCamposdoFiltro_NumeroEmpenho = 9014
    enuCamposdoFiltro_AnoEmpenho = 9015
    enuCamposdoFiltro_SubEmpenho = 9016
    enuCamposdoFiltro_Banco = 9017
    enuCamposdoFiltro_Agencia = 9018
    enucamposdofiltro_Conta = 9019
    enuCamposDoFiltro_AnoConvenio = 9020
    enuCamposDoFiltro_NumeroConvenio = 9021
    enuCamposDoFiltro_DataConcessao = 9022
    enuCamposDoFiltro_DataRecebimento = 9023
    enuCamposDoFiltro_DataQuitacao = 9024
    enuCamposDoFiltro_DataPublicacaoAto = 9025
    enuCamposDoFiltro_DataAnulacao = 9026
    enuCamposDoFiltro_DataEmissaoEmpenho = 9027
    enuCamposDoFiltro_DataVencimento = 9028

    enuCamposDoFiltro_DataPagamento = 9029
    enuCamposDoFiltro_DataPrestacaoContas = 9030

    enuCamposDoFiltro_DataLiquidacao = 9031
    enuCamposDoFiltro_DataInscricao = 9032
    enuCamposDoFiltro_DataCancelamento = 9033
    enuCamposDoFiltro_DataDevolucao = 9034
    enuCamposDoFiltro_DataHomologacao = 9035
    enuCamposDoFiltro_AnoLicitacao = 9036
    enuCamposDoFiltro_TipoDotacao = 9037
    ''' <summary>
    ''' enuCamposDoFiltro_Funcao (9038) is a different value from funcao (8). The same holds for
    ''' enuCamposDoFiltro_Acao (9060) against Acao (64), and enuCamposDoFiltro_Despesa (9075)
    ''' against Despesa.
    ''' </summary>
    enuCamposDoFiltro_Funcao = 9038
    enuCamposDoFiltro_Mes = 9039
    enuCamposDoFiltro_NaturezaDespesaOriginal = 9040
    enuCamposDoFiltro_PeriodoAplicacao = 9041
    enuCamposDoFiltro_AnoProcessoCompra = 9042
    enuCamposDoFiltro_AnoProcessoAdministrativo = 9043
    enuCamposDoFiltro_DataLeiAutorizativaDividaFundada = 9044
    enuCamposDoFiltro_DataContratoDividaFundada = 9045
    enuCamposDoFiltro_DataEmissaoEmpenhoOriginal = 9046
    enuCamposDoFiltro_NumeroEmpenhoOriginal = 9047
    enuCamposDoFiltro_NumeroLicitacao = 9048
    enuCamposDoFiltro_NumeroProcessoCompra = 9049
    enuCamposDoFiltro_NumeroProcessoAdministrativo = 9050
    enuCamposDoFiltro_UnidadeConcessora = 9051
    enuCamposDoFiltro_UnidadeRecebedora = 9052
    enuCamposDoFiltro_nrContratoDividaFundada = 9053
    enuCamposDoFiltro_nrLeiAutorizativaDividaFundada = 9054
    enuCamposDoFiltro_TipoDeducao = 9055
    enuCamposDoFiltro_Ementa = 9056
    enuCamposDoFiltro_nrFundamentoLegal = 9057
    enuCamposDoFiltro_TipoFundamentoLegal = 9058
    ''' <summary>
    ''' 9059 is skipped, as are 9084, 9089 and 9094 further down.
    ''' </summary>
    enuCamposDoFiltro_Acao = 9060
    enuCamposdoFiltro_NumeroEmpenhoCC = 9061
    enuCamposdoFiltro_Destino = 9062
    enuCamposDoFiltro_ProjetoAtividade = 9063
    enuCamposDoFiltro_subProjetosubAtividade = 9064
    enuCamposDoFiltro_UGDevedora = 9065
    enuCamposDoFiltro_AnoCompetencia = 9066
    enuCamposDoFiltro_MesCompetencia = 9067
    enuCamposDoFiltro_SegregacaoMassa = 9068
    enuCamposDoFiltro_RegimePrevidenciario = 9069
    enuCamposDoFiltro_TipoContribuicao = 9070
    enuCamposDoFiltro_PercentualContribuicao = 9071
    enuCamposDoFiltro_BaseCalculo = 9072
    enuCamposDoFiltro_NivelContabil = 9073
    enuCamposDoFiltro_NaturezaDespesaSIOPS = 9074
    enuCamposDoFiltro_Despesa = 9075
    NaturezaReceitaSIOPS = 9076
    GrupoPlanoContas = 9077
    TipoRegistroMovimento = 9078
    TipoAtributoMovimento = 9079
    FonteRecursoContaContabil = 9080
    enuCamposDoFiltro_NaturezaDespesa = 9081
    enuCamposDoFiltro_AtividadeCredor = 9082
    enuCamposDoFiltro_TipoDocumento = 9083
    NaturezaReceitaSiope = 9085
    enuCamposDoFiltro_NumeroLiquidacao = 9086
    enuCamposDoFiltro_FatoGeradorContribuicao = 9087
    enuCamposDoFiltro_SICONFI_FonteDestinacao = 9088
    enuCamposDoFiltro_SICONFI_NaturezaReceita = 9090
    enuCamposDoFiltro_SICONFI_NaturezaDespesa = 9091
    enuCamposDoFiltro_SICONFI_PoderOrdao = 9092
    enuCamposDoFiltro_SICONFI_DividaConsolidada = 9093
    enuCamposDoFiltro_NumeroTermoAditivoContrato = 9095
    enuCamposDoFiltro_NumeroTermoAditivoConvenio = 9096
    enuCamposDoFiltro_AnoConvenioEmpenho = 9097
    enuCamposDoFiltro_NumeroConvenioEmpenho = 9098
    enuCamposDoFiltro_BaseLegalContratacao = 9099
    enuCamposDoFiltro_IdentificadorDespesaComFuncionario = 9100
    enuCamposDoFiltro_TipoInstrumentoContratual = 9101
    enuCamposDoFiltro_CaracteristicaPeculiar = 9102
    enuCamposDoFiltro_NumeroAnoDoContrato = 9103
    enuCamposDoFiltro_NumeroAnoDoConvenio = 9104
    enuCamposDoFiltro_TipoAcaoGoverno = 9105

    enuCamposDoFiltro_NivelContabilDesconsiderar = 9106
    enuCamposDoFiltro_NaturezaDespesaDesconsiderar = 9107
    enuCamposDoFiltro_AcaoRestos = 9108
    enuCamposDoFiltro_SubFuncaoRestos = 9109
    enuCamposDoFiltro_DespesaMDE = 9110
    ''' <summary>
    ''' The sequence jumps from 9110 to 9120. FatoContabil at 9122 is a separate value from
    ''' enuCamposDoFiltro_FatoContabil at 9120, not an alias of it.
    ''' </summary>
    enuCamposDoFiltro_FatoContabil = 9120
    enuCamposDoFiltro_SistemaOrigem = 9121
    FatoContabil = 9122
    enuCamposDoFiltro_DespesaPrincipal = 9123
    enuCamposDoFiltro_UsuarioSistema = 9124
    enuCamposDoFiltro_FatoContabilAlteracaoOrcamentaria = 9125
    enuCamposDoFiltro_ComplementoFonte = 9126 'Usado no RO24
    enuCamposDoFiltro_ContaContraPartida = 9127
    enuCamposDoFiltro_TipoLancamento = 9128
    enuCamposDoFiltro_DataLancamento = 9129
    enuCamposDoFiltro_TipoConvenio = 9130
    enuCamposDoFiltro_NivelContabil_Banco = 9131
    enuCamposDoFiltro_TipoInstituicaoCredora = 9132
    ContaContabilTodas = 9133
    TipoContratacao = 9134
    enuCamposDoFiltro_NaturezaReceitaDesconsiderar = 9135
    NivelContabil_Retencoes = 9136
    ContaContabil_Banco = 9137
    Covid19 = 9138
    NaturezaDespesaSIGFIS = 9139
    NaturezaReceitaSIGFIS = 9140
    FonteDestinacaoSIGFIS = 9141
    DataEmissaoDocumentoLiquidacao = 9142
    GrupoDetalhamentoFonte = 9143
    OrdemCronologica = 9144
    BloqueioPagamentoEmpenho = 9145
    JustificativaQuebra = 9146
    RegularizacaoRepasse = 9147
    ExercicioRegularizacao = 9148
    InscritocomDisponibilidadeFinanceira = 9149
    TipoDespesaRPPS = 9150 'Utilizado no FIN_CNT_ELEMENTO_CONSULTA_13
    enuCamposDoFiltro_NaturezaDespesaTodaSituacao = 9151
    enuCamposDoFiltro_NaturezaDespesaTodaSituacaoDesconsiderar = 9152
    Precatorio = 9153        'Utilizado no FIN_CNT_ELEMENTO_CONSULTA_13
    ''' <summary>
    ''' CodigoElencoPadrao is 9155 even though it is listed before 9154; the explicit values fix
    ''' each code, not the line order.
    ''' </summary>
    CodigoElencoPadrao = 9155      'FKCODIGOELENCOPADRAO
    ComplementoFonteDespesa = 9154
    ComplementoFonteReceita = 9156
    CodigoExecucaoOrcamentaria = 9157
    Indicadores = 9158
    TipoProdutoFinanceiro = 9159
    ProdutoFinanceiro = 9160
    ''' <summary>
    ''' The REINF creditor fields run 9161 to 9165 in the same order as TipoObrigacaoReinf's 0 to 4.
    ''' For example, ProdutorRural 4 + 9161 = 9165.
    ''' </summary>
    CredorReinfTodos = 9161
    CredorReinfNFS = 9162
    CredorReinfRPS = 9163
    CredorReinfAssociacaoDesportiva = 9164
    CredorReinfProdutorRural = 9165
    CredorReinf = CredorReinfTodos
    ' No field chosen (0), the default of a filter asked for one field only (CP's clsFiltro).
    NENHUM = 0
    ' Nothing to leave out of the filter grid: the default of the fields-to-exclude masks.
    sqlexcluiCampoTipoDetalhe = NaoExcluiNada
    ''' <summary>
    ''' stcClasseFuncional shares 524288 with NaoExcluiNada, so it is that same bit, not a field of
    ''' its own.
    ''' </summary>
    stcClasseFuncional = NaoExcluiNada
  ' Names used by the FM application's filter fields and chronological order (029), each the field
  ' above that its service builds (an order's stored sort fields carry these codes).
  StatusBloqueioPagamentoEmpenho = BloqueioPagamentoEmpenho
  ''' <summary>
  ''' Each alias from here takes its target's exact value. For example, DataLiquidacao and
  ''' DTA_LIQ_ORDCPAGT_OPBCA are both 9031, so a Case on one also matches the other.
  ''' </summary>
  DataLiquidacao = enuCamposDoFiltro_DataLiquidacao
  DataVencimento = enuCamposDoFiltro_DataVencimento
  TipoLicitacao = enuCamposDoFiltro_TipoLicitacao
  TipoDocumento = enuCamposDoFiltro_TipoDocumento
  NaturezaDespesa = enuCamposDoFiltro_NaturezaDespesa
  NaturezaDespesaDesconsiderar = enuCamposDoFiltro_NaturezaDespesaDesconsiderar
  NaturezaDespesaTodaSituacao = enuCamposDoFiltro_NaturezaDespesaTodaSituacao
  ''' <summary>
  ''' NaturezaDespesaPPA is 9151, the same code as NaturezaDespesaTodaSituacao, so the two cannot be
  ''' told apart once stored.
  ''' </summary>
  NaturezaDespesaPPA = enuCamposDoFiltro_NaturezaDespesaTodaSituacao
  NaturezaDespesaTodaSituacaoDesconsiderar = enuCamposDoFiltro_NaturezaDespesaTodaSituacaoDesconsiderar
  ''' <summary>
  ''' DetalheFonteRecurso and CodigoAplicacao reuse DetalhamentoFonte's single bit, 4096, so they
  ''' can stand in a mask just like it.
  ''' </summary>
  DetalheFonteRecurso = DetalhamentoFonte
  CodigoAplicacao = DetalhamentoFonte
  ElencoPadrao = CodigoElencoPadrao
  ElencoPadraoOrdemTributacao = CodigoElencoPadrao
  IndisponiblidadeFinanceira = InscritocomDisponibilidadeFinanceira
  IdDispFinanceira = InscritocomDisponibilidadeFinanceira
  DTA_APAGVENC_ORDCPAGT_OPBCA = enuCamposDoFiltro_DataVencimento
  DTA_LIQ_ORDCPAGT_OPBCA = enuCamposDoFiltro_DataLiquidacao
  COD_TPDCTOPGT_ORDCPAGT_OPBCA = enuCamposDoFiltro_TipoDocumento
  DTA_EMSTD_LIQ_ORDCPAGT_OPBCA = DataEmissaoDocumentoLiquidacao
    ' Other names callers give these members
    enuCredor = Credor
    ''' <summary>
    ''' These aliases point at bit members (Credor 65536, DetalhamentoFonte 4096, Orgao 512,
    ''' ClassificacaoInstitucional 4, Despesa 2097152), except enuOrdemCronologica, which is 9144.
    ''' </summary>
    enuDetalhamentoFonte = DetalhamentoFonte
    enuOrgao = Orgao
    enuClassificacaoInstitucional = ClassificacaoInstitucional
    enuOrdemCronologica = OrdemCronologica
    enuDespesa = Despesa
End Enum

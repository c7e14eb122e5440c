' Carries the fields of one empenho record as settable properties, mostly numeric codes plus a
' nested DespesaViewModel, so the data can move between layers and be validated as a unit. Two
' read-only properties pick which expense code applies: the secondary code when it is non-zero,
' else the primary one. The FluentValidation types are used only for two properties that hold a
' validation outcome and a cascade setting; nothing in this class runs a validator or fills them.
Imports FluentValidation
Imports FluentValidation.Results

Public Class EmpenhoViewModel

    ''' <summary>
    ''' Short fields such as this one and the year fields below hold values from -32768 to 32767, so
    ''' a four-digit year fits but larger codes would overflow on assignment.
    ''' </summary>
    Public Property cdUnidadeGestora As Short
    Public Property dtAnoEmissao As Short
    Public Property nrEmpenho As String
    Public Property cdDespesa As Integer
    Public Property cdDespesaSecundaria As Integer
    Public Property cdOrgaoRestos As Integer
    Public Property cdUnidadeRestos As Integer
    Public Property cdDepartamentoRestos As Integer
    ''' <summary>
    ''' The nested expense object is separate from the cdDespesa codes, and nothing here keeps the
    ''' two in step, so callers must fill both if both are read.
    ''' </summary>
    Public Property Despesa As DespesaViewModel
    Public Property idObrigacaoReconhecida As Integer
    Public Property cdTipoEmpenho As Short
    Public Property dtAnoContrato As Short
    Public Property nrContrato As String
    Public Property nrContratoSuperior As String
    Public Property cdConvenio As String
    Public Property idEducacao As Short
    Public Property cdTipoMeta As Short
    Public Property cdTipoLicitacao As Short
    Public Property dtAnoProcessoCompra As Short
    Public Property nrProcessoCompra As String
    Public Property cdFornecedor As Integer
    Public Property cdObjetoDespesa As Integer
    Public Property cdFonteRecurso As Integer
    Public Property cdAplicacao As Integer
    ''' <summary>
    ''' Date properties left unset keep the default Date value rather than Nothing, so an empty date
    ''' and a deliberate one must be told apart by value.
    ''' </summary>
    Public Property dtEmissaoEmpenho As Date
    Public Property cdCatEmpenho As Integer
    Public Property nrLicitacao As String
    Public Property nrSolicitacao As String
    Public Property COVID19 As String
    Public Property idIncorporacaoPatrimonial As String
    Public Property cdRestosNaoProcessados As Integer
    Public Property cdRestosProcessados As Integer
    Public Property idRecurso As Short
    Public Property cdUnidadeFinanceira As Short
    ''' <summary>
    ''' Unlike the other dates, this one is a String, so any parsing or format check must happen
    ''' where it is read or validated.
    ''' </summary>
    Public Property dtVencimento As String
    Public Property dtConvenio As Date
    Public Property nrMeta As String
    Public Property cdContaRecurso As Integer
    Public Property cdContaExercicioAPagar As Integer
    Public Property nrEmpenhoComplementado As String
    Public Property dtHomologacao As Date
    Public Property cdGrupoEvento As Integer
    Public Property idClasseEvento As Integer
    Public Property cdEvento As Integer
    Public Property cdFuncaoRestos As Integer
    Public Property cdProgramaRestos As Integer
    Public Property cdSubProgramaRestos As Integer
    Public Property cdProjetoAtividadeRestos As Integer
    Public Property cdCategoriaRestos As Decimal
    Public Property idPortaria42Restos As Integer
    Public Property cdContraFonteRecurso As Integer
    Public Property dtAnoLicitacao As Short
    Public Property idRateioAdiantamento As Short
    Public Property idIntervencaoObra As Integer
    Public Property cdCatEconomicaAtual As Decimal
    Public Property nrCNDINSS As String
    Public Property nrFGTS As String
    Public Property cdLicitacaoTipo As Short
    Public Property cdRestosNaoProcLiquidados As Integer
    Public Property dtMesCompetenciaDespesa As Short
    Public Property dtAnoCompetenciaDespesa As Short
    Public Property idRestabelecimento As Integer
    Public Property cdBemObrigacao As Integer
    Public Property idOperacao As String
    Public Property idGastosEducacao As Integer
    Public Property idDispFinanceira As Integer
    Public Property nrMatricObraINSS As String
    Public Property cdServicoMANAD As Integer
    Public Property cdTCE As Integer
    Public Property cdTipoDespesaFUNDEB As Integer
    Public Property nrConvenioSuperior As String
    Public Property idGastosSaude As Integer
    Public Property nrSubvencaoSocial As Integer
    Public Property dtAnoSubvencaoSocial As Integer
    Public Property idPrecatorio As Short
    Public Property inOrigemPrecatorio As Short
    Public Property idTipoEvento As Short
    Public Property cdRegraLancamentoEvento As Integer
    Public Property nrPrecatorio As String
    Public Property nrAcao As String
    Public Property idNaturezaDespesaRestos As Integer
    Public Property idConsorcioPublico As Integer
    Public Property cdDespesaFundeb As Integer
    Public Property idNaturezaDespesaRestosAnterior As Integer
    Public Property dtAnoProcessoAdministrativo As Short
    Public Property nrProcessoAdministrativo As String
    Public Property idTipoSaudeSUS As Short
    Public Property idAlienacaoAtivos As Short
    Public Property cdClasseControle As Integer
    Public Property cdContaAdiantamento As Integer
    Public Property cdUnidadeGestoraOriginal As Short
    Public Property codConObr As Integer

    Public Property ID_BASE_LEGAL_CONTRATACAO As Integer
    Public Property ID_IDENTIFICADOR_DESPESA_FUNCIONARIO As Integer
    Public Property ID_TIPO_INSTRUMENTO_CONTRATUAL As Integer
    Public Property CD_ORGAO_RESPONSAVEL As Integer
    Public Property CD_UNIDADE_RESPONSAVEL As Integer
    ''' <summary>
    ''' CNPJ numbers are held as Decimal, which keeps all digits but drops leading zeros, so
    ''' formatting must pad them when shown.
    ''' </summary>
    Public Property NR_CNPJ_RESPONSAVEL As Decimal
    Public Property idRegimePrecatorio As Integer

    Public Property LICITACAO_COMPARTILHADA As Integer
    Public Property CNPJ_ORGAO_GERENCIADOR_LICITACAO As Decimal
    Public Property MURAL_LICITACOES As String

    Public Property ID_ADM_REQUISICAO As Integer
    Public Property ID_ADM_PEDIDO_EMPENHO As Integer

    Public Property NumeroSequenciaLiquidacao As Integer

    Public Property ID_CONVENIO As Integer

    Public Property CD_TIPO_DESPESA_RPPS As Short
    Public Property ID_COMPLEMENTO_FONTE_RESTOS_DESPESA As Short
    Public Property ID_COMPLEMENTO_FONTE_RESTOS As Short

    ''' <summary>
    ''' Treats 0 as "no secondary code", the default for an unset Integer. With cdDespesa = 120 and
    ''' cdDespesaSecundaria = 0 it returns 120; with cdDespesaSecundaria = 45 it returns 45. Any
    ''' non-zero value wins, negatives included.
    ''' </summary>
    Public ReadOnly Property CodigoDespesa As Integer
        Get
            Return If(cdDespesaSecundaria <> 0, cdDespesaSecundaria, cdDespesa)
        End Get
    End Property

    ''' <summary>
    ''' Uses the same non-zero test as CodigoDespesa, so when this is True, CodigoDespesa returns
    ''' the secondary code.
    ''' </summary>
    Public ReadOnly Property UsaDespesaSecundaria As Boolean
        Get
            Return cdDespesaSecundaria <> 0
        End Get
    End Property

#Region "Validação"

    ''' <summary>
    ''' Stays Nothing until some caller assigns it, so code that reads it before validation has run
    ''' must check for Nothing.
    ''' </summary>
    Public Property ValidationResult As ValidationResult
    ''' <summary>
    ''' Unset, this holds the enum's zero value; the class itself never reads it, so it only takes
    ''' effect where a validator is configured from it.
    ''' </summary>
    Public Property CascadeMode As CascadeMode

#End Region

End Class

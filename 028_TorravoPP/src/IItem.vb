''' <summary>
''' Interface com colunas referentes a uma Clase de Item Patrimoniado
''' </summary>
Public Interface IItem

    ''' <summary>
    ''' Contract for an asset item record, made of a flat set of read/write column properties, a few
    ''' computed read-only properties and three operations. Implementations can be filled either by
    ''' item code through InicializaPorCodigo or by a type-item id through InicializaPorTIPOITEM.
    ''' After that, properties can be changed and the item persisted through Grava. The interface
    ''' itself enforces no call order. Menu is write-only, so an implementer can receive it but
    ''' callers cannot read it back through the interface.
    ''' </summary>
    WriteOnly Property menu As Object
    Property nrNotaFiscal As String
    Property nrSerie As String
    Property nrTombamento As String
    Property cdFornecedor As Integer
    Property cdSituacao As Short
    Property dtProximaManutencao As Date
    Property dtUltimaManutencao As Date
    Property nrCadastroAR As String
    Property Periodicidade As Short
    Property tpManutencao As String
    Property CdItem As Integer
    Property CDItemPai As Integer
    Property cdLocalizacao As Integer
    Property cdClassificacao As Integer
    Property DtAquisicao As Date 'Data de ingresso
    Property dtUltMovto As Date
    Property vlAquisicao As Double
    Property stItem As String
    Property CdEstadoConser As Short
    Property vlAtual As Double
    Property dsItem As String
    Property cdContabil As Integer
    Property nmProcLict As String
    Property cdConvenio As Integer
    Property nrPlaca As String
    Property DsReduzida As String
    Property nrEmpenho As String
    Property nrMatricula As Double
    Property INVEICULO As Boolean
    Property dsModelo As String
    Property dsMarca As String
    Property dsnrSerie As String
    Property cdItemCM As Integer
    Property cdTipoContabilTCEPR As Int16
    Property cdLocalidadeTCEPR As Integer
    Property cdTipoBem As Int16
    Property dtEnvioTCMCE As Date
    Property dtEnvioBemTCEPR As Date
    Property VlResidual As Double
    Property VidaUtil As Double
    Property cdBemTCEPR As String
    Property CdTpIngresso As Short
    Property DtInicioDepreciacao As Date
    Property InContabil As Boolean
    Property InDepreciavel As Boolean
    Property CdMetodoDepreciacao As Short
    Property VlComplementar As Double
    Property CdUnidadeMedida As Short
    Property InEmProcessoAquisicaoConstrucao As Boolean
    ''' <summary>
    ''' Kept beside DtInicioDepreciacao, so an implementation can hold two separate start dates for
    ''' depreciation instead of one.
    ''' </summary>
    Property DtInicioDepreciacaoOriginal As Date
    Property cdComissao As Short

    Property CNPJExtinta As Double
    Property cdOrigemBemExtinta As String
    Property cdTipoVinculo As Short
    Property cdOrigemBem As Short
    Property nrDocumentoProprietario As String
    Property InNecessitaConferencia As Boolean
    Property idUnidadeGestoraExtinta As String
    Property dsValorComplementar As String

    Property NUMEROCERTIDAOREGISTRO As String
    Property dtTerminoComodato As Date
    Property dsDocumentoEntrega As String


    Property ID() As Integer
    ReadOnly Property TipoItem() As Int16
    ''' <summary>
    ''' Parameterized read-only property, so the answer depends on the reference date passed and the
    ''' same item can answer differently for different dates.
    ''' </summary>
    ReadOnly Property BaixadoDevolvido(ByVal pDtReferencia As Date) As Boolean
    ReadOnly Property MensagemSituacaoItem() As String

    ''' <summary>
    ''' Grava and both loaders return only a Boolean outcome, so callers must check it; no other
    ''' result channel is declared here.
    ''' </summary>
    Function Grava() As Boolean
    Function InicializaPorCodigo(ByVal pcdItem As Integer) As Boolean
    Function InicializaPorTIPOITEM(ByVal pID_TIPOITEM As Integer) As Boolean
End Interface

' Liquidation document contract: add, update, delete and many lookups keyed by unit, emission
' year, commitment number as a String, and sub-commitment, liquidation and reversal numbers. Most
' of these go through the movement database. A group of members takes only Decimals or a UF String
' and receives no database. The same key fields do not share one type across members, so callers
' convert between String, Integer and Double when passing one key to different calls.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IDocumentoLiquidacaoServico
    Inherits IDisposable

    ''' <summary>
    ''' Adicionar and Atualizar receive the movement database and then the PPA database, and they
    ''' return a view model rather than a flag, so callers should continue with the returned object.
    ''' </summary>
    Function Adicionar(parDocumentoLiquidacaoViewModel As DocumentoLiquidacaoViewModel, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As DocumentoLiquidacaoViewModel
    Function Atualizar(parDocumentoLiquidacaoViewModel As DocumentoLiquidacaoViewModel, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As DocumentoLiquidacaoViewModel
    ''' <summary>
    ''' The responsible code is a Double. The key arrives as separate fields, including reversal and
    ''' liquidation numbers, and only the movement database is passed.
    ''' </summary>
    Function AtualizarResponsavel(ByVal parCdResponsavel As Double, ByVal parCdUg As Integer, ByVal parDtAnoEmissao As Integer, ByVal parNrempenho As String, ByVal parNrSubEmpenho As Integer, ByVal parNrEstorno As Integer, ByVal parNrLiquidacao As Integer, ByVal parDatabaseMvto As DAODatabase) As Boolean
    ''' <summary>
    ''' The document id is a Double here, paired with an Integer unit code.
    ''' </summary>
    Function ObterPorID(parCdUG As Integer, parIdDocto As Double, ByVal parDatabaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel
    Function Existe(parDocumentoLiquidacao As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' The widest lookup. Besides the key, it takes liquidation operation and type enums, a
    ''' database name String, flags for previous-year remainders, adjustment documents and
    ''' parEstornoLiqPrestacao, and a title complement. Sub-commitment is a String here, though
    ''' Obter takes an Integer.
    ''' </summary>
    Function Consultar(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String,
                       parNrSubEmpenho As String, parOperacaoLiquidacao As TipoOperacaoLiquidacao,
                       parTipoLiquidacao As TipoLiquidacaoEnum, parNrLiquidacao As Integer, parNrEstorno As Integer, parBancoDados As String,
                       parRestosAnosAnt As Boolean, parComplementoTitulo As String, parExisteDoctoAjuste As Boolean, parEstornoLiqPrestacao As Boolean, ByVal parDatabaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel
    ''' <summary>
    ''' Like Consultar, but without the reversal number, the database name and the last two flags,
    ''' and here the liquidation number is a String.
    ''' </summary>
    Function ConsultarDadosValor(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String,
                       parNrSubEmpenho As String, parOperacaoLiquidacao As TipoOperacaoLiquidacao,
                       parTipoLiquidacao As TipoLiquidacaoEnum, parNrliquidacao As String, parRestosAnosAnt As Boolean, parComplementoTitulo As String, ByVal parDatabaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel
    ''' <summary>
    ''' Despite the Existe prefix, this returns a List, so callers test its count. The database
    ''' handle sits third, before supplier, document number, series and both dates.
    ''' </summary>
    Function ExisteNFsMesmaNumeracao(parPrefixoSQL As String, parExercicio As Integer, parDataBaseMovto As DAODatabase, parCdFornecedor As Integer,
                                     parNrDocto As String, parDsSerie As String, parDtEmissao As Date, parDtVencto As Date) As List(Of DocumentoLiquidacaoViewModel)
    ''' <summary>
    ''' Exact lookup by the full key plus document type, number, NF model, series, service invoice
    ''' id, series type, series text and system sequence. All sixteen arguments are positional, with
    ''' the database eleventh, so their order matters.
    ''' </summary>
    Function Obter(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String,
                   parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parTipoDocumento As Integer,
                   parNrDocumento As String, parModeloNF As String, parNrSerie As String,
                   parNrEstorno As Integer, parDataBaseMovto As DAODatabase,
                   parTipoLiquidacao As TipoLiquidacaoEnum, parIdNotaFiscalServico As Integer, parTipoSerie As String, parDsSerie As String, parNrSequenciaSistema As Integer) As DocumentoLiquidacaoViewModel
    ''' <summary>
    ''' Excluir takes the PPA database before the movement one, the reverse of Adicionar and
    ''' Atualizar.
    ''' </summary>
    Function Excluir(parDocumento As DocumentoLiquidacaoViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns a Double amount. It also takes parCriterioCboEstorno, parIdEstorno and
    ''' parExisteDoctoAjuste, and here the system sequence is a Double.
    ''' </summary>
    Function ObterValorComprovado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String,
                     parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parCriterioCboEstorno As Integer,
                                  parNrSequenciaSistema As Double, ByVal parTipoDocto As Integer, ByVal parNrdocto As String, ByVal parIdEstorno As Integer, ByVal parExisteDoctoAjuste As Boolean) As Double
    Function ObterDadosSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String,
                     parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel
    ''' <summary>
    ''' Takes the same five key values as ObterDadosSomaValor but no database handle, and returns a
    ''' String instead of a view model.
    ''' </summary>
    Function ObterSQLDadosValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String,
                                                   parNrSubEmpenho As Integer, parNrLiquidacao As Integer) As String
    ''' <summary>
    ''' Lookup for annulment by the key and a liquidation type.
    ''' </summary>
    Function ObterParaAnulacao(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String,
                               parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase, parTipoLiquidacao As TipoLiquidacaoEnum) As DocumentoLiquidacaoViewModel
    ''' <summary>
    ''' Here the liquidation and reversal numbers are Doubles, while most other members take them as
    ''' Integer.
    ''' </summary>
    Function ObterDadosTCE(ByVal paCdUg As Integer, ByVal parDtAnoEmissao As Integer, ByVal parNrEmpenho As String,
                           ByVal parNrSubempenho As Integer, ByVal parCboEstorno As Integer, ByVal parNrLiquidacao As Double, ByVal parNrEstorno As Double,
                           ByVal parDataBaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel
    Function ObterPorNotaFiscalServico(parNotaId As Integer, ByVal parDataBaseMovto As DAODatabase) As DocumentoLiquidacaoViewModel
    ''' <summary>
    ''' Returns a Double sum. Besides the key, it takes document type, number and series.
    ''' </summary>
    Function ObterSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer,
                    parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, ByVal parTipoDocto As Integer, ByVal parNrdocto As String, ByVal parSerie As String) As Double
    ''' <summary>
    ''' Decides from a UF String alone, with no database passed.
    ''' </summary>
    Function EhUf_PA_RO(parUF As String) As Boolean

    Function ObterPorProcessoReinf(parProcessoId As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel)
    ''' <summary>
    ''' Collection lookups by REINF process id, by a unit list String, and by unit plus supplier.
    ''' </summary>
    Function ObterPorUG(parListaUnidadeGestora As String, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel)
    Function ObterDocumentoLiquidadoPorFornecedor(parcdUnidadeGestora As Short, parcdFornecedor As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel)
    ''' <summary>
    ''' Returns the attachment id as a Double. ExcluirArquivoAnexado takes the identical eight
    ''' arguments and returns a Boolean.
    ''' </summary>
    Function ObterIDArquivoAnexado(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String,
                     ByVal parNrSubEmpenho As Integer, ByVal parNSequencia As Integer, ByVal parTipoDocto As Integer, ByVal parNrdocto As String, ByVal parDataBaseMovto As DAODatabase) As Double
    Function ExcluirArquivoAnexado(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String,
                     ByVal parNrSubEmpenho As Integer, ByVal parNSequencia As Integer, ByVal parTipoDocto As Integer, ByVal parNrdocto As String, ByVal parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Updates emission and due dates by supplier, document number and series. The document number
    ''' is a Double here, while other members use a String.
    ''' </summary>
    Function AtualizaDataEmissaoVencimento(parDtEmissaoDocto As Date, parDtVencto As Date, parCdFornecedor As Integer, parNrdocto As Double, parDsSerie As String, parDatabaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The invoice series number is an Integer here, unlike the String series used elsewhere.
    ''' </summary>
    Function ExisteDocumentoCadastrado(parCdUg As Integer, parNrEmpenho As String,
                                       parAnoEmissao As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parNumeroSerieNotaFiscal As Integer, ByVal parDatabaseMovto As DAODatabase) As Boolean
    Function ObterPorEmpenho(ByVal parCdUG As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel)
    ''' <summary>
    ''' Takes a movement date and both databases, with PPA before movement, and the full key
    ''' including sequence and sub-commitment.
    ''' </summary>
    Function ExcluirDocumentoPelaExclusaoDeEmpenho(ByVal parCdUnidadeGestora As Integer, ByVal parNrEmpenho As String, ByVal parAnoEmissao As Integer, ByVal parNrSequencia As Integer, ByVal parNrSubEmpenho As Integer, ByVal parDtMovimento As Date, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The maximum-value members take only Decimal values and receive no database. This one takes
    ''' three service values, labelled 15, 20 and 25.
    ''' </summary>
    Function ObterValorMaximoRetencaoAdicional(parValorServicoPrestado15 As Decimal, parValorServicoPrestado20 As Decimal, parValorServicoPrestado25 As Decimal) As Decimal
    Function ObterValorMaximoRetencaoNaoEfetuada(parValorBase As Decimal) As Decimal
    ''' <summary>
    ''' Takes a base value plus a CPRB contributor flag.
    ''' </summary>
    Function ObterValorMaximoRetencao(parValorBase As Decimal, parContribuinteCPRB As Boolean) As Decimal
    Function ObterPorMovimento(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String, ByVal parNrLiquidacao As Integer, ByVal parDatabaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacaoViewModel)
    ''' <summary>
    ''' Takes a gross value plus an Integer indicator. The GILRAT and SENAR forms below take the
    ''' gross value alone.
    ''' </summary>
    Function ObterValorMaximoContribuicao( parValorBruto As Decimal, parIndicativoContribuicao As Integer ) As Decimal
    Function ObterValorMaximoContribuicaoGILRAT( parValorBruto As Decimal ) As Decimal
    Function ObterValorMaximoContribuicaoSENAR( parValorBruto As Decimal ) As Decimal
End Interface

' Declares data access for DocumentoLiquidacao records. Lookups go by ID, by empenho key, by
' fornecedor, by REINF process, by service invoice, by UG and by movement. The contract also
' covers insert, update and delete, value sums and comprovado amounts, the responsible person,
' emission and due dates, and attached files. Many members take a composite key of UG, emission
' year, empenho number, subempenho and liquidation number, plus the DAODatabase to use.
' ObterSQLConsulta and ObterSQLDadosValor return String text instead of documents, and the second
' of these takes no database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por DocumentoLiquidacaoDAO.
''' </summary>
Public Interface IDocumentoLiquidacaoDAO
    Inherits IDisposable

    Function Atualizar(parDocumentoLiquidacao As DocumentoLiquidacao, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' ByRef lets the implementation place a different DocumentoLiquidacao in the caller's
    ''' variable. After the call, read the document from that variable rather than from a reference
    ''' copied earlier.
    ''' </summary>
    Function Adicionar(ByRef parDocumentoLiquidacao As DocumentoLiquidacao, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The ID is a Double here and in Excluir, while Existe takes an Integer. An ID beyond the
    ''' Integer range can therefore be read and deleted but not passed to Existe.
    ''' </summary>
    Function ObterPorID(parCdUG As Integer, parIdDocto As Double, parDatabaseMovto As DAODatabase) As DocumentoLiquidacao
    Function Existe(parIdDocto As Integer, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Returns a String, not documents. Here parNrSubEmpenho is a String, whereas Obter takes it as
    ''' an Integer. Two enum filters sit next to three Boolean switches and a database name given as
    ''' text.
    ''' </summary>
    Function ObterSQLConsulta(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As String, parOperacaoLiquidacao As TipoOperacaoLiquidacao, parTipoLiquidacao As TipoLiquidacaoEnum, parNrLiquidacao As Integer, parNrEstorno As Integer, parBancoDados As String, parUfComValidacaoEspecifica As Boolean, parExisteDoctoAjuste As Boolean, parEstornoLiqPrestacao As Boolean, parDatabaseMovto As DAODatabase) As String
    ''' <summary>
    ''' Answers with a List of DocumentoLiquidacao rather than a Boolean, so callers read the result
    ''' as a collection. The caller also supplies the parPrefixoSQL text.
    ''' </summary>
    Function ExisteNFsMesmaNumeracao(parPrefixoSQL As String, parExercicio As Integer, parDataBaseMovto As DAODatabase, parCdFornecedor As Integer, parNrDocto As String, parDsSerie As String, parDtEmissao As Date, parDtVencto As Date) As List(Of DocumentoLiquidacao)
    ''' <summary>
    ''' Takes sixteen arguments, and the database is the eleventh rather than the last. Positional
    ''' calls must keep that order.
    ''' </summary>
    Function Obter(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parTipoDocumento As Integer, parNrDocumento As String, parModeloNF As String, parNrSerie As String, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parTipoLiquidacao As TipoLiquidacaoEnum, parIdNotaFiscalServico As Integer, parTipoSerie As String, parDsSerie As String, parNrSequenciaSistema As Integer) As DocumentoLiquidacao
    Function Excluir(parId As Double, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' parNrSequenciaSistema is a Double here but an Integer in Obter. parCriterioCboEstorno is a
    ''' plain Integer.
    ''' </summary>
    Function ObterValorComprovado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parCriterioCboEstorno As Integer, parNrSequenciaSistema As Double, parTipoDocto As Integer, parNrdocto As String, parIdEstorno As Integer, parExisteDoctoAjuste As Boolean) As Double
    Function ObterSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parTipoDocto As Integer, parNrdocto As String, parSerie As String) As Double
    ''' <summary>
    ''' parNrLiquidacao and parNrEstorno are Double here, while the other members take them as
    ''' Integer.
    ''' </summary>
    Function ObterDadosTCE(paCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubempenho As Integer, parCboEstorno As Integer, parNrLiquidacao As Double, parNrEstorno As Double, parDataBaseMovto As DAODatabase) As DocumentoLiquidacao
    Function ObterDadosSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase) As DocumentoLiquidacao
    ''' <summary>
    ''' Takes the same five key values as ObterDadosSomaValor but no database, and returns a String.
    ''' </summary>
    Function ObterSQLDadosValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer) As String
    ''' <summary>
    ''' The responsible code is a Double, and the key includes the estorno number next to the
    ''' liquidation number.
    ''' </summary>
    Function AtualizarResponsavel(parCdResponsavel As Double, parCdUg As Integer, parDtAnoEmissao As Integer, parNrempenho As String, parNrSubEmpenho As Integer, parNrEstorno As Integer, parNrLiquidacao As Integer, parDatabaseMvto As DAODatabase) As Boolean
    Function ObterParaAnulacao(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase, parTipoLiquidacao As TipoLiquidacaoEnum) As DocumentoLiquidacao
    Function ObterPorNotaFiscalServico(parNotaId As Integer, parDataBaseMovto As DAODatabase) As DocumentoLiquidacao
    Function ObterPorProcessoReinf(parProcessoId As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacao)
    Function ObterDocumentoLiquidadoPorFornecedor(parcdUnidadeGestora As Int16, parcdFornecedor As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of DocumentoLiquidacao)
    ''' <summary>
    ''' Takes the same eight arguments as ExcluirArquivoAnexado, so the ID read here and the
    ''' deletion there address the same key.
    ''' </summary>
    Function ObterIDArquivoAnexado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Double
    Function ExcluirArquivoAnexado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' Keyed by fornecedor, document number (a Double here, a String elsewhere) and series, not by
    ''' UG or empenho.
    ''' </summary>
    Function AtualizaDataEmissaoVencimento(parDtEmissaoDocto As Date, parDtVencto As Date, parCdFornecedor As Integer, parNrdocto As Double, parDsSerie As String, parDatabaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The series is an Integer here, while Obter takes the series values as Strings.
    ''' </summary>
    Function ExisteDocumentoCadastrado(parCdUg As Integer, parNrEmpenho As String, parAnoEmissao As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parNumeroSerieNotaFiscal As Integer, parDatabaseMovto As DAODatabase) As Boolean
    ''' <summary>
    ''' The UG filter is a single String rather than a numeric code.
    ''' </summary>
    Function ObterPorUG(parListaUnidadeGestora As String, parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.Dominio.DocumentoLiquidacao)
    Function ObterPorMovimento(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrLiquidacao As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.Dominio.DocumentoLiquidacao)
    Function ObterPorEmpenho(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.Dominio.DocumentoLiquidacao)

End Interface

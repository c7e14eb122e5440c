Option Strict Off

Imports VBLibrary
Imports GARMETIX.Financeira.REINF.Dominio

Public Interface INotaFiscalServicoDAO
    Inherits IDisposable

    ''' <summary>
    ''' ByRef lets the implementation replace the caller's reference, so read the note back from
    ''' the same variable after the call.
    ''' </summary>
    Function Adicionar(ByRef parNotaFiscalServico As NotaFiscalServico, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parNotaFiscalServico As NotaFiscalServico, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parId As Integer, parDataBasePPA As DAODatabase) As NotaFiscalServico
    ''' <summary>
    ''' Note and RPS numbers are Double, which holds whole numbers exactly only up to
    ''' 9,007,199,254,740,992; past that, distinct numbers can compare equal.
    ''' </summary>
    Function Obter(parCdUG As Integer, parNrNota As Double, parNrRPS As Double, parCdFornecedor As Integer, parDataBasePPA As DAODatabase) As NotaFiscalServico
    ''' <summary>
    ''' Takes the same liquidation filters as ObterSQLConsultaDocumentoLiquidacao, plus a
    ''' document number and a database to run against.
    ''' </summary>
    Function ObterPorDocumento(parCdUG As Integer, parCdFornecedor As Integer, parNumeroDocumento As Double, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parConsultaPorRPS As Boolean, parEstorno As Boolean, parDtLiquidacao As Date, parDatabasePPA As DAODatabase) As NotaFiscalServico
    ''' <summary>
    ''' Returns query text only, and here note and RPS numbers arrive as strings rather than
    ''' Double.
    ''' </summary>
    Function ObterSQLConsulta(parCdUG As Integer, parNrRPS As String, parNrNota As String, parCdCredor As Integer, parNmContribuinte As String, parInteriorPalavras As Boolean) As String
    Function ObterSQLConsultaDocumentoLiquidacao(parCdUg As Integer, parCdCredor As Integer, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parConsultaPorRPS As Boolean, parEstorno As Boolean, parDtLiquidacao As Date) As String
    Function ExisteRPSNota(parNrnota As Double, parNrRPS As Double, parCDFornecedor As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function ObterPorFornecedor(parCdUG As Integer, parCdFornecedor As Integer, parDatabasePPA As DAODatabase) As List(Of NotaFiscalServico)
    Function Remover(parIdNota As Integer, parDatabasePPA As DAODatabase) As Boolean
    Function ExisteNotaValidaReinf(parCdUG As Integer, parCdFornecedor As Integer, parNumeroLiquidacao As Integer, parNumeroEmpenho As String, parEstorno As Boolean, parDtLiquidacao As Date, parDatabasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' UG and supplier lists arrive as single strings, not collections, so their format is set
    ''' by the implementation.
    ''' </summary>
    Function ObterSemVinculoDocumentoLiquidacao(parListaUG As String, parListaCodigoFornecedor As String, parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServico)

    ''' <summary>Obtem as notas fiscais de servico de acordo com os parametros informados</summary>
    ''' <param name="parListaUG">Lista com codigos da Unidade Gestora</param>
    ''' <param name="parDataInicio">Data de inicio da busca</param>
    ''' <param name="parDataFinal">Data final da busca</param>
    ''' <param name="parDatabasePPA">Objeto com a conexao do banco.</param>
    ''' <returns>Colecao de [us_notaFiscalServico]</returns>
    ''' <remarks>
    ''' [14/02/2018] - criado em [13/02/2018]
    ''' </remarks>
    Function ObterNFSPorPeriodoUG(parListaUG As String, parDataInicio As Date, parDataFinal As Date, parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServico)

    ''' <summary>Obtem as notas fiscais de servico de acordo com os parametros informados.</summary>
    ''' <param name="parListaUG">Lista com codigos da Unidade Gestora</param>
    ''' <param name="parDataInicio">Data de inicio da busca</param>
    ''' <param name="parDataFinal">Data final da busca</param>
    ''' <param name="parDatabasePPA">Objeto com a conexao do banco.</param>
    ''' <returns>Colecao de [us_notaFiscalServico]</returns>
    ''' <remarks>
    ''' [02/07/2018] - criado em [02/07/2018]
    ''' </remarks>
    Function ObterRPSPorPeriodoUG(parListaUG As String, parDataInicio As Date, parDataFinal As Date, parDatabasePPA As DAODatabase) As ICollection(Of NotaFiscalServico)

End Interface

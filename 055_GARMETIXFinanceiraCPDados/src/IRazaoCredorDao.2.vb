' Declares queries that all take the same RazaoCredorFiltroDTO filter and a database argument.
' Three return a clsContainer of values: orçamentário empenhos, restos empenhos and extra
' documents. Five return String SQL text, for movements, the bank order summary and movements,
' documents, and a credor filter. The String members yield text rather than results.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports SULibrary

Public Interface IRazaoCredorDao
    Inherits IDisposable

    Function ObterValoresEmpenhosOrcamentarios(ByVal parFiltros As RazaoCredorFiltroDTO,
                                               ByVal parDatabaseMovto As DAODatabase) As clsContainer

    Function ObterValoresEmpenhosRestos(ByVal parFiltros As RazaoCredorFiltroDTO,
                                   ByVal parDatabaseMovto As DAODatabase) As clsContainer

    Function ObterValoresDocumentosExtras(ByVal parFiltros As RazaoCredorFiltroDTO,
                                   ByVal parDatabaseMovto As DAODatabase) As clsContainer

    Function ObterSQLMovimentacao(ByVal parFiltros As RazaoCredorFiltroDTO,
                                   ByVal parDataBaseMovto As DAODatabase) As String


    Function ObterSQLResumoOrdemBancaria(ByVal parFiltros As RazaoCredorFiltroDTO,
                                         ByVal parDataBaseMovto As DAODatabase) As String

    Function ObterSQLMovimentacaoOrdemBancaria(ByVal parFiltros As RazaoCredorFiltroDTO,
                                               ByVal parDataBaseMovto As DAODatabase) As String

    Function ObterSQLDocumentos(ByVal parFiltros As RazaoCredorFiltroDTO,
                                ByVal parDataBaseMovto As DAODatabase) As String


    ''' <summary>
    ''' This is the only member that also takes a table name, passed as a plain String alongside the
    ''' filter DTO. That lets one implementation aim the credor filter at different tables.
    ''' </summary>
    Function ObterSQLFiltroCredor(ByVal parFiltros As RazaoCredorFiltroDTO, parNomeTabela As String,
                                   ByVal parDatabaseMovto As DAODatabase) As String

End Interface

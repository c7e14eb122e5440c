' Declares the creditor ledger. ObterListaZerada gives a list of field DTOs without a filter or
' database, and ObterValores returns that DTO list for a filter. The ObterSQL members return SQL
' text as String for movements, the bank order summary and its movements, documents and the
' creditor filter. It inherits IDisposable.
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The contract of RazaoCredorServico, as its members implement it.
''' </summary>
Public Interface IRazaoCredorServico
    Inherits IDisposable

    Function ObterListaZerada() As List(Of GARMETIX.Financeira.CP.Dominio.RazaoCredorCampoDTO)
    Function ObterValores(parFiltros As RazaoCredorFiltroDTO, parDatabaseMovto As DAODatabase) As List(Of RazaoCredorCampoDTO)
    Function ObterSQLMovimentacao(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String
    Function ObterSQLResumoOrdemBancaria(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String
    Function ObterSQLMovimentacaoOrdemBancaria(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String
    Function ObterSQLDocumentos(parFiltros As RazaoCredorFiltroDTO, parDataBaseMovto As DAODatabase) As String
    ''' <summary>
    ''' ObterSQLFiltroCredor alone also takes a table name, so its condition is built for a given
    ''' table.
    ''' </summary>
    Function ObterSQLFiltroCredor(parFiltros As RazaoCredorFiltroDTO, parNomeTabela As String, parDataBaseMovto As DAODatabase) As String

End Interface

Imports VBLibrary

''' <summary>
''' The contract of RelacaoContasBancariasServico, as its members implement it.
''' </summary>
Public Interface IRelacaoContasBancariasServico
    Inherits IDisposable

    Function ObterTodos(parListacdUnidadeGestora As String, parRestricaoFiltro As String, parDatabaseMvto As DAODatabase) As ICollection(Of RelacaoContasBancariasViewModel)

End Interface

' Declares one disposable listing. Units arrive as a single String in parListacdUnidadeGestora,
' along with a String restriction, and the result is an ICollection.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IRelacaoContasBancariasDao
    Inherits IDisposable

    Function ObterTodos(ByVal parListacdUnidadeGestora As String,
                        ByVal parRestricaoFiltro As String,
                        ByVal parDatabaseMvto As DAODatabase) As ICollection(Of RelacaoContasBancarias)

End Interface

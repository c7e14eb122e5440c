' Declares one query that returns ConferenciaDespesaPorSubfuncaoDTO values for a String list of
' group ids and a Short reference month.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IConferenciaDespesaPorSubfuncaoDAO
    Inherits IDisposable
    Function ObterValores(ByVal parListaIdGrupos As String, ByVal parMesReferencia As Short, ByVal parDatabaseMvto As DAODatabase) As ICollection(Of ConferenciaDespesaPorSubfuncaoDTO)
End Interface

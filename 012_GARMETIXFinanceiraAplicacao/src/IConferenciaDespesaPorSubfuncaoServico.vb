' Single query that returns a SULibrary.clsContainer of values for a Short conference type and
' reference month, read through the movement database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IConferenciaDespesaPorSubfuncaoServico
    Inherits IDisposable

    Function ObterValores(ByVal parTipoConferenciaEducacao As Short, ByVal parMesReferencia As Short, ByVal parDatabaseMvto As DAODatabase) As SULibrary.clsContainer

End Interface

' Declares one query returning the ElementoComum list for a current-account code.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports System.Collections.Generic

Public Interface IContaCorrenteDAO
    Inherits IDisposable

    Function ObterElementosComum(parCdContaCorrente As Integer, parDatabasePPA As DAODatabase) As List(Of ElementoComum)

End Interface

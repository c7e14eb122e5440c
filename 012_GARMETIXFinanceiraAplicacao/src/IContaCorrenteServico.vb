' Common element lookups for a current account: two parallel lists, of Short ids and of String
' field descriptions, for a TCE account code, and a list of ElementoComum objects.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface IContaCorrenteServico
    Inherits IDisposable

    Function ObterListaIdElementoComum(ByVal parCdContaCorrenteTCE As Integer, ByVal parDataBasePPA As DAODatabase) As List(Of Short)
    Function ObterListaDsCampoElementoComum(ByVal parCdContaCorrenteTCE As Integer, ByVal parDataBasePPA As DAODatabase) As List(Of String)

    Function ObterListaElementoComum(ByVal parCdContaCorrente As Integer, ByVal parDatabasePPA As DAODatabase) As List(Of ElementoComum)

End Interface

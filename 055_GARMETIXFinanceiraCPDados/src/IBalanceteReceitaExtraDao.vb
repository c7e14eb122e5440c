' Declares a disposable builder that turns a revenue filter DTO into SQL text for inflows, and
' leaves running that SQL to the caller.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IBalanceteReceitaExtraDao
    Inherits IDisposable

    Function ObterSQLIngressos(parFiltro As BalanceteReceitaExtraFiltroDTO) As String

End Interface

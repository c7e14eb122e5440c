' Declares a disposable builder that turns an expense filter DTO into SQL text for outflows, and
' leaves running that SQL to the caller.
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Interface IBalanceteDespesaExtraDao
    Inherits IDisposable

    Function ObterSQLDispendios(parFiltro As BalanceteDespesaExtraFiltroDTO) As String

End Interface

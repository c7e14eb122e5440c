Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' The contract of BalanceteDespesaExtraServico, as its members implement it.
''' </summary>
Public Interface IBalanceteDespesaExtraServico
    Inherits IDisposable

    Function ObterSQLDispendios(parFiltro As BalanceteDespesaExtraFiltroDTO) As String

End Interface

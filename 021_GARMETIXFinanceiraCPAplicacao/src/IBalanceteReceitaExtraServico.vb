Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' The contract of BalanceteReceitaExtraServico, as its members implement it.
''' </summary>
Public Interface IBalanceteReceitaExtraServico
    Inherits IDisposable

    Function ObterSQLIngressos(parFiltro As BalanceteReceitaExtraFiltroDTO) As String

End Interface

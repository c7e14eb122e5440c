Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' The contract of RelConferenciaFonteRecursosRSServico, as its members implement it.
''' </summary>
Public Interface IRelConferenciaFonteRecursosRSServico

    Function ObterSaldoPorFonteRecursos(pardtInicial As String, pardtFinal As String, parListaSaldoZerado As Boolean) As SULibrary.clsContainer
    Function ObterEmpenhosIncorretos(pardtInicial As String, pardtFinal As String) As SULibrary.clsContainer

End Interface

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' The contract of RelConferenciaDDRFonteRecursosSCServico, as its members implement it.
''' </summary>
Public Interface IRelConferenciaDDRFonteRecursosSCServico

    Function ObterSaldoPorFonteRecursos(pardtInicial As String, pardtFinal As String) As SULibrary.clsContainer

End Interface

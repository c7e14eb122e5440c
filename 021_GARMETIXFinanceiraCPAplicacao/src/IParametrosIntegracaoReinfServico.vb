Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

''' <summary>
''' The contract of ParametrosIntegracaoReinfServico, as its members implement it.
''' </summary>
Public Interface IParametrosIntegracaoReinfServico

    Function IntegracaoAtiva() As Boolean

End Interface

' Reports whether Reinf integration is switched on for the current exercise, by asking a new
' ParametrosIntegracaoREINF about the year in ParametrosSistema.Exercicio.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class ParametrosIntegracaoReinfServico
    Implements IParametrosIntegracaoReinfServico

    Public Function IntegracaoAtiva() As Boolean Implements IParametrosIntegracaoReinfServico.IntegracaoAtiva
        Dim parametros As New ParametrosIntegracaoREINF

        Return parametros.IntegracaoReinfAtiva(ParametrosSistema.Exercicio)
    End Function
End Class

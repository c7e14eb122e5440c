' Turns the repository's SQL text into typed history lists. Each method takes the query from
' clsHistoricoIntegracaoRepository and runs it through clsSQL.EnumeraSql into the matching
' view-model row type. It then materializes the result with ToList, so the controller holds a
' ready list.
Imports [AS].Comum

Public Class clsHistoricoIntegracaoService

    Public Shared Function CarregarHistoricoContratos(ByVal anoContrato As Integer, ByVal numeroContrato As Integer) As List(Of clsHistoricoIntegracaoViewModel.clsHistoricoIntegracaoContrato)
        Return clsSQL.EnumeraSql(Of clsHistoricoIntegracaoViewModel.clsHistoricoIntegracaoContrato)(clsHistoricoIntegracaoRepository.RetornaHistoricoContrato(anoContrato, numeroContrato)).ToList
    End Function

    ''' <summary>
    ''' Arguments pass through in the caller's order; the repository reorders contract number and
    ''' year for its placeholders.
    ''' </summary>
    Public Shared Function CarregarHistoricoTermoAditivo(ByVal anoTermoAditivo As Integer, ByVal numeroTermoAditivo As Integer,
                                                         ByVal anoContrato As Integer, ByVal numeroContrato As Integer) As List(Of clsHistoricoIntegracaoViewModel.clsHistoricoIntegracaoTermoAditivo)
        Return clsSQL.EnumeraSql(Of clsHistoricoIntegracaoViewModel.clsHistoricoIntegracaoTermoAditivo)(clsHistoricoIntegracaoRepository.RetornaHistoricoTermoAditivo(anoTermoAditivo, numeroTermoAditivo,
                                                                                                                                                                     anoContrato, numeroContrato)).ToList
    End Function

End Class

' Cancels a record by posting a CancelarJson to
' "/servicosGerais/cancelarPorCodigoRegistroInformacao". It returns the reply parsed as
' RetornoARQJson, or Nothing after the failure has been passed to LancaMsgInterrupcao.
Imports System.Net
Imports Newtonsoft.Json
Imports [AS].Comum

Public Module CancelarServico
    Public Function Cancela(ByVal WebClient As WebClient,
                            ByVal Parametros As CancelarJson) As RetornoARQJson
        Try
            Return JsonConvert.DeserializeObject(Of RetornoARQJson)(WebClient.ExecutaPost("/servicosGerais/cancelarPorCodigoRegistroInformacao", JsonConvert.SerializeObject(Parametros, Formatting.Indented), True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar o cancelamento.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            Return Nothing
        End Try
    End Function
End Module

' Serializes an EstornoPagamentoEmpenhoJson, posts it to
' /execucaoorcamentaria/estornopagamento/enviar and deserializes the returned text into a
' RetornoARQJson. The route segment is estornopagamento, not the module name.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module EstornoPagamentoEmpenhoServico

    Public Function EstornoPagamentoEmpenho(WebClient As WebClient, Parametros As EstornoPagamentoEmpenhoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/estornopagamento/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Estorno do Pagamento.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Exceptions are not rethrown from here. The caller sees Nothing after the message
            ' built from the exception text has been raised.
            Return Nothing
        End Try
    End Function

End Module

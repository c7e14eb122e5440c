' Serializes a PagamentoEmpenhoJson as indented JSON, posts it to
' /execucaoorcamentaria/pagamentoempenho/enviar and converts the reply into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module PagamentoEmpenhoServico

    Public Function PagamentoEmpenho(WebClient As WebClient, Parametros As PagamentoEmpenhoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/pagamentoempenho/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Pagamento.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Nothing signals that a step in the Try block threw. The exception text is appended
            ' after a line break in the message raised first.
            Return Nothing
        End Try
    End Function

End Module

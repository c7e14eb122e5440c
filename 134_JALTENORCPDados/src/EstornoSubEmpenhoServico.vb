' Posts an EstornoSubEmpenhoJson as indented JSON to
' /execucaoorcamentaria/estornosubempenho/enviar through the caller's WebClient and returns the
' parsed RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module EstornoSubEmpenhoServico

    Public Function EstornoSubEmpenho(WebClient As WebClient, Parametros As EstornoSubEmpenhoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/estornosubempenho/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Estorno do Subempenho.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' On any exception in the Try block, the exception text is appended to the message
            ' after a line break. Nothing is then returned, so callers must check for it.
            Return Nothing
        End Try
    End Function

End Module

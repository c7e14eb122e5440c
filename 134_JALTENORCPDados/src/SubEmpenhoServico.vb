' Serializes a SubEmpenhoJson as indented JSON, posts it to
' /execucaoorcamentaria/subempenho/enviar through the given WebClient and deserializes the
' response into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module SubEmpenhoServico

    Public Function SubEmpenho(WebClient As WebClient, Parametros As SubEmpenhoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/subempenho/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Subempenho.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Any exception from the three steps is reported with its text. Nothing is then
            ' returned in place of a result, so callers must test for it.
            Return Nothing
        End Try
    End Function

End Module

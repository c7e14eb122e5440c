' Serializes an EmpenhoJson as indented JSON, posts it to /execucaoorcamentaria/empenho/enviar
' with the given WebClient and deserializes the response into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module EmepnhoServico

    Public Function Empenho(WebClient As WebClient, Parametros As EmpenhoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/empenho/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Empenho.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' A failure in any of the three steps ends here, so the caller gets Nothing rather
            ' than a partial result.
            Return Nothing
        End Try
    End Function

End Module

' Posts a LiquidacaoJson as indented JSON to /execucaoorcamentaria/liquidacao/enviar through the
' caller's WebClient and deserializes the response text into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module LiquidacaoServico

    Public Function Liquidacao(WebClient As WebClient, Parametros As LiquidacaoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/liquidacao/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados da Liquidaão.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Whichever step throws, the caller gets Nothing once the message carrying the
            ' exception text has been shown.
            Return Nothing
        End Try
    End Function

End Module

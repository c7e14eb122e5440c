' Posts an EstornoLiquidacaoJson as indented JSON to
' /execucaoorcamentaria/estornoliquidacao/enviar through the supplied WebClient and reads the
' answer back as a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module EstornoLiquidacaoServico

    Public Function EstornoLiquidacao(WebClient As WebClient, Parametros As EstornoLiquidacaoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/estornoliquidacao/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Estorno da Liquidação.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Nothing is the failure signal. Exceptions from serializing, posting and parsing are
            ' not rethrown here; their text only goes into the message.
            Return Nothing
        End Try
    End Function

End Module

' Sends an EstornoEmpenhoJson, serialized with indentation, to
' /execucaoorcamentaria/estornoempenho/enviar and converts the server's reply into a
' RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module EstornoEmpenhoServico

    Public Function EstornoEmpenho(WebClient As WebClient, Parametros As EstornoEmpenhoJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/execucaoorcamentaria/estornoempenho/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Estorno do Empenho.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' The message shown carries the exception text. After it, Nothing is returned, so a
            ' Nothing result means one of the steps in the Try block threw.
            Return Nothing
        End Try
    End Function

End Module

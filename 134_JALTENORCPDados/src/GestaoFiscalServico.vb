' Sends the GestaoFiscalDTOJson payload, serialized with indentation, to /gestaofiscal/enviar and
' turns the server reply into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module GestaoFiscalServico

    Public Function GestaoFiscal(WebClient As WebClient, Parametros As GestaoFiscalDTOJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/gestaofiscal/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados da Gestão Fiscal.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Callers receive Nothing whenever serialization, the POST or deserialization throws,
            ' once the message with the exception text has been raised.
            Return Nothing
        End Try
    End Function


End Module

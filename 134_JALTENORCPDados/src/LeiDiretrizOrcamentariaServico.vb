' Serializes a LeiDiretrizOrcamentariaDTOJson with indentation and posts it to
' /planejamento/leidiretrizesanual/enviar, a route whose name differs from the module's, then
' parses the reply into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module LeiDiretrizOrcamentariaServico

    Public Function EnviarLeiDiretrizOrcamentaria(WebClient As WebClient, Parametros As LeiDiretrizOrcamentariaDTOJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/planejamento/leidiretrizesanual/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados da Lei de Diretrizes Orçamentárias.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Failures are not rethrown. The exception text goes into the message, and Nothing
            ' reaches the caller instead of a result.
            Return Nothing
        End Try
    End Function

End Module

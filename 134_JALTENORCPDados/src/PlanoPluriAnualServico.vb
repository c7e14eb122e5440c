' Posts a PlanoPluriAnualDTOJson as indented JSON to /planejamento/planoplurianual/enviar through
' the caller's WebClient and parses the server reply into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module PlanoPluriAnualServico

    Public Function PlanoPluriAnual(WebClient As WebClient, Parametros As PlanoPluriAnualDTOJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/planejamento/planoplurianual/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do PPA - Plano Plurianual.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Errors from any of the three steps are not rethrown. After the message with the
            ' exception text, the caller gets Nothing.
            Return Nothing
        End Try
    End Function

End Module

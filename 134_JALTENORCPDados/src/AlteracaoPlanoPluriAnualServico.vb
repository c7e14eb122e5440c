' Posts the alteration payload as indented JSON to /planejamento/alteracaoplanoplurianual/enviar
' through the caller's WebClient, then parses the reply text into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module AlteracaoPlanoPluriAnualServico

    Public Function AlteracaoPlanoPluriAnual(WebClient As WebClient, Parametros As AlteracaoPlanoPluriAnualDTOJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/planejamento/alteracaoplanoplurianual/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados da Alteração do PPA - Plano Plurianual.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Errors from serializing, posting or parsing all end up here. Once
            ' LancaMsgInterrupcao has shown the exception text and returned, the caller gets
            ' Nothing and must test for it.
            Return Nothing
        End Try
    End Function


End Module

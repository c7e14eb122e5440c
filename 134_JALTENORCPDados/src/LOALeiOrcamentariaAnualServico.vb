' Posts the LOALeiOrcamentariaAnualDTOJson payload as indented JSON to
' /planejamento/leiorcamentariaanual/enviar through the given WebClient and parses the reply into
' a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module LOALeiOrcamentariaAnualServico

    Public Function LOALeiOrcamentariaAnual(WebClient As WebClient, Parametros As LOALeiOrcamentariaAnualDTOJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/planejamento/leiorcamentariaanual/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados da LOA - Lei Orçamentária Anual.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' Any exception in the three steps is turned into a message with its text. The
            ' function then yields Nothing, which callers must test before use.
            Return Nothing
        End Try
    End Function

End Module

' Sends a MetafisicaRealizadaDTOJson, serialized with indentation, to
' /planejamento/metafisicarealizada/enviar through the given WebClient and parses what the server
' returns into a RetornoARQJson.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module MetaFisicaRealizadaServico

    Public Function EnviarMetaFisicaRealizada(WebClient As WebClient, Parametros As MetafisicaRealizadaDTOJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/planejamento/metafisicarealizada/enviar",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados da Metafisica Realizada.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            ' An exception from serializing, posting or parsing is reported with its text, and
            ' Nothing is returned, so callers must check for it.
            Return Nothing
        End Try
    End Function

End Module

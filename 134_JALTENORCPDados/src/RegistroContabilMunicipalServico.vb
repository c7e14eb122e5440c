' Sends municipal accounting records to the server as a keyed package.
' EnviarRegistroContabilMunicipal first calls ObterChaveEnvioRegistroContabilMunicipal for a
' package key, puts the key on the WebClient's query string, posts the list to enviarParcial and
' returns the reply stamped with that key. FinalizarEnviarRegistroContabilMunicipal posts its own
' DTO to finalizarEnvio as a separate call. Each function reports exceptions through
' LancaMsgInterrupcao and returns Nothing.
Imports System.Net
Imports [AS].Comum
Imports JALTENOR.CP.Dominio

Public Module RegistroContabilMunicipalServico

    Public Function EnviarRegistroContabilMunicipal(WebClient As WebClient, Parametros As List(Of RegistroContabilMunicipalDTOJson)) As RetornoARQJson
        Try
            ' A key is requested on every call of this function and is never reused from an
            ' earlier call.
            Dim chavePacote = ObterChaveEnvioRegistroContabilMunicipal(WebClient)

            ' The parameter is added to the QueryString collection of the WebClient instance
            ' itself. That collection outlives this call, and nothing here removes the entry
            ' afterwards.
            WebClient.QueryString.Add("chavePacote", chavePacote)
            Dim result = Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/registroscontabeis/municipais/enviarParcial",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))

            ' The key is copied onto the result so the caller gets it together with the reply. If
            ' the reply deserializes to Nothing, this assignment throws and the Catch block
            ' handles it.
            result.chavePacote = chavePacote
            Return result
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar transferir os dados do Registro Contábel Municipal.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            Return Nothing
        End Try
    End Function

    Public Function FinalizarEnviarRegistroContabilMunicipal(WebClient As WebClient, Parametros As RegistroContabilMunicipalFinalizarEnvioDTOJson) As RetornoARQJson
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson) _
                (WebClient.ExecutaPost("/registroscontabeis/municipais/finalizarEnvio",
                Newtonsoft.Json.JsonConvert.SerializeObject(Parametros, Newtonsoft.Json.Formatting.Indented),
                True))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível finalizar o envio do Registro Contábel Municipal.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            Return Nothing
        End Try
    End Function

    Public Function ObterChaveEnvioRegistroContabilMunicipal(WebClient As WebClient) As String

        Try

            Dim result = WebClient.ExecutaGet("/registroscontabeis/municipais/iniciarEnvio", WebClient.Headers)
            ' Parses in two stages. The GET reply is read as a RetornoARQJson and handed to
            ' RetornoTCEServico.PesquisaRetorno. The bodyResponse string of what that returns is
            ' then deserialized again to read chavePacote.
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson)(RetornoTCEServico.PesquisaRetorno(WebClient, Newtonsoft.Json.JsonConvert.DeserializeObject(Of RetornoARQJson)(result)).bodyResponse).chavePacote

        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível Obter a chave de envio do Registro Contábil Municipal.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            Return Nothing
        End Try

    End Function

End Module

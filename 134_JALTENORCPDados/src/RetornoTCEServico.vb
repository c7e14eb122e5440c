' Asks "/obterRetorno" for the outcome of a submission, using the idRetorno from an earlier
' RetornoARQJson reply, and parses the JSON answer into RetornoTCEJson.
Imports System.Collections.Specialized
Imports System.Net
Imports Newtonsoft.Json
Imports [AS].Comum

Public Module RetornoTCEServico
    Public Function PesquisaRetorno(ByVal WebClient As WebClient,
                                    ByVal RetornoARQ As RetornoARQJson) As RetornoTCEJson
        Dim Parametros As New NameValueCollection
        ' This read happens before the Try, so a Nothing RetornoARQ raises NullReferenceException
        ' to the caller instead of going through the failure message.
        Parametros.Add("idRetorno", RetornoARQ.idRetorno)
        Try
            Return JsonConvert.DeserializeObject(Of RetornoTCEJson)(WebClient.ExecutaGet("/obterRetorno", Parametros))
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar a pesquisa pelo retorno do registro.{0}{1}", Environment.NewLine, ex.Message), Nothing)
            Return Nothing
        End Try
    End Function
End Module

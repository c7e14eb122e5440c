' Logs in by posting the credentials to "/autenticacao". The returned identifier is stored as an
' "idAutenticacao" header on the given WebClient, so later requests through that same client carry
' it.
Imports System.Net
Imports Newtonsoft.Json
Imports [AS].Comum

Public Module AutenticacaoServico
    Private WebClient As WebClient

    Public Sub Autentica(ByVal WebClient As WebClient,
                         ByVal Parametros As AutenticacaoJson)
        Try
            Dim idAutenticacao As String = WebClient.ExecutaPost("/autenticacao", JsonConvert.SerializeObject(Parametros, Formatting.Indented))
            ' WebHeaderCollection.Add appends to an existing header value, so authenticating twice
            ' on one client leaves both identifiers in the header.
            WebClient.Headers.Add("idAutenticacao", idAutenticacao)
        Catch ex As Exception
            LancaMsgInterrupcao(String.Format("Não foi possível efetuar a autenticação com o servidor.{0}{1}", Environment.NewLine, ex.Message))
        End Try
    End Sub
End Module

' Builds WebClients and sends JSON GET/POST requests. It also assembles multipart bodies in a
' fixed order: InicializaMultiPart sets the header and returns the boundary, AdicionaFormData and
' AdicionaFormDataArquivo append parts, and FinalizaMultiPart closes the body. The finished
' StringBuilder can then be sent with ExecutaPost using atualizarContentType False, so the
' multipart header is kept.
Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports SULibrary

Public Class clsWebClientService
	''' <summary>
	''' This encoding is applied to each client CriaWebClient creates. Both Execute methods then use
	''' the client's encoding to encode requests and decode responses.
	''' </summary>
	Public Shared Property DefaultEncoding As Encoding = Encoding.UTF8

    Public Shared Function CriaWebClient(Optional baseAdress As String = "") As WebClient

        ' This sets the process-wide protocol and leaves it at TLS 1.2 after the method returns.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
        Dim client = supCriaWebClient()
        client.Encoding = DefaultEncoding
        If Not String.IsNullOrEmpty(baseAdress) Then
            client.BaseAddress = baseAdress
        End If

        Return client

    End Function

    Public Shared Function ExecutaPost(client As WebClient, endereco As String, dados As String, Optional atualizarContentType As Boolean = True) As String

        'Se quiser necessário, pode customizar o tipo do contentType
        If atualizarContentType Then
            ' Passing False keeps a Content-Type already set on the client, such as the multipart
            ' header from InicializaMultiPart.
            client.Headers(HttpRequestHeader.ContentType) = "application/json; charset=utf-8"
        End If

        Dim response = client.UploadData(endereco, "POST", client.Encoding.GetBytes(dados))
        Return client.Encoding.GetString(response)

    End Function

    Public Shared Function ExecutaGet(client As WebClient, endereco As String, parametros As NameValueCollection) As String

        client.Headers(HttpRequestHeader.ContentType) = "application/json; charset=utf-8"
        ' Replacing QueryString makes the client append these pairs to the address on each later
        ' request it makes.
        client.QueryString = parametros

        Dim response = client.DownloadData(endereco)

        Return client.Encoding.GetString(response)

    End Function

    Public Shared Function InicializaMultiPart(client As WebClient) As String

        ' The boundary is "----ASBoundary" plus the current tick count in hex, so it differs
        ' between calls.
        Dim boundary = "----ASBoundary" & Now.Ticks.ToString("x")
        client.Headers(HttpRequestHeader.ContentType) = String.Format("multipart/form-data; boundary={0}", boundary)

        Return boundary

    End Function

    Public Shared Sub AdicionaFormData(pacote As StringBuilder, boundary As String, nome As String, valor As String)


        pacote.AppendLine(String.Format("--{0}", boundary))
        pacote.AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", nome))
        pacote.AppendLine()
        pacote.AppendLine(valor)

    End Sub

    Public Shared Sub AdicionaFormDataArquivo(client As WebClient, pacote As StringBuilder, boundary As String, nome As String, nomeArquivo As String, dados As Byte())

        pacote.AppendLine(String.Format("--{0}", boundary))
        pacote.AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""; filename=""{1}""", nome, nomeArquivo))
        pacote.AppendLine("Content-Type: application/octet-stream")
        pacote.AppendLine()
        ' The file bytes are turned into text through the client's encoding before being appended
        ' to the body.
        pacote.AppendLine(client.Encoding.GetString(dados))

    End Sub

    Public Shared Sub FinalizaMultiPart(pacote As StringBuilder, boundary As String)

        ' The closing delimiter is the boundary with two trailing dashes. No parts may be added
        ' after this.
        pacote.Append(String.Format("--{0}--", boundary))

    End Sub

End Class

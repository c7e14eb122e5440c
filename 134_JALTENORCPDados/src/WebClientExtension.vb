' Creates UTF-8 WebClient instances and adds JSON POST, GET with query parameters and multipart
' file upload, each returning the response body as a decoded string. UploadArquivo posts to a
' relative path, so it needs the BaseAddress set by CriaWebClient. It builds its body through the
' private helpers in this order: boundary, file part, text parts, closing delimiter. Headers and
' QueryString stay on the client between calls.
Imports System.Collections.Specialized
imports System.Net
imports System.Runtime.CompilerServices
imports System.Text
Imports SULibrary

Public Module WebClientExtension
    Private Property DefaultEncoding As Encoding = Encoding.UTF8
    ''' <summary>
    ''' The client comes from SULibrary's supCriaWebClient; an empty address leaves BaseAddress
    ''' untouched.
    ''' </summary>
    Public Function CriaWebClient(Optional baseAdress as string = "") As WebClient
        Dim result = supCriaWebClient()
        result.Encoding = DefaultEncoding
        If String.IsNullOrEmpty(baseAdress) = False Then
            result.BaseAddress = baseAdress
        End If
        Return result
    End Function
    <Extension()>
    Public Function ExecutaPost(client As WebClient, endereco As String, dados As String, Optional atualizarContentType As Boolean = True) As String
        ' Passing False keeps an existing Content-Type, such as the multipart header set by
        ' InicializaMultiPart.
        If atualizarContentType Then client.Headers(HttpRequestHeader.ContentType) = "application/json; charset=utf-8"
        ' Both the request bytes and the reply are converted with client.Encoding.
        Dim respostaBruta = client.UploadData(endereco, "POST", client.Encoding.GetBytes(dados))
        Dim resultado = client.Encoding.GetString(respostaBruta)
        Return resultado
    End Function
    <Extension()>
    Public Function ExecutaGet(client As WebClient, endereco As String, parametros As NameValueCollection) As String
        client.Headers(HttpRequestHeader.ContentType) = "application/json; charset=utf-8"
        ' QueryString remains on the client and is also appended to later requests made with it.
        client.QueryString = parametros
        Dim respostaByte = client.DownloadData(endereco)
        Dim resultado = client.Encoding.GetString(respostaByte)
        Return resultado
    End Function

    <Extension()>
    Public Function UploadArquivo(client As WebClient, arquivo As Byte(), nome As String, tipo As String) As String
        Dim boundary = InicializaMultiPart(client)
        Dim pacote = New StringBuilder

        ' For nome "nota" and tipo "pdf", the part's filename is "nota.pdf".
        AdicionaFormDataArquivo(client, pacote, boundary, "file", $"{nome}.{tipo}", arquivo)
        AdicionaFormData(pacote, boundary, "nome", nome)
        AdicionaFormData(pacote, boundary, "tipo", tipo)
        FinalizaMultiPart(pacote, boundary)

        Dim resultado = client.ExecutaPost("/arquivo/upload", pacote.ToString, False)
        Return resultado
    End Function

    Private Function InicializaMultiPart(client As WebClient) As String
        ' The suffix is the current tick count in hex, so boundaries vary over time.
        Dim boundary = "----ASBoundary" & Now.Ticks.ToString("x")
        client.Headers(HttpRequestHeader.ContentType) = $"multipart/form-data; boundary={boundary}"
        Return boundary
    End Function

    Private Sub AdicionaFormData(pacote As StringBuilder, boundary As String, nome As String, valor As String)
        pacote.AppendLine($"--{boundary}")
        pacote.AppendLine($"Content-Disposition: form-data; name=""{nome}""")
        pacote.AppendLine()
        pacote.AppendLine(valor)
    End Sub

    Private Sub AdicionaFormDataArquivo(client As WebClient, pacote As StringBuilder, boundary As String, nome As String, nomeArquivo As String, dados As Byte())
        pacote.AppendLine($"--{boundary}")
        pacote.AppendLine($"Content-Disposition: form-data; name=""{nome}""; filename=""{nomeArquivo}""")
        pacote.AppendLine("Content-Type: application/octet-stream")
        pacote.AppendLine()
        pacote.AppendLine(client.Encoding.GetString(dados))
    End Sub

    Private Sub FinalizaMultiPart(pacote As StringBuilder, boundary As String)
        ' The closing delimiter adds two trailing dashes and no final line break.
        pacote.Append($"--{boundary}--")
    End Sub
End Module

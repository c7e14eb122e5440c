' Uploads one file as a hand-built multipart/form-data body. A boundary is chosen and set as the
' content type on the WebClient. The file part and then the "nome" and "tipo" text fields are
' appended in that order to one StringBuilder, a closing delimiter ends the body, and the whole
' text is posted to "/arquivo/upload". The order matters because every part starts with the
' boundary from InicializaMultiPart, and the closing delimiter must come last.
Imports System
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Net.Mime.MediaTypeNames

Public Module UploadServico

    Public Function UploadArquivo(ByVal WebClient As WebClient,
                                  ByVal Parametros As UploadArquivoJson) As String
        Dim boundary As String = InicializaMultiPart(WebClient)

        Dim pacote As StringBuilder = New StringBuilder()

        ' The file name joins nome and tipo with a dot: nome "relatorio" and tipo "pdf" give
        ' "relatorio.pdf".
        AdicionaFormDataArquivo(WebClient, pacote, boundary, "file", String.Format("{0}.{1}", Parametros.nome, Parametros.tipo), Parametros.arquivo)
        AdicionaFormData(pacote, boundary, "nome", Parametros.nome)
        AdicionaFormData(pacote, boundary, "tipo", Parametros.tipo)
        FinalizaMultiPart(pacote, boundary)

        ' There is no Try here, so any failure reaches the caller instead of going through
        ' LancaMsgInterrupcao as in the other service modules. The returned string is treated as
        ' the file id.
        Dim idArquivo As String = WebClient.ExecutaPost("/arquivo/upload", pacote.ToString, False)
        Return idArquivo
    End Function

    Private Function InicializaMultiPart(ByVal WebClient As WebClient) As String
        ' The tick count in lowercase hex makes the boundary vary between calls; for example,
        ' Ticks 255 would give "----ASBoundaryff".
        Dim boundary As String = "----ASBoundary" & Now.Ticks.ToString("x")
        ' This is set on the WebClient's own header collection, so it stays there after the
        ' upload.
        WebClient.Headers(HttpRequestHeader.ContentType) = String.Format("multipart/form-data; boundary={0}", boundary)
        Return boundary
    End Function

    Private Sub AdicionaFormData(ByVal pacote As StringBuilder,
                                 ByVal boundary As String,
                                 ByVal nome As String,
                                 ByVal valor As String)
        ' Each part is a delimiter line, its headers, a blank line, then the value. AppendLine
        ' ends each line with Environment.NewLine.
        pacote.AppendLine(String.Format("--{0}", boundary))
        pacote.AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""", nome))
        pacote.AppendLine()
        pacote.AppendLine(valor)
    End Sub

    Private Sub AdicionaFormDataArquivo(ByVal WebClient As WebClient,
                                        ByVal pacote As StringBuilder,
                                        ByVal boundary As String,
                                        ByVal nome As String,
                                        ByVal nomeArquivo As String,
                                        ByVal dados As Byte())
        pacote.AppendLine(String.Format("--{0}", boundary))
        pacote.AppendLine(String.Format("Content-Disposition: form-data; name=""{0}""; filename=""{1}""", nome, nomeArquivo))
        pacote.AppendLine("Content-Type: application/octet-stream")
        pacote.AppendLine()
        ' The bytes are decoded with WebClient.Encoding so they can sit in the same StringBuilder
        ' as the text parts.
        pacote.AppendLine(WebClient.Encoding.GetString(dados))
    End Sub

    Private Sub FinalizaMultiPart(ByVal pacote As StringBuilder,
                                  ByVal boundary As String)
        ' The closing delimiter adds "--" after the boundary and has no trailing newline.
        pacote.Append(String.Format("--{0}--", boundary))
    End Sub

End Module

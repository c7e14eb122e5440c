' Sends a string payload to a remote API. Each method JSON-encodes the payload and strips quotes
' and backslashes to get a form value "=...". It then POSTs that value or appends it to a GET
' query, and re-decodes the response as UTF-8. Every call uses a fresh ExtendedWebClient with a
' 20-minute timeout.
Imports System.Net
Imports System.Text

Namespace PregaoEletronico
Friend Class Integrar

    Private Const timeout As Integer = 1200000

    Public Function Enviar(ByVal url As String, ByVal convertedData As String) As String
        Dim webClient As New ExtendedWebClient(timeout)
        webClient.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
        ' Example: payload [1,2] serializes to "[1,2]" and becomes ="[1,2]". After removerChrJSON
        ' it is =[1,2]. Quotes or backslashes inside the payload itself are dropped too.
        Dim postData As String = String.Format("={0}", New EntityJsonSerializer().Serialize(convertedData))

        Dim retorno As String = webClient.UploadString(url, removerChrJSON(postData))

        webClient.Headers.Clear()
        Return convertUTF8(retorno)
    End Function

    Public Function EnviarFornecedor(ByVal url As String, ByVal convertedData As String) As String
        Dim webClient As New ExtendedWebClient(timeout)
        webClient.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
        Dim postData As String = String.Format("={0}", New EntityJsonSerializer().Serialize(convertedData))

        ' Yields a query such as ?idsFornecedor=[1,2], sending the same value as a GET parameter.
        Dim retorno As String = webClient.DownloadString(url & "?idsFornecedor" & removerChrJSON(postData))

        webClient.Headers.Clear()
        Return convertUTF8(retorno)
    End Function

    Public Function Retorno(ByVal url As String, ByVal convertedData As String) As String
        Dim webClient As New ExtendedWebClient(timeout)
        webClient.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
        Dim postData As String = String.Format("={0}", New EntityJsonSerializer().Serialize(convertedData))

        Dim resultado As String = webClient.DownloadString(url & "?ids" & removerChrJSON(postData))

        webClient.Headers.Clear()
        Return convertUTF8(resultado)
    End Function

    ''' <summary>
    ''' Turns the response back into bytes of the system default code page and reads them as UTF-8.
    ''' Text that arrived as UTF-8 but was decoded with that code page then shows the intended
    ''' characters.
    ''' </summary>
    Private Shared Function convertUTF8(retorno As String) As String
        Dim win1252 As Encoding = System.Text.Encoding.Default

        Dim bytes As Byte() = win1252.GetBytes(retorno)
        Return Encoding.UTF8.GetString(bytes)
    End Function

    ''' <summary>
    ''' Keeps every character except double quotes and backslashes, in order; an empty input returns
    ''' Nothing.
    ''' </summary>
    Private Shared Function removerChrJSON(json As String) As String
        Dim retorno As String = Nothing
        Dim i As Integer = 0
        While i < json.Length
            Select Case json.Chars(i)
                Case """"c, "\"c
                    i = i + 1
                    Continue While
            End Select
            retorno &= json.Chars(i)
            i = i + 1
        End While
        Return retorno
    End Function

End Class
End Namespace

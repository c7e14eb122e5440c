' Downloads one of two things from an absolute URL: a JSON document deserialized into a requested
' type, or a file saved to disk. Each call creates its own WebClient. Both methods force TLS 1.2
' for the length of the call and restore the process-wide ServicePointManager protocol in Finally,
' so other connections in the process keep their setting even when the download fails.
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports SULibrary

Public Class ImportacaoDadosWS

    Public Function ObterJSON(Of T)(parURL As String) As T
        ' Implementação de segurança para o Web Service
        Dim vcSegurancaPadrao As SecurityProtocolType = ServicePointManager.SecurityProtocol
        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim webClientImportacao As WebClient = supCriaWebClient()
            webClientImportacao.Encoding = Encoding.UTF8
            Dim vcResultado As String = webClientImportacao.DownloadString(parURL)
            Return JsonConvert.DeserializeObject(Of T)(vcResultado)
        Catch ex As WebException
            ' If the reporter returns instead of throwing, control leaves the Catch and the
            ' function yields the default of T.
            sugRepassaMensagemExcecao("Não foi possível conectar ao webservice: " & ex.Message)
        Catch ex As Exception
            sugRepassaMensagemExcecao(ex)
        Finally
            ServicePointManager.SecurityProtocol = vcSegurancaPadrao
        End Try
    End Function

    Public Function ObterArquivo(parUrl As String, parNomeArquivo As String, parDiretorio As String) As Boolean
        ' Implementação de segurança para o Web Service
        Dim vcSegurancaPadrao As SecurityProtocolType = ServicePointManager.SecurityProtocol
        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim webClientImportacao As WebClient = supCriaWebClient()
            ' The target path is plain concatenation, so parDiretorio needs a trailing separator.
            webClientImportacao.DownloadFile(parUrl, parDiretorio & parNomeArquivo)
            Return True
        Catch ex As WebException
            sugRepassaMensagemExcecao("Não foi possível conectar à URL passada para download do arquivo: " & ex.Message)
            Return False
        Catch ex As Exception
            sugRepassaMensagemExcecao(ex)
            Return False
        Finally
            ServicePointManager.SecurityProtocol = vcSegurancaPadrao
        End Try
    End Function

End Class

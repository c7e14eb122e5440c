''' <summary>
''' Sends a file's bytes, encoded as Base64, to the arquivoFisicoWS service. enviarArquivo first
''' fetches a fresh token through clsBO_WS_ObterToken, then builds the enviarArquivo body with that
''' token, the competencia and the encoded file, and posts it to the base address in
''' frmTransmitir._Dados.dsEnderecoWS. Any exception, including one raised while getting the token,
''' is caught and becomes an empty Status with the exception text in Mensagem. Callers must
''' therefore check both properties instead of waiting for an error.
''' </summary>
Public Class clsBO_WS_EnviarArquivo
    Private _Status As String
    Private _Mensagem As String

    Private _controleTexto As New FENRETEC.clsBO_ControleTexto

    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
        End Set
    End Property

    Public Property Mensagem() As String
        Get
            Return _Mensagem
        End Get
        Set(value As String)
            _Mensagem = value
        End Set
    End Property

    Public Sub enviarArquivo(ByVal competencia As String, ByVal nomeArquivo As String, ByVal bytesDoAquivoQueSeraConvertidoParaBase64() As Byte)

        Dim WS As New clsHelper_WebServicesRun

        Dim TokenSoap As New FENRETEC.clsBO_WS_ObterToken
        Dim ascii As New System.Text.UTF8Encoding()

        Try
            ' Must run before the body is built, because the body and the WSRequest call both use
            ' TokenSoap.ChaveToken.
            TokenSoap.obterToken()

            ' For example, the bytes 1, 2, 3 become "AQID" inside the arquivo element. The file
            ' name and competencia are inserted without escaping.
            Dim XmlBody As String = "<arq:enviarArquivo>" & _
                                    "   <chaveToken>" & TokenSoap.ChaveToken & "</chaveToken>" & _
                                    "   <competencia>" & competencia & "</competencia> " & _
                                    "   <arquivoFisico>" & _
                                    "       <nomeArquivo>" & nomeArquivo & "</nomeArquivo>" & _
                                    "       <arquivo>" & Convert.ToBase64String(bytesDoAquivoQueSeraConvertidoParaBase64) & "</arquivo>" & _
                                    "   </arquivoFisico>" & _
                                    "</arq:enviarArquivo> "

            Status = ""
            Mensagem = ""

            WS.EndPoint = frmTransmitir._Dados.dsEnderecoWS & "arquivoFisicoWS"
            WS.Method = "enviarArquivo"
            WS.Body = XmlBody
            WS.Xmlns = "arq"
            WS.XmlnsURL = "http://arquivofisico.ws.tce.sc.gov.br/"
            WS.WSRequest(TokenSoap.ChaveToken, String.Empty, False, "")
            Me.Status = WS.Status
            Me.Mensagem = WS.Mensagem

        Catch ex As Exception
            Me.Status = ""
            Me.Mensagem = ex.Message
        End Try
    End Sub

End Class

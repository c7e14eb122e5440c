' Talks to SOAP token web services. Each public operation builds an XML body for one remote
' method, sets EndPoint, Method, Body, Xmlns and XmlnsURL on a fresh DadosTokenService, calls
' WSRequest on it, then copies that helper's Status, Mensagem and Dados back onto itself or onto a
' Token. WSRequest wraps the body in a SOAP envelope with a WS-Security header from GetWSHeader,
' gzip-compresses it, posts it, and parses status, mensagem and the dados key/value entries from
' the reply. GetWSHeader reads the shared filtros, which obterToken sets, to pick the credentials.
' validarSchema saves an outgoing document to disk and validates it against the schema embedded in
' the service WSDL, and two WebRequest/WebResponse wrappers add gzip on send and decompression on
' receive.
Imports System.IO
Imports System.Net
Imports JALTENOR.AR.Dominio
Imports System.Xml
Imports System.Net.Security
Imports System.Text
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Security
Imports System.IO.Compression
Imports System.Xml.Linq
Imports System.Xml.Schema
Imports System.Text.RegularExpressions
Imports System.Net.Security.RemoteCertificateValidationCallback
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Security
Imports System.Xml.XPath


Public Class DadosTokenService
    ''' <summary>
    ''' Request settings read by WSRequest (_Body, _Xmlns, _XmlnsURL) and the outcome it writes
    ''' (_Status, _Mensagem); WSRequest leaves _Status empty when anything in its send/parse block
    ''' throws.
    ''' </summary>
    Private _Body As String, _Xmlns As String, _XmlnsURL As String, _Status As String, _Mensagem As String
    ''' <summary>
    ''' When True, WSRequest stores each dados value as its inner XML markup instead of its plain
    ''' text.
    ''' </summary>
    Private _RetornoXML As Boolean = False
    ''' <summary>
    ''' Filled by WSRequest from the reply's dados entries; keys must be unique per reply because
    ''' Dictionary.Add throws on a repeated key, which WSRequest's handler turns into an empty
    ''' Status.
    ''' </summary>
    Private _Dados As New Dictionary(Of String, String)
    Private _EnderecoXML As String
    ''' <summary>
    ''' Collects schema validation messages from XSDErrors; cleared at the start of each
    ''' validarSchema call.
    ''' </summary>
    Private _msgValidacao As New StringBuilder()
    Private _bodyToken As String
    ''' <summary>
    ''' Token filled and returned by CarregaDadosToken; the same object is returned on every call of
    ''' one instance, so later calls overwrite earlier results.
    ''' </summary>
    Private token As New Token
    ''' <summary>
    ''' Shared by all instances: obterToken stores the caller's filter here and GetWSHeader reads
    ''' its controleInterno flag, so obterToken must run before any header is built without
    ''' mudarCompetencia.
    ''' </summary>
    Public Shared filtros As TransmissaoFiltroDTO

    ''' <summary>
    ''' Exposes the body last built by CancelarToken, which stores it in _bodyToken rather than in a
    ''' local.
    ''' </summary>
    Public Property setBodyToken As String
        Get
            Return _bodyToken
        End Get
        Set(value As String)
            _bodyToken = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the WS-Security header. chaveToken must already be the opening wsse:UsernameToken tag
    ''' made by WSRequest, because this method only adds username, password and the closing tags.
    ''' The mudarCompetencia branch and the controleInterno branch emit the same header with the
    ''' usuarioCI/senhaCI credentials; otherwise usuarioWebService/senhaUsuarioWebService are used.
    ''' The password is sent as PasswordText.
    ''' </summary>
    Private Function GetWSHeader(chaveToken As String, Optional mudarCompetencia As Boolean = False) As String


        If mudarCompetencia Then
            Return "<soapenv:Header>" & vbCrLf &
                           "   <wsse:Security soapenv:mustUnderstand=""1"" xmlns:wsse=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"" xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"">" & vbCrLf & _
                            chaveToken & vbCrLf & _
                           "         <wsse:Username>" & DadosWebServiceLC.usuarioCI & "</wsse:Username>" & vbCrLf & _
                           "         <wsse:Password Type=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"">" & DadosWebServiceLC.senhaCI & "</wsse:Password>" & vbCrLf & _
                           "      </wsse:UsernameToken>" & vbCrLf & _
                           "   </wsse:Security>" & vbCrLf & _
                           "</soapenv:Header>"

        ElseIf filtros.controleInterno Then
            Return "<soapenv:Header>" & vbCrLf &
                           "   <wsse:Security soapenv:mustUnderstand=""1"" xmlns:wsse=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"" xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"">" & vbCrLf & _
                            chaveToken & vbCrLf & _
                           "         <wsse:Username>" & DadosWebServiceLC.usuarioCI & "</wsse:Username>" & vbCrLf & _
                           "         <wsse:Password Type=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"">" & DadosWebServiceLC.senhaCI & "</wsse:Password>" & vbCrLf & _
                           "      </wsse:UsernameToken>" & vbCrLf & _
                           "   </wsse:Security>" & vbCrLf & _
                           "</soapenv:Header>"
        Else
            Return "<soapenv:Header>" & vbCrLf &
                           "   <wsse:Security soapenv:mustUnderstand=""1"" xmlns:wsse=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"" xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"">" & vbCrLf & _
                            chaveToken & vbCrLf & _
                           "         <wsse:Username>" & DadosWebServiceLC.usuarioWebService & "</wsse:Username>" & vbCrLf & _
                           "         <wsse:Password Type=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"">" & DadosWebServiceLC.senhaUsuarioWebService & "</wsse:Password>" & vbCrLf & _
                           "      </wsse:UsernameToken>" & vbCrLf & _
                           "   </wsse:Security>" & vbCrLf & _
                           "</soapenv:Header>"
        End If

    End Function

    ''' <summary>
    ''' Certificate callback installed by WSRequest: a server certificate is accepted only when the
    ''' TLS check reported no policy errors.
    ''' </summary>
    Private Function ServerCertificateValidationCallback(sender As Object, cert As X509Certificate, chain As X509Chain, erro As Security.SslPolicyErrors) As Boolean
        Return erro = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Thin wrapper over Dictionary.Add, so a key that repeats in one reply throws
    ''' ArgumentException.
    ''' </summary>
    Private Sub AddDictionary(parKey As String, parValue As String)
        _Dados.Add(parKey, parValue)
    End Sub

    ''' <summary>
    ''' EndPoint and Method form the request URL as EndPoint/Method?, and Method also selects the
    ''' MethodResponse element read from the reply.
    ''' </summary>
    Public Property EndPoint As String
    Public Property Method As String

    Public Property Body As String
        Get
            Return _Body
        End Get
        Set(value As String)
            _Body = value
        End Set
    End Property

    Public Property Xmlns As String
        Get
            Return _Xmlns
        End Get
        Set(value As String)
            _Xmlns = value
        End Set
    End Property
    Public Property EnderecoXML As String
        Get
            Return _EnderecoXML
        End Get
        Set(value As String)
            _EnderecoXML = value
        End Set
    End Property
    Public Property XmlnsURL As String
        Get
            Return _XmlnsURL
        End Get
        Set(value As String)
            _XmlnsURL = value
        End Set
    End Property

    Public Property Status As String
        Get
            Return _Status
        End Get
        Set(value As String)
            _Status = value
        End Set
    End Property

    Public Property Mensagem As String
        Get
            Return _Mensagem
        End Get
        Set(value As String)
            _Mensagem = value
        End Set
    End Property

    Public Property RetornoXML As Boolean
        Get
            Return _RetornoXML
        End Get
        Set(value As Boolean)
            _RetornoXML = value
        End Set
    End Property
    ''' <summary>
    ''' Dados especificos de cada método
    ''' </summary>
    Public ReadOnly Property Dados As Dictionary(Of String, String)
        Get
            Return _Dados
        End Get
    End Property

    ''' <summary>
    ''' Requests a new token for unidadeGestoraTCE. The returned helper carries the reply's Dados,
    ''' which CarregaDadosToken reads, and its Status; a failed request (empty Status) is reported
    ''' as ERRO. Only OK or ERRO return an object and any other status returns Nothing, so callers
    ''' must check for Nothing before passing the result to CarregaDadosToken.
    ''' </summary>
    Public Function obterToken(unidadeGestoraTCE As String, ByRef pFiltro As TransmissaoFiltroDTO) As DadosTokenService
        Dim locDadosTokenService = New DadosTokenService

        ' Stored before the request because the header builder inside WSRequest reads this shared
        ' filter.
        filtros = pFiltro

        ' codigoUg is concatenated as is, so the value must not contain XML markup characters.
        Dim locBody As String = _
                              "<tok:obterToken> " & vbCrLf & _
                              "   <codigoUg>" & unidadeGestoraTCE & "</codigoUg> " & vbCrLf & _
                              "   <descricaoEmpresaTI>Empresa Exemplo S/A</descricaoEmpresaTI> " & vbCrLf & _
                              "   <descritivoSoftware>Software Exemplo TCE/SC</descritivoSoftware> " & vbCrLf & _
                              "</tok:obterToken> "

        locDadosTokenService.EndPoint = DadosWebServiceLC.caminhoWebService & "tokenWS"
        locDadosTokenService.Method = "obterToken"
        locDadosTokenService.Body = locBody
        locDadosTokenService.Xmlns = "tok"
        locDadosTokenService.XmlnsURL = "http://token.ws.tce.sc.gov.br/"
        ' An empty chaveToken makes WSRequest emit a UsernameToken without a wsu:Id.
        locDadosTokenService.WSRequest(String.Empty, String.Empty)

        Status = locDadosTokenService.Status
        Mensagem = locDadosTokenService.Mensagem

        ' Turns a transport or parse failure into an ERRO status on both this instance and the
        ' returned helper.
        If Status = "" Then
            Status = "ERRO"
            locDadosTokenService.Status = "ERRO"
        End If

        If Status = "OK" Or Status = "ERRO" Then

            Return locDadosTokenService

        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Refreshes posicao and situacao of an existing token from the service. Fields are reset first
    ''' (Posicao -1, empty texts) so a failed call leaves those defaults; token.Status and
    ''' token.Mensagem stay empty even on success, since only this instance's Status and Mensagem
    ''' are updated.
    ''' </summary>
    Public Sub obterSituacaoToken(ByRef token As Token)
        Dim locDadosTokenService = New DadosTokenService

        token.Posicao = -1
        token.Situacao = ""
        token.Status = ""
        token.Mensagem = ""

        Dim locBody As String = "<tok:obterSituacaoToken>" + vbCrLf + "   <chaveToken>" + token.ChaveToken + "</chaveToken>" + vbCrLf + "</tok:obterSituacaoToken>"

        locDadosTokenService.EndPoint = DadosWebServiceLC.caminhoWebService & "tokenWS"
        locDadosTokenService.Method = "obterSituacaoToken"
        locDadosTokenService.Body = locBody
        locDadosTokenService.Xmlns = "tok"
        locDadosTokenService.XmlnsURL = "http://token.ws.tce.sc.gov.br/"
        locDadosTokenService.WSRequest(String.Empty, String.Empty)

        Status = locDadosTokenService.Status
        Mensagem = locDadosTokenService.Mensagem

        If Status = "OK" Then
            ' Runs only on OK; a reply without posicao or situacao throws KeyNotFoundException,
            ' and a non-numeric posicao fails in CInt, neither of which is caught here.
            token.Posicao = CInt(locDadosTokenService.Dados("posicao"))
            token.Situacao = locDadosTokenService.Dados("situacao")
        End If

    End Sub

    ''' <summary>
    ''' carrega o objeto Token conforme os dados contidos no objeto dadosToken
    ''' </summary>
    Public Function CarregaDadosToken(dadosToken As DadosTokenService) As Token
        ' Copies status and message from a helper returned by obterToken into this instance's
        ' token. Any status other than ERRO requires chaveToken, posicao and situacao in Dados,
        ' otherwise the lookup throws; obterToken maps an empty status to ERRO so a failed request
        ' takes the else branch.
        token.Status = dadosToken.Status

        token.Mensagem = dadosToken.Mensagem

        If dadosToken.Status <> "ERRO" Then

            token.ChaveToken = dadosToken.Dados("chaveToken")

            token.Posicao = CInt(dadosToken.Dados("posicao"))

            token.Situacao = dadosToken.Dados("situacao")

        Else

            ' On ERRO the previous key is kept, and is replaced by an empty string only when none
            ' was set, while the position resets to 0.
            If token.ChaveToken Is Nothing Then
                token.ChaveToken = ""
            End If

            token.Posicao = 0
            token.Situacao = ""
        End If
        Return token
    End Function

    ''' <summary>
    ''' Starts the transfer for token.ChaveToken through a separate helper; token is updated only
    ''' when the reply is OK, otherwise its status and message stay as they were.
    ''' </summary>
    Public Sub IniciarTransferencia(ByRef token As Token)
        Dim dadosTokenService = New DadosTokenService
        dadosTokenService.TransferenciaWebService(token.ChaveToken)
        Dim msg As String = "STATUS:" & vbCrLf & vbTab & dadosTokenService.Status & vbCrLf & vbCrLf & "MENSAGEM:" & vbCrLf & vbTab & dadosTokenService.Mensagem & vbCrLf & vbCrLf
        If dadosTokenService.Status = "OK" Then
            token.Status = dadosTokenService.Status
            token.Mensagem = dadosTokenService.Mensagem
        End If
    End Sub

    ''' <summary>
    ''' Calls iniciarTransferencia with the key only in the body; the header is built without a
    ''' wsu:Id.
    ''' </summary>
    Public Sub TransferenciaWebService(locChaveToken As String)
        Dim locDadosTokenService = New DadosTokenService
        Status = ""
        Mensagem = ""

        Dim locBody As String = "<tok:iniciarTransferencia>" + vbCrLf + "   <chaveToken>" + locChaveToken + "</chaveToken>" + vbCrLf + "</tok:iniciarTransferencia>"

        locDadosTokenService.EndPoint = DadosWebServiceLC.caminhoWebService & "tokenWS"
        locDadosTokenService.Method = "iniciarTransferencia"
        locDadosTokenService.Body = locBody
        locDadosTokenService.Xmlns = "tok"
        locDadosTokenService.XmlnsURL = "http://token.ws.tce.sc.gov.br/"
        locDadosTokenService.WSRequest(String.Empty, String.Empty)
        Status = locDadosTokenService.Status
        Mensagem = locDadosTokenService.Mensagem

    End Sub

    ''' <summary>
    ''' Asks the mudarCompetencia service to move unidadeGestoraTCE to competenciaAlterar and shows
    ''' the outcome in a message box. The flag is passed on to WSRequest so that, when True,
    ''' GetWSHeader uses the usuarioCI credentials without consulting filtros.
    ''' </summary>
    Public Sub MudarCompetencia(ByRef competenciaAlterar As String, ByRef unidadeGestoraTCE As String, ByRef mudarCompetencia As Boolean)
        Dim locDadosTokenService = New DadosTokenService
        Dim msg As String

        Dim locBody As String = "<com:mudarCompetencia>" & vbCrLf & _
                                            "   <codigoUg>" & unidadeGestoraTCE & "</codigoUg>" & vbCrLf & _
                                            "   <competenciaDestino>" & competenciaAlterar & "</competenciaDestino>" & vbCrLf & _
                                            "</com:mudarCompetencia>"

        Status = ""
        Mensagem = ""

        locDadosTokenService.EndPoint = DadosWebServiceLC.caminhoWebService & "mudarCompetenciaWS"
        locDadosTokenService.Method = "mudarCompetencia"
        locDadosTokenService.Body = locBody
        locDadosTokenService.Xmlns = "com"
        locDadosTokenService.XmlnsURL = "http://mudarcompetencia.ws.tce.sc.gov.br/"
        locDadosTokenService.WSRequest(String.Empty, String.Empty, False, String.Empty, mudarCompetencia)
        Status = locDadosTokenService.Status
        Mensagem = locDadosTokenService.Mensagem
        ' The STATUS/MENSAGEM text is shown only when the reply is not OK, which includes the
        ' empty status left by a failed request.
        msg = "STATUS:" & vbCrLf & vbTab & Status & vbCrLf & vbCrLf & "MENSAGEM:" & vbCrLf & vbTab & Mensagem & vbCrLf & vbCrLf
        If Status = "OK" Then
            MsgBox("Competencia Alterada.")
        Else
            MsgBox(msg)
        End If
    End Sub

    ''' <summary>
    ''' Cancels the transfer for chaveToken; the key goes both in the body and as the wsu:Id of the
    ''' UsernameToken. Exceptions raised here are shown in a message box instead of propagating, and
    ''' token is then left unchanged.
    ''' </summary>
    Public Sub CancelarToken(ByRef chaveToken As String, ByRef token As Token)
        Try
            Dim locDadosTokenService = New DadosTokenService
            Status = ""
            Mensagem = ""
            _bodyToken = "<tok:cancelarTransferencia>" + vbCrLf + "   <chaveToken>" + chaveToken + "</chaveToken>" + vbCrLf + "</tok:cancelarTransferencia>"

            locDadosTokenService.EndPoint = DadosWebServiceLC.caminhoWebService & "tokenWS"
            locDadosTokenService.Method = "cancelarTransferencia"
            locDadosTokenService.Body = _bodyToken
            locDadosTokenService.Xmlns = "tok"
            locDadosTokenService.XmlnsURL = "http://token.ws.tce.sc.gov.br/"
            locDadosTokenService.WSRequest(chaveToken, String.Empty)
            Status = locDadosTokenService.Status
            Mensagem = locDadosTokenService.Mensagem

            ' Status and message are copied even when the request failed, so an empty token.Status
            ' here signals a failure.
            token.Status = Status
            token.Mensagem = Mensagem
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Set by XSDErrors during validarSchema and reset before each validation.
    ''' </summary>
    Private erros As Boolean

    ''' <summary>
    ''' Finalizes the transfer for pChaveToken, sent both in the body and as the header wsu:Id. An
    ''' empty or Nothing key raises an error before any request, since VB compares Nothing equal to
    ''' an empty string; the result goes only to token, with an empty status reported as ERRO.
    ''' </summary>
    Public Sub finalizarTransferencia(ByRef token As Token, ByRef pChaveToken As String)

        Dim locDadosTokenService = New DadosTokenService

        If pChaveToken = "" Then
            Err.Raise(-2147221504, "[finalizarTransferencia.finalizarTransferencia]", "Propriedade Token não informada")
        End If

        Status = ""
        Mensagem = ""

        Dim locBody As String = _
              "<tok:finalizarTransferencia>" & vbCrLf & _
              "   <chaveToken>" & pChaveToken & "</chaveToken>" & vbCrLf & _
              "</tok:finalizarTransferencia>"

        locDadosTokenService.EndPoint = DadosWebServiceLC.caminhoWebService & "tokenWS"
        locDadosTokenService.Method = "finalizarTransferencia"
        locDadosTokenService.Body = locBody
        locDadosTokenService.Xmlns = "tok"
        locDadosTokenService.XmlnsURL = "http://token.ws.tce.sc.gov.br/"
        locDadosTokenService.WSRequest(pChaveToken, String.Empty)

        If locDadosTokenService.Status = "" Then
            token.Status = "ERRO"
        Else
            token.Status = locDadosTokenService.Status
        End If
        token.Mensagem = locDadosTokenService.Mensagem

    End Sub

    ''' <summary>
    ''' Sends the SOAP call described by EndPoint, Method, Body, Xmlns and XmlnsURL and fills
    ''' Status, Mensagem and Dados from the reply. Missing settings raise errors before the Try
    ''' block, so they reach the caller; any failure inside it, from the network to a reply without
    ''' status or mensagem, leaves Status empty with the exception text in Mensagem. Dados is
    ''' appended to, not cleared, so each call needs a fresh instance, as every caller in this class
    ''' uses. Me.EndPoint refers to the property because the optional endPoint parameter has the
    ''' same name.
    ''' </summary>
    Public Sub WSRequest(chaveToken As String, arquivo As String, Optional enviando As Boolean = False, Optional endPoint As String = "", Optional mudarCompetencia As Boolean = False)

        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim utf8 As New System.Text.UTF8Encoding()
        Dim xml As New XmlDocument
        ' Without a resolver, DTDs and external entities referenced by the reply are not fetched
        ' while parsing.
        xml.XmlResolver = Nothing

        Dim logErrosWebService As New clsHelper_Log

        Dim webBodyEncoding = Text.Encoding.UTF8.BodyName
        ' The opening UsernameToken tag carries the token key as wsu:Id when one is given, and
        ' GetWSHeader appends the credentials after it.
        If chaveToken <> String.Empty Then
            chaveToken = "<wsse:UsernameToken xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"" wsu:Id=""" & chaveToken & """>"
        Else
            chaveToken = "<wsse:UsernameToken>"
        End If

        If Me.EndPoint = "" Then
            Err.Raise(-2147221504, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade EndPoint não informada")
        End If
        If Method = "" Then
            Err.Raise(-2147221504, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade Method não informada")
        End If
        If Body = "" Then
            Err.Raise(-2147221504, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade Body não informada")
        End If
        If Xmlns = "" Then
            Err.Raise(-2147221504, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade Xmlns não informada")
        End If
        If XmlnsURL = "" Then
            Err.Raise(-2147221504, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade XmlnsURL não informada")
        End If

        Status = ""
        Mensagem = ""
        ' Forced to True here, so every request from this method is gzip-compressed and sent with
        ' a gzip Content-Encoding header, whatever the caller passed.
        enviando = True
        Dim locSoap As String
        Dim i As Integer


        ' The envelope declares soapenv plus the service prefix; for example, Xmlns tok with
        ' XmlnsURL U gives xmlns:tok="U", which the tok: elements in Body depend on.
        locSoap = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:" & Xmlns & "=""" & XmlnsURL & """> " & vbCrLf & _
                           GetWSHeader(chaveToken, mudarCompetencia) & vbCrLf & _
                           "   <soapenv:Body> " & vbCrLf & _
                           Body & vbCrLf & _
                           "   </soapenv:Body> " & vbCrLf & _
                           "</soapenv:Envelope>"

        ' ContentLength below is taken from this compressed array.
        Dim a As Byte() = utf8.GetBytes(locSoap)
        If enviando Then
            a = Compress(a)
        End If

        ' Process-wide setting: it replaces any callback installed earlier, including the one from
        ' SetBypassSslCertificateValidation.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ServerCertificateValidationCallback

        ' For example, an EndPoint of caminhoWebService plus tokenWS with Method obterToken posts
        ' to tokenWS/obterToken? under caminhoWebService.
        request = WebRequest.Create(Me.EndPoint & "/" & Method & "?")
        request.Method = "POST"
        request.KeepAlive = False
        request.ContentType = "charset=" & webBodyEncoding

        If enviando Then
            request.Headers.Add(HttpRequestHeader.AcceptEncoding, "gzip, deflate")
            request.Headers.Add(HttpRequestHeader.ContentEncoding, "gzip")
        End If

        request.ContentLength = a.Length
        ' Timeout is in milliseconds, so 100 seconds for connecting and getting the response.
        request.Timeout = 100000
        Try

            If enviando Then

                Using dataStream As Stream = request.GetRequestStream()


                    ' The envelope is gzip-compressed again on the fly while writing; closing the
                    ' GZipStream writes its footer before the request stream is closed.
                    Using destinationStream As New GZipStream(dataStream, CompressionMode.Compress)
                        Dim buffer As Byte() = New UTF8Encoding().GetBytes(locSoap)
                        destinationStream.Write(buffer, 0, buffer.Length)
                        destinationStream.Close()
                    End Using
                End Using
            Else
                Dim requestStream As Stream = request.GetRequestStream()
                requestStream.Write(a, 0, a.Length)
                requestStream.Close()
            End If

            ' The request is logged after it is written, with the wsse:Password content replaced
            ' by ****; Singleline lets the match span line breaks.
            logErrosWebService.Write("[WEB REQUEST]" & vbCrLf & Regex.Replace(locSoap, "(<wsse:Password[^>]*>).*?(</wsse:Password>)", "$1****$2", RegexOptions.Singleline))

            If enviando Then
                Using gzipResponse As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                    Dim rStream As Stream = gzipResponse.GetResponseStream()
                    ' Decompresses according to the response Content-Encoding, matched
                    ' case-insensitively; any other encoding is read as plain UTF-8.
                    If gzipResponse.ContentEncoding.ToLower().Contains("gzip") Then
                        rStream = New GZipStream(rStream, CompressionMode.Decompress)
                    ElseIf gzipResponse.ContentEncoding.ToLower().Contains("deflate") Then
                        rStream = New DeflateStream(rStream, CompressionMode.Decompress)
                    End If
                    Dim content As String = New StreamReader(rStream, utf8).ReadToEnd()
                    xml.InnerXml = content
                    rStream.Close()
                End Using
            Else
                response = CType(request.GetResponse(), HttpWebResponse)
                ' Uncompressed replies are decoded with the same UTF-8 encoding named in the
                ' request.
                xml.Load(New StreamReader((response.GetResponseStream), System.Text.Encoding.GetEncoding(webBodyEncoding)))
            End If

            logErrosWebService.Write("[WEB RESPONSE]" & vbCrLf & xml.InnerXml & vbCrLf & vbCrLf)

            Dim nsmgr As New XmlNamespaceManager(xml.NameTable)
            nsmgr.AddNamespace("soap", "http://schemas.xmlsoap.org/soap/envelope/")

            ' ns2 is bound to the request's own namespace URL, so the XPath below matches only a
            ' MethodResponse element in that namespace.
            nsmgr.AddNamespace("ns2", XmlnsURL)

            ' Takes the first status and mensagem elements in the reply by tag name; if either is
            ' absent, Item(0) is Nothing and the resulting exception is caught below.
            Status = xml.GetElementsByTagName("status").Item(0).InnerText
            Mensagem = xml.GetElementsByTagName("mensagem").Item(0).InnerText

            ' For Method obterToken this reads
            ' soap:Envelope/soap:Body/ns2:obterTokenResponse/return/dados/entry; return, dados,
            ' entry, key and value are matched without a namespace.
            Dim locListaNodes As XmlNodeList = xml.SelectNodes("soap:Envelope/soap:Body/ns2:" + Method + "Response/return/dados/entry", nsmgr)
            For i = 0 To locListaNodes.Count - 1
                ' An entry without key or value makes SelectSingleNode return Nothing and the
                ' access throws, which clears Status below even though it was already read.
                If RetornoXML Then
                    AddDictionary(locListaNodes.Item(i).SelectSingleNode("key").InnerText, locListaNodes.Item(i).SelectSingleNode("value").InnerXml)
                Else
                    AddDictionary(locListaNodes.Item(i).SelectSingleNode("key").InnerText, locListaNodes.Item(i).SelectSingleNode("value").InnerText)
                End If
            Next

        Catch ex As Exception
            ' Any failure clears Status, which callers treat as ERRO or as not OK; Dados may
            ' already hold entries added before the failure.
            Status = ""
            Mensagem = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Validates conteudo against the schema published in the WSDL at EndPoint?wsdl and returns
    ''' True when no validation event was reported. The content is first saved as
    ''' arquivo_dd-MM-yyyy_HH.mm.ss.xml under ArquivosEnviados in the configured folder, with the
    ''' path kept in EnderecoXML, then reloaded from disk. Two calls with the same arquivo within
    ''' one second write to the same file. EndPoint must be set, otherwise the URI is not absolute
    ''' and the Uri constructor throws.
    ''' </summary>
    Public Function validarSchema(conteudo As String, arquivo As String) As Boolean
        Dim webservice As String = EndPoint
        Dim schemas As XmlSchemaSet = New XmlSchemaSet()
        ' Replaces the process-wide certificate callback before downloading the WSDL.
        SetBypassSslCertificateValidation()

        ' método completo: webservice + "?wsdl"
        schemas.Add(GetSchema(New Uri(webservice & "?wsdl")))
        _EnderecoXML = clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivosEnviados\" & arquivo & "_" & Date.Now.ToString("dd-MM-yyyy_HH.mm.ss") & ".xml"

        If Not Directory.Exists(clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivosEnviados") Then
            Directory.CreateDirectory(clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivosEnviados")
        End If

        'Testando se o arquivo existe
        If Not File.Exists(_EnderecoXML) Then
            File.Create(_EnderecoXML).Close()
        End If

        ' WriteAllText replaces any existing content; the file is then parsed by XDocument.Load,
        ' so malformed content throws here instead of being reported through XSDErrors.
        File.WriteAllText(_EnderecoXML, conteudo)
        Dim doc As XDocument = XDocument.Load(_EnderecoXML)
        erros = False
        _msgValidacao.Clear()
        ' With a handler supplied, validation reports problems through XSDErrors rather than
        ' throwing, so erros is the only result signal.
        doc.Validate(schemas, AddressOf XSDErrors)

        If erros Then
            Return False
        Else
            Return True
        End If
    End Function
    '
    ' Summary:
    '     Get schema from uri.
    '
    Public Function GetSchema(uri As Uri) As XmlSchema
        ' Downloads the WSDL text and reads the schema at the root element's first child's first
        ' child, the definitions, types, schema layout; a WSDL laid out differently, or with a
        ' node after the root element, yields a different node. Events raised while reading the
        ' schema go to ValidationCallback, which does nothing, so they are ignored.
        Dim xml As New XmlDocument()
        xml.XmlResolver = Nothing
        Dim wc As New WebClient()
        Dim xmlSc As XmlSchemaSet = New XmlSchemaSet()
        Dim wsdl As String = wc.DownloadString(uri)

        xml.LoadXml(wsdl)

        Dim nsp As String = xml.LastChild.FirstChild.FirstChild.OuterXml
        Dim xsd As XmlSchema = XmlSchema.Read(New StringReader(nsp), AddressOf ValidationCallback)

        Return xsd
    End Function

    '
    ' Summary:
    '     Set validation callback for getting schema.
    '
    Public Shared Sub SetBypassSslCertificateValidation()
        ' Sets the callback for every request in the process, not only for WSDL downloads.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf BypassSslCertificateValidation
    End Sub

    '
    ' Summary:
    '     XML schema error validation callback.
    '
    Public Sub ValidationCallback(sender As Object, args As ValidationEventArgs)
    End Sub

    '
    ' Summary:
    '     Certificate validation callback method.
    '
    Private Shared Function BypassSslCertificateValidation(sender As Object, cert As X509Certificate, chain As X509Chain, [error] As SslPolicyErrors) As Boolean
        ' Accepts a certificate only when no SSL policy error was reported, the same rule as
        ' ServerCertificateValidationCallback.
        Return [error] = SslPolicyErrors.None
    End Function


    '
    ' AUXILIAR
    '
    Private Shared BUFFER_SIZE As Integer = (1024 * 64)

    ''' <summary>
    ''' Gzip-compresses a byte array in memory, writing through a 64 KB buffer; Nothing input throws
    ''' ArgumentNullException.
    ''' </summary>
    Public Shared Function Compress(inputData As Byte()) As Byte()
        If inputData Is Nothing Then
            Throw New ArgumentNullException("inputData NÃO PODE SER NULO")
        End If

        Using compressIntoMs As New MemoryStream()
            ' Disposing the BufferedStream flushes it and disposes the GZipStream, which writes
            ' the gzip footer; ToArray runs only after this Using ends so the footer is included,
            ' and it still works after the MemoryStream is closed.
            Using gzs As New BufferedStream(New GZipStream(compressIntoMs, CompressionMode.Compress), BUFFER_SIZE)
                gzs.Write(inputData, 0, inputData.Length)
            End Using
            Return compressIntoMs.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Validation event handler: records every message, warnings included, and marks the document
    ''' as invalid.
    ''' </summary>
    Private Sub XSDErrors(o As Object, e As ValidationEventArgs)
        Console.WriteLine("{0}", e.Message)
        _msgValidacao.AppendLine(e.Message)
        erros = True
    End Sub

End Class

''' <summary>
''' WebRequest wrapper around an HttpWebRequest: the body written to GetRequestStream is
''' gzip-compressed and GetResponse returns a decompressing response wrapper. Only Method, Headers
''' and ContentType are forwarded, and the caller must close the request stream so the gzip footer
''' is written.
''' </summary>
Public Class HttpWebRequestCompressedTeste
    Inherits System.Net.WebRequest

    Private request As System.Net.HttpWebRequest

    Public Sub New(request As WebRequest)
        ' A request that is not an HttpWebRequest fails the conversion to the field's type here.
        Me.request = request
    End Sub

    Public Overrides Function GetResponse() As WebResponse
        ' The wrapper's constructor performs the actual request, so the response is fetched at
        ' this point.
        Return New HttpWebResponseDecompressedTeste(request)
    End Function
    Public Overrides Function GetRequestStream() As Stream
        Return New GZipStream(request.GetRequestStream(), CompressionMode.Compress)
    End Function

    Public Overrides Property Method As String
        Get
            Return request.Method
        End Get
        Set(value As String)
            request.Method = value
        End Set
    End Property

    Public Overrides Property Headers As WebHeaderCollection
        Get
            Return request.Headers
        End Get
        Set(value As WebHeaderCollection)
            request.Headers = value
        End Set
    End Property

    Public Overrides Property ContentType As String
        Get
            ' ToString on a Nothing ContentType throws, so ContentType must be set before it is
            ' read.
            Return request.ContentType.ToString
        End Get
        Set(value As String)
            request.ContentType = value
        End Set
    End Property
End Class

''' <summary>
''' Wraps the response of a request and decompresses its body according to Content-Encoding.
''' </summary>
Public Class HttpWebResponseDecompressedTeste
    Inherits System.Net.WebResponse

    Private response As System.Net.HttpWebResponse

    Public Sub New(request As WebRequest)
        Try
            response = CType(request.GetResponse(), HttpWebResponse)

        Catch e As WebException
            ' An HTTP error status still yields a readable response from the WebException; when
            ' there is none, such as on a timeout, response is Nothing and later member calls
            ' throw.
            response = CType(e.Response, HttpWebResponse)
        End Try

    End Sub

    Public Overrides Sub Close()
        response.Close()
    End Sub

    Public Overrides Function GetResponseStream() As Stream
        ' Content-Encoding is compared exactly and case-sensitively, unlike in WSRequest; an HTTP
        ' 500 reply with no matching encoding is still read as gzip.
        If response.ContentEncoding = "gzip" Then
            Return New GZipStream(response.GetResponseStream(), CompressionMode.Decompress)
        ElseIf response.ContentEncoding = "deflate" Then
            Return New DeflateStream(response.GetResponseStream(), CompressionMode.Decompress)
        ElseIf response.StatusCode = HttpStatusCode.InternalServerError Then
            'ERRO DO SERVIDOR
            Return New GZipStream(response.GetResponseStream(), CompressionMode.Decompress)
        Else
            Return response.GetResponseStream()
        End If
    End Function

    Public Overrides ReadOnly Property Headers As WebHeaderCollection
        Get
            Return response.Headers
        End Get
    End Property

    Public Overrides ReadOnly Property ResponseUri As Uri
        Get
            Return response.ResponseUri
        End Get
    End Property
End Class

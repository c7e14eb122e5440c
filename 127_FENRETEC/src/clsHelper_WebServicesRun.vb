' Sends a SOAP request to a web service and turns its reply into a status, a message and a
' key/value dictionary. A caller sets the endpoint, method, body and namespace properties, then
' calls WSRequest. WSRequest wraps the body in an envelope with a WS-Security UsernameToken header
' and can first validate the envelope against the schema in the service WSDL, saving a timestamped
' copy. It then posts the envelope gzip-compressed, logs it with the password masked, and reads
' back status, mensagem and dados entries. Transport and parse failures end up in Mensagem with an
' empty Status. Two wrapper classes gzip a request stream and decompress a response stream
' according to its Content-Encoding.
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.Xml
Imports Torravo.AdmDados.Common
Imports System.Xml.Linq
Imports System.Xml.Schema
Imports System.Text
Imports System.Text.RegularExpressions
Imports JALTENOR.AR.Aplicacao
Imports System.IO
Imports System.IO.Compression
Imports System.IO.Compression.GZipStream
Imports System.Net.Security

''' <summary>
''' Results of a call are left in Status, Mensagem and Dados, so an instance holds the outcome of
''' its last WSRequest.
''' </summary>
Public Class clsHelper_WebServicesRun

#Region "Constantes"

#End Region

#Region "Variaveis"

    Private _EndPoint As String
    Private _Method As String
    Private _Body As String
    Private _Xmlns As String
    Private _XmlnsURL As String
    Private _Status As String
    Private _Mensagem As String
    Private _RetornoXML As Boolean = False
    ''' <summary>
    ''' Filled by WSRequest and never cleared here, so a second call on the same instance adds to
    ''' the earlier entries.
    ''' </summary>
    Private _Dados As New Dictionary(Of String, String)
    Private _EnderecoXML As String
    ''' <summary>
    ''' Collects schema validation messages; it is cleared at the start of each validation and
    ''' written to the internal critics log when validation fails.
    ''' </summary>
    Private _msgValidacao As New StringBuilder

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' chaveToken arrives as the opening UsernameToken tag built by WSRequest, and this header
    ''' closes that tag. When ControleInterno is true the UsuarioCI/SenhaCI credentials are used;
    ''' otherwise dsUsuario/dsSenha are used. The password goes out as PasswordText, which is why
    ''' WSRequest masks it before logging.
    ''' </summary>
    Private Function GetWSHeader(ByVal chaveToken As String) As String
        If clsBO_ParametrosSistema.ControleInterno Then
            GetWSHeader = "<" & "soapenv:Header>" & vbCrLf & _
                          "   <wsse:Security soapenv:mustUnderstand=""1"" xmlns:wsse=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"" xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"">" & vbCrLf & _
                         chaveToken & vbCrLf & _
                          "         <wsse:Username>" & clsBO_ParametrosSistema.UsuarioCI & "</wsse:Username>" & vbCrLf & _
                          "         <wsse:Password Type=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"">" & clsBO_ParametrosSistema.SenhaCI & "</wsse:Password>" & vbCrLf & _
                          "      </wsse:UsernameToken>" & vbCrLf & _
                          "   </wsse:Security>" & vbCrLf & _
                          "</soapenv:Header>"

        Else
            GetWSHeader = "<" & "soapenv:Header>" & vbCrLf & _
                          "   <wsse:Security soapenv:mustUnderstand=""1"" xmlns:wsse=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"" xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"">" & vbCrLf & _
                         chaveToken & vbCrLf & _
                          "         <wsse:Username>" & clsBO_ParametrosSistema.dsUsuario & "</wsse:Username>" & vbCrLf & _
                          "         <wsse:Password Type=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-username-token-profile-1.0#PasswordText"">" & clsBO_ParametrosSistema.dsSenha & "</wsse:Password>" & vbCrLf & _
                          "      </wsse:UsernameToken>" & vbCrLf & _
                          "   </wsse:Security>" & vbCrLf & _
                          "</soapenv:Header>"
        End If
    End Function

    ''' <summary>
    ''' Accepts a server certificate only when there are no SSL policy errors. Once assigned to
    ''' ServicePointManager it applies to every request in the process.
    ''' </summary>
    Private Function ServerCertificateValidationCallback(sender As Object, cert As System.Security.Cryptography.X509Certificates.X509Certificate,
                                                         chain As System.Security.Cryptography.X509Certificates.X509Chain, erro As SslPolicyErrors) As Boolean
        Return erro = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Dictionary.Add throws on a duplicate key; inside WSRequest that exception is caught and its
    ''' text lands in Mensagem.
    ''' </summary>
    Private Sub AddDictionary(ByVal parKey As String, ByVal parValue As String)
        _Dados.Add(parKey, parValue)
    End Sub

#End Region

#Region "Propriedades"

    Public Property EndPoint As String
        Get
            Return _EndPoint
        End Get
        Set(value As String)
            _EndPoint = value
        End Set
    End Property

    Public Property Method As String
        Get
            Return _Method
        End Get
        Set(value As String)
            _Method = value
        End Set
    End Property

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

    ''' <summary>
    ''' When True, entry values are taken as InnerXml so nested markup is kept; otherwise only their
    ''' text is used.
    ''' </summary>
    Public Property RetornoXML As Boolean
        Get
            Return _RetornoXML
        End Get
        Set(value As Boolean)
            _RetornoXML = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live dictionary, so callers see and can change the same instance WSRequest
    ''' fills.
    ''' </summary>
    Public ReadOnly Property Dados As Dictionary(Of String, String)
        Get
            Return _Dados
        End Get
    End Property

#End Region

#Region "Metodos Publicos"

    ''' <summary>
    ''' Flow: check inputs, build the envelope, optionally validate it, post it, log the request and
    ''' reply, then parse status, mensagem and entries. arquivo both turns on validation and names
    ''' the saved copy.
    ''' </summary>
    Public Sub WSRequest(ByVal chaveToken As String, ByVal arquivo As String, Optional enviando As Boolean = False, Optional endPoint As String = "")
        Dim objHTTP As System.Net.HttpWebRequest
        Dim objHTTPResponse As System.Net.HttpWebResponse
        Dim enc As New UTF8Encoding()
        Dim _XmlDoc As New XmlDocument
        _XmlDoc.XmlResolver = Nothing
        Dim cLog As New clsHelper_Log
        Dim enconding = Encoding.UTF8.BodyName

        ' A non-empty token becomes a wsu:Id attribute, e.g. "T1" gives an opening tag ending in
        ' wsu:Id="T1">; an empty one gives a bare opening tag.
        If chaveToken <> String.Empty Then
            chaveToken = "<wsse:UsernameToken xmlns:wsu=""http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd"" wsu:Id=""" & chaveToken & """>"
        Else
            chaveToken = "<wsse:UsernameToken>"
        End If

        ' Each required value is checked before anything is built or sent, and an empty one raises
        ' an error naming that property.
        If EndPoint = "" Then
            Err.Raise(vbObjectError, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade EndPoint não informada")
        End If

        If Method = "" Then
            Err.Raise(vbObjectError, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade Method não informada")
        End If

        If Body = "" Then
            Err.Raise(vbObjectError, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade Body não informada")
        End If

        If Xmlns = "" Then
            Err.Raise(vbObjectError, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade Xmlns não informada")
        End If

        If XmlnsURL = "" Then
            Err.Raise(vbObjectError, "[clsHelper_WebServicesRun.WSRequest]", "Propriedade XmlnsURL não informada")
        End If

        ' Cleared so a reply that fails to parse does not leave values from an earlier call.
        Status = ""
        Mensagem = ""
        ' Forces the compressed path below whatever the argument says.
        enviando = True

        ' The service namespace is declared on the envelope with the Xmlns prefix, e.g. Xmlns "ws"
        ' yields xmlns:ws bound to XmlnsURL, so Body must use that same prefix.
        Dim objSOAP As String = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:" & Xmlns & "=""" & XmlnsURL & """> " & vbCrLf & _
                                GetWSHeader(chaveToken) & vbCrLf & _
                                "   <soapenv:Body> " & vbCrLf & _
                                Body & vbCrLf & _
                                "   </soapenv:Body> " & vbCrLf & _
                                "</soapenv:Envelope>"

        ' On a validation failure the user is alerted, the collected messages are logged, Status
        ' becomes "Erro" and the method returns before any HTTP traffic.
        If arquivo <> String.Empty Then
            Dim valido As Boolean = validarSchema(objSOAP, arquivo)
            If valido = False Then
                MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & "O arquivo contém informações inválidas." &
                       " A transferência do arquivo foi cancelada!", MsgBoxStyle.Critical, Application.ProductName)
                Mensagem = "Existe informação inválida no arquivo!"
                cLog.InitializeCriticasInternas()
                cLog.WriteCriticasInternas(_msgValidacao.ToString)
                Status = "Erro"
                Exit Sub
            End If
        End If


        Dim senderData() As Byte = enc.GetBytes(objSOAP)

        ' ContentLength below is taken from this compressed array.
        If enviando Then
            senderData = Compress(senderData)
        End If

        ' Installed before the request is created so the TLS handshake of this call uses it.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf ServerCertificateValidationCallback
        'Abre a requisição HTTP
        objHTTP = WebRequest.Create(EndPoint & "/" & Method & "?")

        'define parâmetros de requisição HTTP
        With objHTTP
            .Method = "POST"
            .KeepAlive = False

            ''define o tipo de conteúdo
            .ContentType = "charset=" & enconding

            If enviando Then
                .Headers.Add(HttpRequestHeader.AcceptEncoding, "gzip, deflate")
                .Headers.Add(HttpRequestHeader.ContentEncoding, "gzip")
            End If

            'define o tamanho dos dados enviados
            .ContentLength = senderData.Length

            ' Milliseconds, i.e. 100 seconds for the request and the wait for its response.
            .Timeout = 100000
        End With

        Try
            ' define o stream de envio dos dados e 
            ' envia os dados de requisição SOAP
            Dim newStream As IO.Stream

            ' The Using blocks dispose the GZipStream and then the request stream, which writes
            ' the gzip trailer before the response is requested.
            If enviando Then
                Using requestStream = objHTTP.GetRequestStream
                    Using zipStream As New GZipStream(requestStream, CompressionMode.Compress)
                        Dim b As Byte() = New UTF8Encoding().GetBytes(objSOAP)
                        zipStream.Write(b, 0, b.Length)
                        zipStream.Close()
                    End Using
                End Using
            Else
                ' Uncompressed path: the raw bytes are written and the stream is closed before
                ' GetResponse.
                newStream = objHTTP.GetRequestStream
                newStream.Write(senderData, 0, senderData.Length)
                newStream.Close()
            End If

            ' The lazy match stops at the first closing tag, so a password element with content
            ' "abc" is logged with "****" in its place and its Type attribute kept.
            cLog.Write("[WEB REQUEST]" & vbCrLf & Regex.Replace(objSOAP, "(<wsse:Password[^>]*>).*?(</wsse:Password>)", "$1****$2"))

            If enviando Then
                Using myHttpResponse As HttpWebResponse = objHTTP.GetResponse()
                    Dim myStreamReader As Stream = myHttpResponse.GetResponseStream()
                    ' The decompressor is chosen from the response Content-Encoding, compared
                    ' case-insensitively; any other value is read as plain bytes.
                    If myHttpResponse.ContentEncoding.ToLower().Contains("gzip") Then
                        myStreamReader = New GZipStream(myStreamReader, CompressionMode.Decompress)
                    ElseIf myHttpResponse.ContentEncoding.ToLower().Contains("deflate") Then
                        myStreamReader = New DeflateStream(myStreamReader, CompressionMode.Decompress)
                    End If

                    Dim retorno = New StreamReader(myStreamReader, enc).ReadToEnd()

                    ' Malformed XML throws here and is reported through Mensagem by the Catch.
                    _XmlDoc.InnerXml = retorno

                    myStreamReader.Close()
                End Using
            Else

                'recupera o conteúdo de resposta
                objHTTPResponse = objHTTP.GetResponse
                ' Uncompressed path: the reply is decoded as UTF-8, the same encoding named in the
                ' request ContentType.
                _XmlDoc.Load(New StreamReader(objHTTPResponse.GetResponseStream(), System.Text.Encoding.GetEncoding(enconding)))

            End If

            cLog.Write("[WEB RESPONSE]" & vbCrLf & _XmlDoc.InnerXml & vbCrLf & vbCrLf)

            ' ns2 is bound to XmlnsURL so the response element in the service namespace matches;
            ' return, dados and entry carry no prefix and match only when they are in no
            ' namespace.
            Dim _mgr As New XmlNamespaceManager(_XmlDoc.NameTable)
            _mgr.AddNamespace("soap", "http://schemas.xmlsoap.org/soap/envelope/")
            _mgr.AddNamespace("ns2", XmlnsURL)


            ' Takes the first status and mensagem elements anywhere in the reply; if either is
            ' absent, Item(0) is Nothing and the NullReferenceException goes to the Catch.
            _Status = _XmlDoc.GetElementsByTagName("status").Item(0).InnerText
            _Mensagem = _XmlDoc.GetElementsByTagName("mensagem").Item(0).InnerText

            ' For Method "M" the path is soap:Envelope/soap:Body/ns2:MResponse/return/dados/entry;
            ' each entry must have key and value children.
            Dim _retorno = _XmlDoc.SelectNodes("soap:Envelope/soap:Body/ns2:" & Method & "Response/return/dados/entry", _mgr)

            ' With no matching entries the loop does not run and Dados keeps what it already held.
            For i As Integer = 0 To _retorno.Count - 1

                If _RetornoXML Then
                    AddDictionary(_retorno.Item(i).SelectSingleNode("key").InnerText, _retorno.Item(i).SelectSingleNode("value").InnerXml)
                Else
                    AddDictionary(_retorno.Item(i).SelectSingleNode("key").InnerText, _retorno.Item(i).SelectSingleNode("value").InnerText)
                End If
            Next

        Catch ex As Exception
            ' An empty Status together with a filled Mensagem tells the caller the call failed
            ' after validation.
            Status = ""
            Mensagem = ex.Message

        End Try
    End Sub

    ''' <summary>
    ''' Downloads the schema from the endpoint WSDL, writes conteudo to a timestamped file under
    ''' ArquivosEnviados, loads it back and validates it. Returns False if any validation event
    ''' fired, and leaves the saved path in EnderecoXML.
    ''' </summary>
    Public Function validarSchema(ByVal conteudo As String, ByVal arquivo As String) As Boolean
        Dim xml As XDocument
        Dim schmas As XmlSchemaSet

        schmas = New XmlSchemaSet()

        SetBypassSslCertificateValidation()
        schmas.Add(GetSchema(New Uri(EndPoint & "?wsdl")))

        ' The time part uses dots (HH.mm.ss) because colons are not allowed in Windows file names;
        ' two calls within the same second with the same arquivo share one file.
        _EnderecoXML = clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivosEnviados\" & arquivo & "_" & DateTime.Now.ToString("dd-MM-yyyy_HH.mm.ss") & ".xml"

        If Not Directory.Exists(clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivosEnviados") Then
            Directory.CreateDirectory(clsBO_ParametrosSistema.enderecoArquivoXML & "\ArquivosEnviados")
        End If

        If Not File.Exists(_EnderecoXML) Then
            File.Create(_EnderecoXML).Close()
        End If

        File.WriteAllText(_EnderecoXML, conteudo)
        xml = XDocument.Load(_EnderecoXML)

        ' Reset so flags and messages from a previous validation do not carry over.
        erros = False
        _msgValidacao.Clear()
        ' With a handler, Validate reports every problem to XSDErrors instead of throwing on the
        ' first one.
        xml.Validate(schmas, AddressOf XSDErrors)

        If erros Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Downloads the WSDL and takes the node at LastChild.FirstChild.FirstChild, i.e. the first
    ''' child of the first child of the document's last node, as the schema. Only that one schema is
    ''' used. Read problems go to ValidationCallback, which discards them.
    ''' </summary>
    Function GetSchema(ByVal uri As Uri) As XmlSchema
        Dim doc As New XmlDocument()
        doc.XmlResolver = Nothing
        Dim sdGen As New WebClient()
        Dim schm As New XmlSchemaSet()
        Dim data As String = sdGen.DownloadString(uri)
        Dim schema As String

        doc.LoadXml(data)
        schema = doc.LastChild.FirstChild.FirstChild.OuterXml
        Return XmlSchema.Read(New StringReader(schema), _
                        AddressOf ValidationCallback)
    End Function

    ''' <summary>
    ''' Replaces the process-wide callback with the shared one below, which applies the same
    ''' no-errors rule.
    ''' </summary>
    Public Shared Sub SetBypassSslCertificateValidation()
        System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf BypassSslCertificateValidation
    End Sub

    Sub ValidationCallback(ByVal sender As Object, ByVal args _
                As ValidationEventArgs)
    End Sub

    ''' <summary>
    ''' Returns True only when the certificate raised no SSL policy errors.
    ''' </summary>
    Shared Function BypassSslCertificateValidation(sender As Object, cert As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, _
                                    [error] As SslPolicyErrors) As Boolean
        Return [error] = SslPolicyErrors.None
    End Function

#End Region

#Region "Funcoes Shared"

    ''' <summary>
    ''' Gzips a byte array in memory. Null input throws ArgumentNullException; an empty array yields
    ''' a valid gzip stream holding zero bytes.
    ''' </summary>
    Public Shared Function Compress(ByVal inputData As Byte()) As Byte()

        If inputData Is Nothing Then

            Throw New System.ArgumentNullException("inputData NÃO PODE SER NULO")
        End If

        Using memoryStream As System.IO.MemoryStream = New System.IO.MemoryStream()

            ' Disposing the BufferedStream flushes it and disposes the GZipStream, which writes
            ' the gzip footer; ToArray must come after this block or the data would be cut short.
            Using bufferedStream As BufferedStream = New BufferedStream(New GZipStream(memoryStream, CompressionMode.Compress), BUFFER_SIZE)

                bufferedStream.Write(inputData, 0, inputData.Length)
            End Using

            ' MemoryStream.ToArray still returns the data after the stream has been closed by the
            ' GZipStream disposal.
            Return memoryStream.ToArray()
        End Using
    End Function

#End Region

    ''' <summary>
    ''' Buffer size in bytes (64 KiB) used by Compress.
    ''' </summary>
    Private Shared BUFFER_SIZE As Integer = 65536
    ''' <summary>
    ''' Set by XSDErrors and read by validarSchema after Validate returns.
    ''' </summary>
    Private erros As Boolean
    ''' <summary>
    ''' Severity is not checked, so warnings fail validation just as errors do.
    ''' </summary>
    Private Sub XSDErrors(ByVal o As Object,
                          ByVal e As ValidationEventArgs)
        Console.WriteLine("{0}", e.Message)

        _msgValidacao.AppendLine(e.Message)

        erros = True

    End Sub

End Class

''' <summary>
''' Wraps an HttpWebRequest so whatever is written to the request stream is gzip-compressed. It does
''' not add a Content-Encoding header itself, and the stream must be closed to write the gzip
''' trailer.
''' </summary>
Public Class HttpWebRequestCompressed
    Inherits WebRequest

    Private request As HttpWebRequest

    ''' <summary>
    ''' The field is an HttpWebRequest, so the argument must be one at run time or the assignment
    ''' fails with an invalid cast.
    ''' </summary>
    Public Sub New(ByVal request As System.Net.WebRequest)
        Me.request = request
    End Sub

    ''' <summary>
    ''' Each call builds a new decompressing wrapper, which fetches the response of the wrapped
    ''' request.
    ''' </summary>
    Public Overrides Function GetResponse() As System.Net.WebResponse
        Return New HttpWebResponseDecompressed(Me.request)
    End Function

    Public Overrides Function GetRequestStream() As System.IO.Stream
        Return New System.IO.Compression.GZipStream(request.GetRequestStream(), _
      System.IO.Compression.CompressionMode.Compress)
    End Function

    Public Overrides Property Method() As String
        Get
            Return Me.request.Method
        End Get
        Set(ByVal value As String)
            Me.request.Method = value
        End Set
    End Property

    Public Overrides Property Headers() As WebHeaderCollection
        Get
            Return Me.request.Headers
        End Get
        Set(ByVal value As System.Net.WebHeaderCollection)
            Me.request.Headers = value
        End Set
    End Property

    Public Overrides Property ContentType() As String
        Get
            Return Me.request.ContentType.ToString()
        End Get
        Set(ByVal value As String)
            Me.request.ContentType = value
        End Set
    End Property

End Class

''' <summary>
''' Wraps a response so its body stream comes back already decompressed.
''' </summary>
Public Class HttpWebResponseDecompressed
    Inherits WebResponse

    Private response As HttpWebResponse

    ''' <summary>
    ''' Error statuses raise WebException carrying the server response, which is kept so the error
    ''' body can still be read; when no response arrived, e.Response is Nothing and the wrapper
    ''' holds Nothing.
    ''' </summary>
    Public Sub New(ByVal request As WebRequest)
        Try
            Me.response = request.GetResponse()
        Catch e As WebException
            Me.response = e.Response
        End Try
    End Sub

    Public Overrides Sub Close()
        Me.response.Close()
    End Sub

    Public Overrides Function GetResponseStream() As System.IO.Stream
        ' Compared exactly and case-sensitively, so "GZIP" falls through to the later branches.
        If Me.response.ContentEncoding = "gzip" Then
            Return New System.IO.Compression.GZipStream(Me.response.GetResponseStream(), _
          System.IO.Compression.CompressionMode.Decompress)
        ElseIf Me.response.ContentEncoding = "deflate" Then
            Return New System.IO.Compression.DeflateStream(Me.response.GetResponseStream(), _
          System.IO.Compression.CompressionMode.Decompress)
        ElseIf Me.response.StatusCode = HttpStatusCode.InternalServerError Then

            ' A 500 reply with no recognised Content-Encoding is still read as gzip.
            Return New System.IO.Compression.GZipStream(Me.response.GetResponseStream(), System.IO.Compression.CompressionMode.Decompress)
        Else
            Return Me.response.GetResponseStream()
        End If
    End Function

    Public Overrides ReadOnly Property Headers() As System.Net.WebHeaderCollection
        Get
            Return Me.response.Headers
        End Get
    End Property

    Public Overrides ReadOnly Property ResponseUri() As System.Uri
        Get
            Return Me.response.ResponseUri
        End Get
    End Property

End Class

''' <summary>
''' Wraps three SOAP operations, enviar, enviarArquivo and listar, for a caller-supplied endpoint,
''' namespace prefix and namespace URL. Callers set ChaveToken and Competencia, plus Body for the
''' two send methods, before calling. Each method then raises an error if a required property is
''' empty, clears Status and Mensagem, builds the XML body by string concatenation and passes it to
''' a new clsHelper_WebServicesRun. After WSRequest returns, Status, Mensagem, EnderecoXML and Dados
''' are copied from the helper, so they describe only the latest call. The listar overloads also
''' read a count from Dados to report whether a file was already sent.
''' </summary>
Public Class clsBO_WS_Enviar
    Private _ChaveToken As String
    Private _Competencia As String
    Private _Body As String
    Private _Status As String
    Private _Mensagem As String
    ''' <summary>
    ''' Each call assigns the helper's dictionary to this field, so a reference obtained from Dados
    ''' before a call does not see the results of later calls.
    ''' </summary>
    Private _Dados As New Dictionary(Of String, String)
    ''' <summary>
    ''' Assigned from the helper's EnderecoXML at the end of enviar, enviarArquivoFisico and both
    ''' listar overloads.
    ''' </summary>
    Private _EnderecoXML As String

    Public Property ChaveToken() As String
        Get
            Return _ChaveToken
        End Get
        Set(value As String)
            _ChaveToken = value
        End Set
    End Property

    Public Property Competencia() As String
        Get
            Return _Competencia
        End Get
        Set(value As String)
            _Competencia = value
        End Set
    End Property

    ''' <summary>
    ''' XML fragment inserted verbatim after the competencia element. It is not escaped, so it must
    ''' already be well-formed markup in the service's format.
    ''' </summary>
    Public Property Body() As String
        Get
            Return _Body
        End Get
        Set(value As String)
            _Body = value
        End Set
    End Property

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

    Public Property EnderecoXML() As String
        Get
            Return _EnderecoXML
        End Get
        Set(value As String)
            _EnderecoXML = value
        End Set
    End Property

    Public ReadOnly Property Dados() As Dictionary(Of String, String)
        Get
            Return _Dados
        End Get
    End Property

    ''' <summary>
    ''' Posts an enviar request. The file name and endpoint are passed through to WSRequest, and the
    ''' helper's results are then copied onto this object.
    ''' </summary>
    Public Sub enviar(ByVal endPoint As String, ByVal XmlnsURL As String, ByVal Xmlns As String, ByVal arquivo As String)
        Dim WS As New clsHelper_WebServicesRun

        ' -2147221504 is vbObjectError. In VB a Nothing string compares equal to "", so a property
        ' that was never set fails these checks the same way as an empty one.
        If ChaveToken = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.enviar]", "Propriedade ChaveToken não informada")
        If Competencia = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.enviar]", "Propriedade Competencia não informada")
        If Body = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.enviar]", "Propriedade Body não informada")

        ' Cleared before the request so that Status and Mensagem never carry values over from an
        ' earlier call.
        Status = ""
        Mensagem = ""

        ' With Xmlns "env" this produces <env:enviar>, then the chaveToken and competencia
        ' elements, then Body, and finally </env:enviar>. Values are concatenated without XML
        ' escaping.
        Dim XmlBody As String = "<" & Xmlns & ":enviar>" & vbCrLf & "   " & "<chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & "   " & _
                                "<competencia>" & Competencia & "</competencia>" & vbCrLf & "   " & Body & "</" & Xmlns & ":enviar>"

        WS.EndPoint = endPoint
        WS.Method = "enviar"
        WS.Body = XmlBody
        WS.Xmlns = Xmlns
        WS.XmlnsURL = XmlnsURL
        ' Unlike the other requests in these classes, this call passes the file name, True and the
        ' endpoint to WSRequest instead of String.Empty, False and "".
        WS.WSRequest(ChaveToken, arquivo, True, endPoint)
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem
        ' Assigned to the backing field directly; going through the EnderecoXML property setter
        ' would have the same effect.
        Me._EnderecoXML = WS.EnderecoXML
        _Dados = WS.Dados


    End Sub

    ''' <summary>
    ''' Builds the same request as enviar, but with an enviarArquivo element and method name. The
    ''' request is sent with empty file and endpoint arguments and False.
    ''' </summary>
    Public Sub enviarArquivoFisico(ByVal endPoint As String, ByVal XmlnsURL As String, ByVal Xmlns As String, ByVal arquivo As String)
        Dim WS As New clsHelper_WebServicesRun

        If ChaveToken = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.enviar]", "Propriedade ChaveToken não informada")
        If Competencia = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.enviar]", "Propriedade Competencia não informada")
        If Body = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.enviar]", "Propriedade Body não informada")

        Status = ""
        Mensagem = ""

        Dim XmlBody As String = "<" & Xmlns & ":enviarArquivo>" & vbCrLf & "   " & "<chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & "   " & _
                                "<competencia>" & Competencia & "</competencia>" & vbCrLf & "   " & Body & "</" & Xmlns & ":enviarArquivo>"

        WS.EndPoint = endPoint
        WS.Method = "enviarArquivo"
        WS.Body = XmlBody
        WS.Xmlns = Xmlns
        WS.XmlnsURL = XmlnsURL
        WS.WSRequest(ChaveToken, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem
        Me._EnderecoXML = WS.EnderecoXML
        _Dados = WS.Dados

    End Sub

    ''' <summary>
    ''' Lists page 1 of records for the current UG and competencia. It shows a message box and
    ''' returns True when the service reports a count above zero. Body is not required for this
    ''' method.
    ''' </summary>
    Public Function listar(ByVal endPoint As String, ByVal XmlnsURL As String, ByVal Xmlns As String, ByVal arquivo As String) As Boolean
        Dim WS As New clsHelper_WebServicesRun

        If ChaveToken = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.listar]", "Propriedade ChaveToken não informada")
        If Competencia = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.listar]", "Propriedade Competencia não informada")

        Status = ""
        Mensagem = ""

        ' The UG code comes from frmTransmitir._UnidadeGestora.UGEnvio, so that form's state must
        ' be loaded first. The page number is always 1.
        Dim XmlBody As String = "<" & Xmlns & ":listar>" & vbCrLf & "   " & "<codigoUg>" & frmTransmitir._UnidadeGestora.UGEnvio & "</codigoUg>" & vbCrLf & "   " & "<chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & "   " & _
        "<competencia>" & Competencia & "</competencia>" & vbCrLf & "   " & "<PAGINA>" & 1 & "</PAGINA>" & vbCrLf & "</" & Xmlns & ":listar>"

        WS.EndPoint = endPoint
        WS.Method = "listar"
        WS.Body = XmlBody
        WS.Xmlns = Xmlns
        WS.XmlnsURL = XmlnsURL
        WS.WSRequest(ChaveToken, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem
        Me._EnderecoXML = WS.EnderecoXML

        _Dados = WS.Dados

        ' Reads the value third from the end of Dados, in the dictionary's enumeration order. For
        ' example, with five entries it reads position 2; a value "4" shows "4 resultados
        ' encontrados" and returns True. A non-numeric value makes Convert.ToInt32 throw, and with
        ' fewer than three entries the position is negative.
        If Convert.ToInt32(_Dados.Values(_Dados.Count - 3)) > 0 Then
            MsgBox("O Arquivo " & arquivo & " já foi enviado." & vbNewLine & vbNewLine & _
                   CStr(_Dados.Values(_Dados.Count - 3).ToString) & " resultados encontrados", vbInformation, "Mensagem Informativa")
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same request as the other overload, but the UG code is supplied by the caller instead of
    ''' being read from frmTransmitir.
    ''' </summary>
    Public Function listar(ByVal endPoint As String, ByVal XmlnsURL As String, ByVal Xmlns As String, ByVal arquivo As String, ByVal codigoUG As String) As Boolean
        Dim WS As New clsHelper_WebServicesRun

        If ChaveToken = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.listar]", "Propriedade ChaveToken não informada")
        If Competencia = "" Then Err.Raise(-2147221504, "[clsBO_WS_Enviar.listar]", "Propriedade Competencia não informada")

        Status = ""
        Mensagem = ""

        Dim XmlBody As String = "<" & Xmlns & ":listar>" & vbCrLf & "   " & "<codigoUg>" & codigoUG & "</codigoUg>" & vbCrLf & "   " & "<chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & "   " & _
        "<competencia>" & Competencia & "</competencia>" & vbCrLf & "   " & "<PAGINA>" & 1 & "</PAGINA>" & vbCrLf & "</" & Xmlns & ":listar>"

        WS.EndPoint = endPoint
        WS.Method = "listar"
        WS.Body = XmlBody
        WS.Xmlns = Xmlns
        WS.XmlnsURL = XmlnsURL
        WS.WSRequest(ChaveToken, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem
        Me._EnderecoXML = WS.EnderecoXML

        _Dados = WS.Dados

        If Convert.ToInt32(_Dados.Values(_Dados.Count - 3)) > 0 Then
            MsgBox("O Arquivo " & arquivo & " já foi enviado." & vbNewLine & vbNewLine & _
                   CStr(_Dados.Values(_Dados.Count - 3).ToString) & " resultados encontrados", vbInformation, "Mensagem Informativa")
            Return True
        Else
            Return False
        End If

    End Function
End Class

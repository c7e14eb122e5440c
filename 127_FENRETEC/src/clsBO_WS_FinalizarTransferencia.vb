''' <summary>
''' Sends finalizarTransferencia with the current token to the tokenWS service. The two overloads
''' build the same body and differ only in where the base address comes from:
''' frmTransmitir._Dados.dsEnderecoWS, or a parameter the caller passes in. Each overload requires
''' ChaveToken, clears Status and Mensagem before the request, and copies both from the helper
''' afterwards.
''' </summary>
Public Class clsBO_WS_FinalizarTransferencia
    Private _ChaveToken As String
    Private _Status As String
    Private _Mensagem As String

    Public Property ChaveToken() As String
        Get
            Return _ChaveToken
        End Get
        Set(value As String)
            _ChaveToken = value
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

    ''' <summary>
    ''' Uses the base address from frmTransmitir._Dados, so that form's data must be loaded before
    ''' this is called.
    ''' </summary>
    Public Sub finalizarTransferencia()

        Dim WS As New clsHelper_WebServicesRun

        ' -2147221504 is vbObjectError. An unset token (Nothing) also fails here, because VB
        ' compares Nothing equal to "".
        If ChaveToken = "" Then Err.Raise(-2147221504, "[finalizarTransferencia.finalizarTransferencia]", "Propriedade Token não informada")

        Status = ""
        Mensagem = ""

        ' The token is sent both inside the body and as the first argument of WSRequest.
        Dim XmlBody As String = "<tok:finalizarTransferencia>" & vbCrLf & _
                                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & _
                                "</tok:finalizarTransferencia>"

        WS.EndPoint = frmTransmitir._Dados.dsEnderecoWS & "tokenWS"
        WS.Method = "finalizarTransferencia"
        WS.Body = XmlBody
        WS.Xmlns = "tok"
        WS.XmlnsURL = "http://token.ws.tce.sc.gov.br/"
        WS.WSRequest(ChaveToken, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

    End Sub

    ''' <summary>
    ''' enderecoWS must end with the separator the service path needs. For example, a base ending in
    ''' "/" becomes ".../tokenWS".
    ''' </summary>
    Public Sub finalizarTransferencia(ByVal enderecoWS As String)

        Dim WS As New clsHelper_WebServicesRun

        If ChaveToken = "" Then Err.Raise(-2147221504, "[finalizarTransferencia.finalizarTransferencia]", "Propriedade Token não informada")

        Status = ""
        Mensagem = ""

        Dim XmlBody As String = "<tok:finalizarTransferencia>" & vbCrLf & _
                                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & _
                                "</tok:finalizarTransferencia>"

        WS.EndPoint = enderecoWS & "tokenWS"
        WS.Method = "finalizarTransferencia"
        WS.Body = XmlBody
        WS.Xmlns = "tok"
        WS.XmlnsURL = "http://token.ws.tce.sc.gov.br/"
        WS.WSRequest(ChaveToken, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

    End Sub


End Class

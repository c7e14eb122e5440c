''' <summary>
''' Sends accounting entries to the lancamentoContabilPUWS service. The caller sets ChaveToken,
''' Competencia and Body. enviar raises an error when any of them is empty, wraps Body in a
''' lan:enviar element after the token and competencia, and posts it to the base address held in
''' frmTransmitir._Dados.dsEnderecoWS. Status, Mensagem and Dados are then taken from the helper,
''' replacing the previous call's values whatever the outcome.
''' </summary>
Public Class clsBO_WS_EnviarLancamentoContabilPlanoUnico
    Private _ChaveToken As String
    Private _Competencia As String
    Private _Body As String
    Private _Status As String
    Private _Mensagem As String
    ''' <summary>
    ''' Replaced by the helper's dictionary on every call, not merged with earlier results.
    ''' </summary>
    Private _Dados As New Dictionary(Of String, String)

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


    Public ReadOnly Property Dados() As Dictionary(Of String, String)
        Get
            Return _Dados
        End Get
    End Property

    Public Sub enviar()
        Dim WS As New clsHelper_WebServicesRun

        ' -2147221504 is vbObjectError. Nothing and "" both fail these checks, and no request is
        ' built or sent when any check fails.
        If ChaveToken = "" Then Err.Raise(-2147221504, "[clsBO_WS_EnviarLancamentoContabilPlanoUnico.enviar]", "Propriedade ChaveToken não informada")
        If Competencia = "" Then Err.Raise(-2147221504, "[clsBO_WS_EnviarLancamentoContabilPlanoUnico.enviar]", "Propriedade Competencia não informada")
        If Body = "" Then Err.Raise(-2147221504, "[clsBO_WS_EnviarLancamentoContabilPlanoUnico.enviar]", "Propriedade Body não informada")

        Status = ""
        Mensagem = ""

        ' Body is placed on its own lines between the competencia element and the closing tag. It
        ' is not escaped, so it must already be valid XML for the lan namespace.
        Dim XmlBody As String = "<lan:enviar>" & vbCrLf & "   " & "<chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & "   " & _
                                "<competencia>" & Competencia & "</competencia>" & vbCrLf & "   " & vbCrLf & Body & vbCrLf & "</lan:enviar>"

        WS.EndPoint = frmTransmitir._Dados.dsEnderecoWS & "lancamentoContabilPUWS"
        WS.Method = "enviar"
        WS.Body = XmlBody
        WS.Xmlns = "lan"
        WS.XmlnsURL = "http://lanccontpu.ws.tce.sc.gov.br/"
        WS.WSRequest(ChaveToken, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem
        ' Copied whether or not the request succeeded, so check Status before relying on Dados.
        _Dados = WS.Dados

    End Sub

End Class

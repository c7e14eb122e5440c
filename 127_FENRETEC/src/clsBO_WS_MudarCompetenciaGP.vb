''' <summary>
''' Changes the competencia through the mudarCompetenciaWS service, taking the UG code and the base
''' address as parameters instead of reading them from frmTransmitir. The request is sent without a
''' token, and the outcome is available only through Status and Mensagem.
''' </summary>
Public Class clsBO_WS_MudarCompetenciaGP
    Private _Status As String
    Private _Mensagem As String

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
    ''' The request is the same as clsBO_WS_MudarCompetencia's. parDsEnderecoWS is prefixed directly
    ''' to "mudarCompetenciaWS", so it must already end with the needed separator.
    ''' </summary>
    Public Sub mudarCompetencia(ByVal competenciaDestino As Integer, ByVal parUGEnvio As String, ByVal parDsEnderecoWS As String)
        Dim WS As New clsHelper_WebServicesRun

        Dim XmlBody As String = "<com:mudarCompetencia>" & vbCrLf & _
                                    "   <codigoUg>" & parUGEnvio & "</codigoUg>" & vbCrLf & _
                                    "   <competenciaDestino>" & competenciaDestino & "</competenciaDestino>" & vbCrLf & _
                                    "</com:mudarCompetencia>"

        Status = ""
        Mensagem = ""

        ' No separator is added, so the base address passed in determines whether the resulting
        ' path is valid.
        WS.EndPoint = parDsEnderecoWS & "mudarCompetenciaWS"
        WS.Method = "mudarCompetencia"
        WS.Body = XmlBody
        WS.Xmlns = "com"
        WS.XmlnsURL = "http://mudarcompetencia.ws.tce.sc.gov.br/"
        WS.WSRequest(String.Empty, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

        If Status = "OK" Then
        End If
    End Sub

End Class

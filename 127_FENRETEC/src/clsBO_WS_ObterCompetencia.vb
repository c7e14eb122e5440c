''' <summary>
''' Reads the current competencia of a UG from the competenciaWS service and exposes the answer as
''' Codigo, Descricao and Competencia. One overload takes the UG code and base address from
''' frmTransmitir; the other takes them as parameters. Both clear every output property first and
''' fill the three values only when Status is "OK", so after a failure they stay empty. No token is
''' sent.
''' </summary>
Public Class clsBO_WS_ObterCompetencia
    Private _Status As String
    Private _Mensagem As String
    Private _Codigo As String
    Private _Descricao As String
    Private _Competencia As String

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

    Public Property Codigo() As String
        Get
            Return _Codigo
        End Get
        Set(value As String)
            _Codigo = value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Return _Descricao
        End Get
        Set(value As String)
            _Descricao = value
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
    ''' Requires frmTransmitir._UnidadeGestora and frmTransmitir._Dados to be loaded, since both the
    ''' UG code and the endpoint are read from them.
    ''' </summary>
    Public Sub obterCompetencia()

        Dim WS As New clsHelper_WebServicesRun

        Dim XmlBody As String = "<com:obterCompetencia>" & vbCrLf & _
                                "   <codigoUg>" & frmTransmitir._UnidadeGestora.UGEnvio & "</codigoUg>" & vbCrLf & _
                                "</com:obterCompetencia>"
        ' Clearing the outputs first means a failed call leaves Codigo, Descricao and Competencia
        ' empty rather than holding the previous UG's values.
        Status = ""
        Mensagem = ""
        Codigo = ""
        Descricao = ""
        Competencia = ""

        WS.EndPoint = frmTransmitir._Dados.dsEnderecoWS & "competenciaWS"
        WS.Method = "obterCompetencia"
        WS.Body = XmlBody
        WS.Xmlns = "com"
        WS.XmlnsURL = "http://competencia.ws.tce.sc.gov.br/"
        WS.WSRequest(String.Empty, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

        ' The keys "codigo", "descricao" and "competencia" must be present in the helper's Dados.
        ' A missing key makes the Dictionary indexer throw KeyNotFoundException.
        If Status = "OK" Then
            Me.Codigo = WS.Dados("codigo")
            Me.Descricao = WS.Dados("descricao")
            Me.Competencia = WS.Dados("competencia")
        End If

    End Sub

    ''' <summary>
    ''' Same request as the parameterless overload, but with the UG code and the base address
    ''' supplied by the caller. dsEnderecoWS must end with the separator that the service path
    ''' needs.
    ''' </summary>
    Public Sub obterCompetencia(ByVal codigoUG As String, ByVal dsEnderecoWS As String)

        Dim WS As New clsHelper_WebServicesRun

        Dim XmlBody As String = "<com:obterCompetencia>" & vbCrLf & _
                                "   <codigoUg>" & codigoUG & "</codigoUg>" & vbCrLf & _
                                "</com:obterCompetencia>"
        Status = ""
        Mensagem = ""
        Codigo = ""
        Descricao = ""
        Competencia = ""

        WS.EndPoint = dsEnderecoWS & "competenciaWS"
        WS.Method = "obterCompetencia"
        WS.Body = XmlBody
        WS.Xmlns = "com"
        WS.XmlnsURL = "http://competencia.ws.tce.sc.gov.br/"
        WS.WSRequest(String.Empty, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

        If Status = "OK" Then
            Me.Codigo = WS.Dados("codigo")
            Me.Descricao = WS.Dados("descricao")
            Me.Competencia = WS.Dados("competencia")
        End If

    End Sub
End Class

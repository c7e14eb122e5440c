''' <summary>
''' Asks the consultaWS service which tables are available for a competencia. No token is sent, and
''' the endpoint comes from frmTransmitir._Dados.dsEnderecoWS. listarTabelasDisponiveis clears
''' Competencia after building the body, so a caller must set it again before each call. Dados is
''' replaced only when the service returns "OK".
''' </summary>
Public Class clsBO_WS_ListarTabelasDisponiveis
    Private _Status As String
    Private _Mensagem As String
    Private _Codigo As String
    Private _Descricao As String
    Private _Competencia As String
    Private _Dados As New Dictionary(Of String, String)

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

    Public ReadOnly Property Dados() As Dictionary(Of String, String)
        Get
            Return _Dados
        End Get
    End Property

    Public Sub listarTabelasDisponiveis()
        Dim WS As New clsHelper_WebServicesRun

        ' Built before the properties are cleared below, so the Competencia value set by the
        ' caller is captured here.
        Dim XmlBody As String = "<con:listarTabelasDisponiveis>" & vbCrLf & _
                                "   <competencia>" & Competencia & "</competencia>" & vbCrLf & _
                                "</con:listarTabelasDisponiveis>"

        Status = ""
        Mensagem = ""
        Codigo = ""
        Descricao = ""
        ' After this line the Competencia property is empty. A second call without setting it
        ' again sends an empty competencia element.
        Competencia = ""

        WS.EndPoint = frmTransmitir._Dados.dsEnderecoWS & "consultaWS"
        WS.Method = "listarTabelasDisponiveis"
        WS.Body = XmlBody
        WS.Xmlns = "con"
        WS.XmlnsURL = "http://consulta.ws.tce.sc.gov.br/"
        WS.WSRequest(String.Empty, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

        ' On any status other than "OK", the earlier Dados dictionary is left in place.
        If Status = "OK" Then
            _Dados = WS.Dados

        End If

    End Sub

End Class

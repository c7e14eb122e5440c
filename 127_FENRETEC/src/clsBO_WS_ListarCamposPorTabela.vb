''' <summary>
''' Asks the consultaWS service for the fields of the table named in IdentificadorTabela. The
''' request is sent without a token, to the base address held in frmTransmitir._Dados.dsEnderecoWS.
''' Status and Mensagem always reflect the last call, while Dados is replaced only when the status
''' is "OK".
''' </summary>
Public Class clsBO_WS_ListarCamposPorTabela
    Private _Status As String
    Private _Mensagem As String
    Private _Codigo As String
    Private _Descricao As String
    Private _IdentificadorTabela As String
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

    Public Property IdentificadorTabela() As String
        Get
            Return _IdentificadorTabela
        End Get
        Set(value As String)
            _IdentificadorTabela = value
        End Set
    End Property

    Public ReadOnly Property Dados() As Dictionary(Of String, String)
        Get
            Return _Dados
        End Get
    End Property

    Public Sub listarTabelasDisponiveis()
        Dim WS As New clsHelper_WebServicesRun

        ' IdentificadorTabela is concatenated without checking or escaping, so an unset value
        ' sends an empty element.
        Dim XmlBody As String = "<con:listarCamposPorTabela>" & vbCrLf & _
                                "   <identificadorTabTabela>" & IdentificadorTabela & "</identificadorTabTabela>" & vbCrLf & _
                                "</con:listarCamposPorTabela>"

        ' Codigo and Descricao are reset here, but this method never assigns them afterwards.
        Status = ""
        Mensagem = ""
        Codigo = ""
        Descricao = ""

        WS.EndPoint = frmTransmitir._Dados.dsEnderecoWS & "consultaWS"
        WS.Method = "listarCamposPorTabela"
        WS.Body = XmlBody
        WS.Xmlns = "con"
        WS.XmlnsURL = "http://consulta.ws.tce.sc.gov.br/"
        ' This call passes String.Empty as the token.
        WS.WSRequest(String.Empty, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

        ' When the status is not "OK", Dados keeps whatever the previous call left in it.
        If Status = "OK" Then
            _Dados = WS.Dados

        End If

    End Sub

End Class

''' <summary>
''' Queries the consultaWS listar operation for one page of a table's records. The caller sets
''' Competencia, IdentificadorTabela, Pagina and ChaveToken; the UG code is read from frmTransmitir.
''' listar sends these values without validating them and asks the helper for an XML return. It
''' replaces Dados only when the service answers with Status "OK".
''' </summary>
Public Class clsBO_WS_Listar
    Private _Status As String
    Private _Mensagem As String
    Private _Codigo As String
    Private _Descricao As String
    Private _Competencia As String
    Private _IdentificadorTabela As String
    ''' <summary>
    ''' Long, and written into the body through VB's implicit number-to-string conversion. For
    ''' example, 2 becomes &lt;pagina&gt;2&lt;/pagina&gt;.
    ''' </summary>
    Private _Pagina As Long
    Private _ChaveToken As String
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

    Public Property IdentificadorTabela() As String
        Get
            Return _IdentificadorTabela
        End Get
        Set(value As String)
            _IdentificadorTabela = value
        End Set
    End Property

    Public Property Pagina() As Long
        Get
            Return _Pagina
        End Get
        Set(value As Long)
            _Pagina = value
        End Set
    End Property

    Public Property ChaveToken() As String
        Get
            Return _ChaveToken
        End Get
        Set(value As String)
            _ChaveToken = value
        End Set
    End Property

    Public ReadOnly Property Dados() As Dictionary(Of String, String)
        Get
            Return _Dados
        End Get
    End Property

    Public Sub listar()
        Dim WS As New clsHelper_WebServicesRun

        ' None of these values is checked for emptiness, so empty elements are sent if a property
        ' was never set.
        Dim XmlBody As String = "<con:listar>" & vbCrLf & _
                                "   <codigoUg>" & frmTransmitir._UnidadeGestora.UGEnvio & "</codigoUg> " & vbCrLf & _
                                "   <competencia>" & Competencia & "</competencia> " & vbCrLf & _
                                "   <identificadorTabTabela>" & IdentificadorTabela & "</identificadorTabTabela>" & vbCrLf & _
                                "   <pagina>" & Pagina & "</pagina>" & vbCrLf & _
                                "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf & _
                                "</con:listar>"

        ' Codigo and Descricao are cleared but never filled by this method; they stay empty after
        ' listar returns.
        Status = ""
        Mensagem = ""
        Codigo = ""
        Descricao = ""

        ' Only this request sets RetornoXML to True before calling the helper.
        WS.RetornoXML = True
        WS.EndPoint = frmTransmitir._Dados.dsEnderecoWS & "consultaWS"
        WS.Method = "listar"
        WS.Body = XmlBody
        WS.Xmlns = "con"
        WS.XmlnsURL = "http://consulta.ws.tce.sc.gov.br/"
        WS.WSRequest(ChaveToken, String.Empty, False, "")
        Me.Status = WS.Status
        Me.Mensagem = WS.Mensagem

        ' If the status is anything other than "OK", the previous Dados dictionary is kept, so
        ' stale rows may remain after a failed call.
        If Status = "OK" Then
            _Dados = WS.Dados

        End If

    End Sub

End Class

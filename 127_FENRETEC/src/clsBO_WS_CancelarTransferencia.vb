''' <summary>
''' Sends a cancelarTransferencia SOAP request that carries the ChaveToken, then exposes the Status
''' and Mensagem copied from the web-service helper. Both overloads build the same body. The
''' parameterless one takes the base address from frmTransmitir._Dados, and the other takes it from
''' its argument. ChaveToken must be set before either is called.
''' </summary>
Public Class clsBO_WS_CancelarTransferencia

    Private _ChaveToken As String

    Private _Status As String
    Private _Mensagem As String

    Public Sub New()

    End Sub

    Public Property ChaveToken() As String
        Get
            Return _ChaveToken
        End Get
        Set(ByVal value As String)
            _ChaveToken = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return _Status
        End Get
        Set(ByVal value As String)
            _Status = value
        End Set
    End Property

    Public Property Mensagem() As String
        Get
            Return _Mensagem
        End Get
        Set(ByVal value As String)
            _Mensagem = value
        End Set
    End Property


    Public Sub cancelarTransferencia()

        Dim xBody As String

        Dim hWSRun As New clsHelper_WebServicesRun

        ' An empty token raises before any request is built. In this VB comparison, Nothing also
        ' counts as empty.
        If ChaveToken = "" Then
            Err.Raise(Number:=vbObjectError, Source:="[finalizarTransferencia.finalizarTransferencia]", Description:="Propriedade Token não informada")
        End If

        ' These are cleared before the call, so if WSRequest raises, the caller sees empty values
        ' instead of results left over from an earlier call.
        Status = ""
        Mensagem = ""

        xBody = "<tok:cancelarTransferencia>" & vbNewLine & _
                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbNewLine & _
                     "</tok:cancelarTransferencia>"

        With hWSRun
            ' The service name is appended directly, so the stored base address must already end
            ' with its separator.
            .EndPoint = frmTransmitir._Dados.dsEnderecoWS & "tokenWS"
            .Method = "cancelarTransferencia"
            .Body = xBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"
            .WSRequest(ChaveToken, String.Empty, False, "")
            ' These are copied only after WSRequest returns, so they always reflect this request.
            Status = .Status
            Mensagem = .Mensagem
        End With

    End Sub

    Public Sub cancelarTransferencia(ByVal enderecoWS As String)

        Dim xBody As String

        Dim hWSRun As New clsHelper_WebServicesRun

        If ChaveToken = "" Then
            Err.Raise(Number:=vbObjectError, Source:="[finalizarTransferencia.finalizarTransferencia]", Description:="Propriedade Token não informada")
        End If

        Status = ""
        Mensagem = ""

        xBody = "<tok:cancelarTransferencia>" & vbNewLine & _
                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbNewLine & _
                     "</tok:cancelarTransferencia>"

        With hWSRun
            ' The request is the same as in the other overload. Only the base address differs,
            ' coming from the argument instead of the form's data.
            .EndPoint = enderecoWS & "tokenWS"
            .Method = "cancelarTransferencia"
            .Body = xBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"
            .WSRequest(ChaveToken, String.Empty, False, "")
            Status = .Status
            Mensagem = .Mensagem
        End With

    End Sub

End Class

' Sends the iniciarTransferencia call to the web service's tokenWS endpoint for a token already
' stored in ChaveToken, and copies the reply's Status and Mensagem into properties. The caller
' sets ChaveToken, calls one of the two overloads, then reads Status and Mensagem. One overload
' takes its base address from frmTransmitir._Dados.dsEnderecoWS, and the other from a parameter.
' Both build the same SOAP body and hand it to clsHelper_WebServicesRun, which makes the request.
Imports System.Web
Imports System.Web.Services
Imports System.Xml.XPath

Public Class clsBO_WS_IniciarTransferencia

#Region "Declarações"
    ''' <summary>
    ''' The caller must set this before calling either overload. An empty token raises before any
    ''' request is made.
    ''' </summary>
    Dim locChaveToken As String
    Dim locStatus As String
    Dim locMensagem As String
#End Region

#Region "Propriedades"
    Property ChaveToken() As String
        Set(value As String)
            locChaveToken = value
        End Set
        Get
            ChaveToken = locChaveToken
        End Get
    End Property

    Property Status() As String
        Set(value As String)
            locStatus = value
        End Set
        Get
            Status = locStatus
        End Get
    End Property

    Property Mensagem() As String
        Set(value As String)
            locMensagem = value
        End Set
        Get
            Mensagem = locMensagem
        End Get
    End Property
#End Region

#Region "Métodos"
    Sub iniciarTransferencia()
        Dim loc_clsHelper_WebServicesRun As New clsHelper_WebServicesRun
        Dim locBody As String

        ' Only "" is rejected. A value that is Nothing also equals "" in VB string comparison, so
        ' an unset token raises too.
        If ChaveToken = "" Then
            Err.Raise(vbObjectError, "[clsBO_WS_iniciarTransferencia.iniciarTransferencia]", "Propriedade Token não informada", "")
        End If

        ' The results are cleared first, so values left from an earlier call are not mistaken for
        ' this call's answer.
        Status = ""
        Mensagem = ""

        ' The body element uses the "tok" prefix, which matches the Xmlns set on the helper below.
        locBody = "<tok:iniciarTransferencia>" & vbCrLf &
                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf &
                  "</tok:iniciarTransferencia>"

        With loc_clsHelper_WebServicesRun
            ' "tokenWS" is appended directly, so the base address must already end with a
            ' separator.
            .EndPoint = frmTransmitir._Dados.dsEnderecoWS & "tokenWS"
            .Method = "iniciarTransferencia"
            .Body = locBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"

            .WSRequest()

            ' Status and Mensagem are copied from the helper whatever the outcome. This class does
            ' not interpret them.
            Status = .Status
            Mensagem = .Mensagem

        End With
    End Sub

    'Para o sistema
    Sub iniciarTransferencia(enderecoWS As String)
        ' Same steps as the overload above. Only the endpoint base differs: it comes from the
        ' enderecoWS parameter, so this overload does not depend on frmTransmitir.
        Dim loc_clsHelper_WebServicesRun As New clsHelper_WebServicesRun
        Dim locBody As String

        If ChaveToken = "" Then
            Err.Raise(vbObjectError, "[clsBO_WS_iniciarTransferencia.iniciarTransferencia]", "Propriedade Token não informada", "")
        End If

        Status = ""
        Mensagem = ""

        locBody = "<tok:iniciarTransferencia>" & vbCrLf &
                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf &
                  "</tok:iniciarTransferencia>"

        With loc_clsHelper_WebServicesRun
            ' The parameter is joined to "tokenWS" as is, with no separator added.
            .EndPoint = enderecoWS & "tokenWS"
            .Method = "iniciarTransferencia"
            .Body = locBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"

            .WSRequest()

            Status = .Status
            Mensagem = .Mensagem

        End With
    End Sub
#End Region
End Class

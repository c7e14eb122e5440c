' Requests a new token from the web service's tokenWS endpoint and exposes the reply through
' ChaveToken, Posicao, Situacao, Status and Mensagem. Unlike the other token calls, this one needs
' no prior token. It sends a unit code and, depending on a flag, two fixed descriptive elements.
' One overload reads the unit code and base address from frmTransmitir, and the other takes both
' as parameters. The reply fields are filled only when Status is "OK", and ChaveToken is then
' usually passed to the start-transfer and status calls.
Imports System.Web
Imports System.Web.Services
Imports System.Xml.XPath

Public Class clsBO_WS_ObterToken

#Region "Variáveis"
    Dim locChaveToken As String
    Dim locPosicao As Long
    Dim locSituacao As String
    Dim locStatus As String
    Dim locMensagem As String
    ''' <summary>
    ''' Starts as True, and nothing in this class changes it, so both overloads always add the two
    ''' descriptive elements.
    ''' </summary>
    Dim locIncluirEmpresaTI As Boolean = True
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

    Property Posicao() As Long
        Set(value As Long)
            locPosicao = value
        End Set
        Get
            Posicao = locPosicao
        End Get
    End Property
    Property Situacao() As String
        Set(value As String)
            locSituacao = value
        End Set
        Get
            Situacao = locSituacao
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
    Sub obterToken()
        Dim loc_clsHelper_WebServicesRun As New clsHelper_WebServicesRun
        Dim locBody As String

        ' The unit code comes from frmTransmitir._UnidadeGestora.UGEnvio and goes into the XML as
        ' is.
        locBody = "<tok:obterToken> " & vbCrLf &
                "   <codigoUg>" & frmTransmitir._UnidadeGestora.UGEnvio & "</codigoUg> " & vbCrLf
        ' When the flag is True, two fixed descriptive elements are added between codigoUg and the
        ' closing tag.
        If locIncluirEmpresaTI = True Then
            locBody = locBody &
                "   <descricaoEmpresaTI>" & "Wellatro S.A" & "</descricaoEmpresaTI> " & vbCrLf
            locBody = locBody &
                "   <descritivoSoftware>" & "JALTENOR" & "</descritivoSoftware> " & vbCrLf
        End If

        ' The body is closed only after the optional elements, so they stay inside the request
        ' element.
        locBody = locBody & "</tok:obterToken> "

        ' All outputs are reset before the request, so a failed call leaves ChaveToken as "" and
        ' Posicao as -1.
        ChaveToken = ""
        Posicao = -1
        Situacao = ""
        Status = ""
        Mensagem = ""

        With loc_clsHelper_WebServicesRun
            ' The base address and "tokenWS" are joined with no separator added.
            .EndPoint = frmTransmitir._Dados.dsEnderecoWS & "tokenWS"
            .Method = "obterToken"
            .Body = locBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"

            .WSRequest()

            Status = .Status
            Mensagem = .Mensagem

            ' The returned token, position and state are taken only on "OK". Otherwise only Status
            ' and Mensagem change.
            If Status = "OK" Then
                ChaveToken = .Dados("chaveToken")
                ' CInt raises if posicao is not numeric, after ChaveToken has already been set.
                Posicao = CInt(.Dados("posicao"))
                Situacao = .Dados("situacao")
            End If

        End With

    End Sub

    'Método para o Sistema
    Sub obterToken(codigoUG As String, dsEnderecoWS As String)
        Dim loc_clsHelper_WebServicesRun As New clsHelper_WebServicesRun
        Dim locBody As String

        ' Same body as the first overload, but the unit code comes from the codigoUG parameter
        ' instead of the form.
        locBody = "<tok:obterToken> " & vbCrLf &
                "   <codigoUg>" & codigoUG & "</codigoUg> " & vbCrLf
        If locIncluirEmpresaTI = True Then
            locBody = locBody &
                "   <descricaoEmpresaTI>" & "Wellatro S.A" & "</descricaoEmpresaTI> " & vbCrLf
            locBody = locBody &
                "   <descritivoSoftware>" & "JALTENOR" & "</descritivoSoftware> " & vbCrLf
        End If

        locBody = locBody & "</tok:obterToken> "

        ' The same reset as the first overload, done before the request.
        ChaveToken = ""
        Posicao = -1
        Situacao = ""
        Status = ""
        Mensagem = ""

        With loc_clsHelper_WebServicesRun
            ' The endpoint base comes from the dsEnderecoWS parameter, so this overload does not
            ' touch frmTransmitir.
            .EndPoint = dsEnderecoWS & "tokenWS"
            .Method = "obterToken"
            .Body = locBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"

            .WSRequest()

            Status = .Status
            Mensagem = .Mensagem

            ' As above, the reply values are copied only when Status is "OK".
            If Status = "OK" Then
                ChaveToken = .Dados("chaveToken")
                Posicao = CInt(.Dados("posicao"))
                Situacao = .Dados("situacao")
            End If

        End With
    End Sub
#End Region
End Class

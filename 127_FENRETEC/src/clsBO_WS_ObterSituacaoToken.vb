' Asks the web service's tokenWS endpoint for the state of the token in ChaveToken, and exposes
' the reply through Posicao, Situacao, Status and Mensagem. The caller sets ChaveToken, calls an
' overload, then checks Status. Posicao and Situacao are filled only when Status is "OK". One
' overload reads the base address from frmTransmitir._Dados.dsEnderecoWS, and the other takes it
' as a parameter. clsHelper_WebServicesRun performs the request and returns the parsed reply
' values.
Imports System.Web
Imports System.Web.Services
Imports System.Xml.XPath

Public Class clsBO_WS_ObterSituacaoToken
#Region "Variáveis"
    Dim locChaveToken As String
    ''' <summary>
    ''' Stays -1 after each call unless the service answers with Status "OK".
    ''' </summary>
    Dim locPosicao As Long
    Dim locSituacao As String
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
    Sub obterSituacaoToken()
        Dim loc_clsHelper_WebServicesRun As New clsHelper_WebServicesRun
        Dim locBody As String

        ' An unset or empty token raises before any network call.
        If ChaveToken = "" Then
            Err.Raise(vbObjectError, "[clsBO_WS_ObterSituacaoToken.obterSituacaoToken]", "Propriedade Token não informada", "")
        End If
        ' Resetting to -1 and "" marks the results as not received. After a failed call, the
        ' caller sees these values instead of stale ones.
        Posicao = -1
        Situacao = ""
        Status = ""
        Mensagem = ""

        ' The token is placed into the XML text without escaping.
        locBody = "<tok:obterSituacaoToken>" & vbCrLf &
                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf &
             "</tok:obterSituacaoToken>"

        With loc_clsHelper_WebServicesRun
            ' "tokenWS" is appended to the configured base address.
            .EndPoint = frmTransmitir._Dados.dsEnderecoWS & "tokenWS"
            .Method = "obterSituacaoToken"
            .Body = locBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"

            .WSRequest()

            Status = .Status
            Mensagem = .Mensagem
            ' The reply values are read only on "OK". Any other Status leaves Posicao at -1 and
            ' Situacao at "".
            If Status = "OK" Then
                ' CInt raises if the reply's posicao is not numeric. The Integer result widens
                ' into the Long property.
                Posicao = CInt(.Dados("posicao"))
                Situacao = .Dados("situacao")
            End If

        End With

    End Sub

    'Para o Sistema
    Sub obterSituacaoToken(dsEnderecoWS As String)
        Dim loc_clsHelper_WebServicesRun As New clsHelper_WebServicesRun
        Dim locBody As String

        ' Same rules as the first overload, but the endpoint base comes from the dsEnderecoWS
        ' parameter.
        If ChaveToken = "" Then
            Err.Raise(vbObjectError, "[clsBO_WS_ObterSituacaoToken.obterSituacaoToken]", "Propriedade Token não informada", "")
        End If
        Posicao = -1
        Situacao = ""
        Status = ""
        Mensagem = ""

        locBody = "<tok:obterSituacaoToken>" & vbCrLf &
                 "   <chaveToken>" & ChaveToken & "</chaveToken>" & vbCrLf &
             "</tok:obterSituacaoToken>"

        With loc_clsHelper_WebServicesRun
            ' The parameter is joined to "tokenWS" with no separator added.
            .EndPoint = dsEnderecoWS & "tokenWS"
            .Method = "obterSituacaoToken"
            .Body = locBody
            .Xmlns = "tok"
            .XmlnsURL = "http://token.ws.tce.sc.gov.br/"

            .WSRequest()

            Status = .Status
            Mensagem = .Mensagem
            ' As above, only Status "OK" fills Posicao and Situacao.
            If Status = "OK" Then
                Posicao = CInt(.Dados("posicao"))
                Situacao = .Dados("situacao")
            End If

        End With

    End Sub
#End Region

End Class

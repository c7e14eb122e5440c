' Defines the shared base for web-service communicators, where subclasses supply authentication,
' sending and querying and this class supplies common plumbing. The base URL is re-read from the
' data access object and given a trailing slash whenever authentication is loaded, so it is always
' refreshed before a subclass builds a request. Authentication data is reused from the cached
' token while that token is still valid and matches the current credentials. Endpoints are chosen
' per lot from event attributes and trimmed of edge slashes so they can be appended directly to
' the base URL.
Imports System.Net.Http
Imports GP.Comum

Public MustInherit Class ComunicadorController
    Protected _classesEventos As List(Of Type)
    Protected urlBase As String
    Protected ReadOnly dao As New ComunicadorDao()
    Private Token As AuthToken

    ''' <summary>
    ''' One client per controller instance, reused for every request the subclass makes.
    ''' </summary>
    Protected ReadOnly httpClient As New HttpClient()

    Public MustOverride Sub Autenticar(unidadeGestora As String)
    Public MustOverride Sub Enviar(lotes As List(Of Lote), eventosListados As List(Of Evento), infoProcessamento As clsJanelaProgresso, Optional cancelarPacote As Boolean = False)
    Public MustOverride Function Consultar(dataInicio As Date, dataTermino As Date, unidadeGestora As Integer) As String

    ''' <summary>
    ''' The default does nothing, so subclasses that have no return step need not override it.
    ''' </summary>
    Public Overridable Sub ObterRetornos(eventosListados As List(Of Evento))
    End Sub

    ''' <summary>
    ''' Reloads the address on every call, so configuration changes take effect without recreating
    ''' the controller.
    ''' </summary>
    Protected Sub AtualizarUrlBase()
        urlBase = dao.CarregarUrlBase()
        TratarUrlBase()
        ' This check runs after normalisation because TratarUrlBase leaves a blank value
        ' unchanged.
        If String.IsNullOrWhiteSpace(urlBase) Then
            Throw New Exception("Endereço do Web Service não definido na funcionalidade Configuração do Web Service.")
        End If
    End Sub

    Private Sub TratarUrlBase()
        If Not String.IsNullOrWhiteSpace(urlBase) AndAlso urlBase.Substring(urlBase.Length - 1, 1) <> "/" Then
            urlBase += "/"
        End If
    End Sub

    Protected Function CarregarAutenticacao(unidadeGestora As String) As Autenticacao
        AtualizarUrlBase()
        If Token IsNot Nothing AndAlso Token.IsValid() Then
            Dim autenticacaoGP = dao.CarregarAutenticacao()
            autenticacaoGP.CodigoUg = CInt(unidadeGestora)
            ' The cached credentials are reused only when the unit code matches and the access
            ' code and password match ignoring case.
            If (autenticacaoGP.CodigoUg = Token.Autenticacao.CodigoUg And String.Equals(autenticacaoGP.CodigoAcesso, Token.Autenticacao.CodigoAcesso, StringComparison.InvariantCultureIgnoreCase) And String.Equals(autenticacaoGP.Senha, Token.Autenticacao.Senha, StringComparison.InvariantCultureIgnoreCase)) Then
                Return Token.Autenticacao
            End If
        End If
        ' On a cache miss, a fresh record is loaded and stamped with the unit code and fixed
        ' software identification strings.
        Dim autenticacao As Autenticacao = dao.CarregarAutenticacao()
        autenticacao.CodigoUg = CInt(unidadeGestora)
        autenticacao.DescricaoEmpresaTI = "QuadeTia"
        autenticacao.DescritivoSoftware = "GP - Gestão de Pessoal"
        Return autenticacao
    End Function

    Protected Sub AtualizarToken(newToken As AuthToken)
        Token = newToken
    End Sub

    ''' <summary>
    ''' Precedence is: complement endpoint, then cancellation endpoint, then the default endpoint if
    ''' neither produced a value.
    ''' </summary>
    Protected Shared Function ObterEndPoint(lote As Lote, tipoEventoAttribute As TipoEventoAttribute) As String
        Dim endpoint As String = String.Empty
        ' A lot counts as a cancellation when its first event carries a non-empty cancellation id.
        If lote.Eventos.Count > 0 AndAlso lote.Eventos(0).UIdCancelar <> System.Guid.Empty Then
            endpoint = TratarEndPoint("servicosGerais/cancelarPorCodigoRegistroInformacao")
        End If

        If lote.UtilizarEndPointComplemento Then
            endpoint = TratarEndPoint(tipoEventoAttribute.EndPointComplemento)
        End If

        If String.IsNullOrWhiteSpace(endpoint) Then
            endpoint = TratarEndPoint(tipoEventoAttribute.EndPoint)
        End If
        Return endpoint
    End Function

    ''' <summary>
    ''' Strips one leading and one trailing slash, so "/a/b/" becomes "a/b"; a blank input is
    ''' returned untouched.
    ''' </summary>
    Private Shared Function TratarEndPoint(endpoint As String) As String
        Dim retorno As String = endpoint

        If String.IsNullOrWhiteSpace(retorno) Then Return retorno

        If retorno.Substring(0, 1) = "/" Then
            retorno = retorno.Substring(1, retorno.Length - 1)
        End If

        If retorno.Substring(retorno.Length - 1, 1) = "/" Then
            retorno = retorno.Substring(0, retorno.Length - 1)
        End If
        Return retorno
    End Function

#Region "Classes Privadas"
    ''' <summary>
    ''' Pairs a server token with the credentials that produced it, timing its age from
    ''' construction.
    ''' </summary>
    Protected Class AuthToken
        Private Const validadeTokenMinutos As Integer = 60

        Private _Id As Guid
        Private ReadOnly timeCounter As New Stopwatch()
        Private _token As String
        Public ReadOnly Autenticacao As Autenticacao

        Public ReadOnly Property Id As Guid
            Get
                Return _Id
            End Get
        End Property
        Public ReadOnly Property Token As String
            Get
                Return _token
            End Get
        End Property

        Public Sub New(id As Guid, autenticacao As Autenticacao)
            _Id = id
            Me.Autenticacao = autenticacao
            timeCounter.Start()
        End Sub

        Public Sub New(token As String, autenticacao As Autenticacao)
            _token = token
            Me.Autenticacao = autenticacao
            timeCounter.Start()
        End Sub

        Public Function IsValid() As Boolean
            ' A token with an empty Id is never valid; otherwise it is valid below 60 minutes, so
            ' 59.9 minutes passes and 60 fails.
            If (Id = System.Guid.Empty) Then Return False
            Return timeCounter.Elapsed.TotalMinutes < validadeTokenMinutos
        End Function
    End Class
#End Region
End Class

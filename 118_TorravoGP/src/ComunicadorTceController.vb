' Sends batches of events (lotes) to a remote web service over HTTP and queries that service by
' date range. It builds on an inherited controller that supplies httpClient, urlBase, token
' storage and credential loading. Each lote is sent after authenticating for its managing unit.
' The lote is then either posted in one request or, for event types flagged to use packages, sent
' as a package in three steps: iniciarEnvio, then enviarParcial, then finalizarEnvio. The Lote
' object carries status, package key and reply text between these steps. Every call blocks on
' .Result, and each lote is saved in a database transaction before the next one starts.
Imports System.Collections.Generic
Imports System.Net.Http
Imports System.Reflection
Imports System.Threading.Tasks
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SULibrary
Public Class ComunicadorTceController
    Inherits ComunicadorController


#Region "Constructors"
    ''' <summary>
    ''' The event classes are kept to resolve an event type's TipoEventoAttribute and to reload a
    ''' lote's events in ProcessarRetorno. 6000 seconds is 100 minutes per request.
    ''' </summary>
    Public Sub New(classesEventos As List(Of Type))
        _classesEventos = classesEventos

        'ATENÇÃO: ALTERAR AQUI SOMENTE EM CASO DE NECESSIDADE.
        httpClient.Timeout = TimeSpan.FromSeconds(6000)
    End Sub
#End Region
#Region "Overrides Methods"

    ''' <summary>
    ''' Loads the credentials for the unit and posts an empty JSON body to autenticacao/login,
    ''' sending the access code and password as headers. On success it stores the returned "chave"
    ''' through AtualizarToken. It then leaves AUTH_TOKEN as the only default header, so every later
    ''' request on httpClient carries the token.
    ''' </summary>
    Public Overrides Sub Autenticar(unidadeGestora As String)
        Dim detalhesErro As String = $"{Environment.NewLine}{Environment.NewLine}Verifique as configurações do Web Service em Rotinas Mensais -> Tribunal de Contas -> Configurações do Web Service."

        Dim response As Task(Of HttpResponseMessage)
        Dim enderecoCompleto As String = String.Empty
        Try
            Dim autenticacao As Autenticacao = CarregarAutenticacao(unidadeGestora)

            ' ServicePointManager settings are process-wide, so they apply to every connection the
            ' application opens, not only to this client.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf RemoteCertValidate


            enderecoCompleto = urlBase & $"autenticacao/login?codigoUg={autenticacao.CodigoUg}&descricaoEmpresaTI={autenticacao.DescricaoEmpresaTI}&descritivoSoftware={autenticacao.DescritivoSoftware}"

            ' Clearing first drops any AUTH_TOKEN from an earlier lote, so the login request
            ' carries only the credential headers.
            httpClient.DefaultRequestHeaders.Clear()
            httpClient.DefaultRequestHeaders.Add("codigoAcesso", autenticacao.CodigoAcesso)
            httpClient.DefaultRequestHeaders.Add("senha", autenticacao.Senha)

            response = httpClient.PostAsync(enderecoCompleto, New StringContent(String.Empty, System.Text.Encoding.UTF8, "application/json"))
            response.Result.EnsureSuccessStatusCode() 'dispara excessão caso algum erro seja identificado   

            Dim jsonRetorno As String = response.Result.Content.ReadAsStringAsync().Result
            Dim retorno = JsonConvert.DeserializeObject(jsonRetorno)

            ' The reply must be a JSON object; a "chave" property means the login succeeded.
            Dim chaveProp = CType(retorno, JObject).Property("chave")
            If chaveProp IsNot Nothing Then
                Dim authToken As String = chaveProp.Value.ToString()

                AtualizarToken(New AuthToken(authToken, autenticacao))

                ' Cleared again so the password and access code are not sent with the data
                ' requests that follow.
                httpClient.DefaultRequestHeaders.Clear()
                httpClient.DefaultRequestHeaders.Add("AUTH_TOKEN", authToken)
            Else
                Dim erroProp = CType(retorno, JObject).Property("error")
                If erroProp IsNot Nothing Then
                    ' This plain Exception is caught by the general handler below and rewrapped as
                    ' an AutenticacaoException.
                    Throw New Exception(erroProp.Value.ToString())
                End If
            End If
        Catch ex As HttpRequestException
            Dim detalhesErroAutenticador As String = $"Erro no processo de autenticação.{Environment.NewLine}{Environment.NewLine}"
            Select Case response.Result.StatusCode
                Case 404
                    detalhesErroAutenticador &= $"Não foi possível acessar o caminho: '{enderecoCompleto}'.{detalhesErro}"
                Case 422
                    detalhesErroAutenticador &= $"Credencial de acesso inválida. Verifique o nome de usuário e senha.{detalhesErro}"
                Case 500
                    detalhesErroAutenticador &= "Erro de servidor! Entre em contato com suporte técnico helpdesk@fenretec.tc.br"
                Case Else
                    detalhesErroAutenticador &= ex.Message
            End Select

            ' Both handlers turn the error into an AutenticacaoException, which Enviar and
            ' Consultar rethrow unchanged.
            Throw New AutenticacaoException(detalhesErroAutenticador)
        Catch ex As Exception
            Throw New AutenticacaoException($"Erro no processo de autenticação.{Environment.NewLine}{Environment.NewLine}Erro: {ex.Message}")
        End Try
    End Sub
    ''' <summary>
    ''' Accepts the server certificate only when the platform reported no policy errors, meaning
    ''' chain, name and availability checks all passed.
    ''' </summary>
    Private Function RemoteCertValidate(sender As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslpolicyerrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslpolicyerrors = System.Net.Security.SslPolicyErrors.None
    End Function


    ''' <summary>
    ''' Processes the lotes in UnidadeGestora order and authenticates again before each one. Any
    ''' exception stops the loop; lotes committed before the failure stay saved. qtdEnviadas starts
    ''' at 1 so the first message reads "1 de N", and it advances only after a lote is saved.
    ''' </summary>
    Public Overrides Sub Enviar(lotes As List(Of Lote), eventosListados As List(Of Evento), infoProcessamento As clsJanelaProgresso, Optional cancelarPacote As Boolean = False)
        Dim qtdEnviadas As Integer = 1
        For Each lote As Lote In (From l In lotes Order By l.UnidadeGestora Select l).ToList
            infoProcessamento.SetSubProcessMessage($"Unidade Gestora: {lote.UnidadeGestora} - {lote.TipoEventoUId.GetDescription}")

            Dim endPoint As String = String.Empty
            Dim response As Task(Of HttpResponseMessage)
            Dim retornoObj As Object
            Try
                Autenticar(lote.UnidadeGestora)

                infoProcessamento.SetSubProcessMessage($"{qtdEnviadas} de {lotes.Count} - Enviando {lote.TipoEventoUId.GetDescription()} da unidade gestora {lote.UnidadeGestora}.")

                ' The attribute on the event class matching the lote's type decides both the
                ' endpoint and whether the package flow is used.
                Dim tipoEvtAttr As TipoEventoAttribute = Evento.ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(Evento.ObterClassePeloTipoEvento(lote.TipoEventoUId, _classesEventos))
                endPoint = ObterEndPoint(lote, tipoEvtAttr)

                Dim enderecoCompleto = urlBase & endPoint
                ' The package flow runs only when the type uses packages and the first event is
                ' not a cancellation. Example: if the first event has a non-empty UIdCancelar, the
                ' lote is posted directly even for a package type. For an empty Eventos list, the
                ' left side is True, so only the attribute decides.
                If (Not (lote.Eventos.Count > 0 AndAlso lote.Eventos(0).UIdCancelar <> System.Guid.Empty)) AndAlso tipoEvtAttr.UtilizaPacoteDeEnvio Then
                    Dim jsonRetorno As String = String.Empty

                    ' IniciarEnvioPacote sets lote.SituacaoUId and, on 200 or 201,
                    ' lote.ChavePacote from the iniciarEnvio reply.
                    IniciarEnvioPacote(lote, response, retornoObj, jsonRetorno, endPoint, tipoEvtAttr)
                    Dim existePacoteEmAberto As Boolean

                    ' When FinalizarEnvioEmAberto returns True and reports an open package,
                    ' iniciarEnvio is called again so the lote holds a fresh package key.
                    If FinalizarEnvioEmAberto(lote, retornoObj, endPoint, existePacoteEmAberto) AndAlso existePacoteEmAberto Then
                        'Inicia um novo envio de pacote
                        IniciarEnvioPacote(lote, response, retornoObj, jsonRetorno, endPoint, tipoEvtAttr)
                    End If

                    ' Content is sent only if the package was opened with 200 or 201; otherwise
                    ' the lote is saved with the error status from iniciarEnvio.
                    If lote.SituacaoUId = Situacao.ProcessadoComSucesso Then
                        enderecoCompleto = urlBase & endPoint & "/enviarParcial" & $"?chavePacote={lote.ChavePacote}"

                        Dim contentEvento As New StringContent(lote.JsonEnvio, System.Text.Encoding.UTF8, "application/json")
                        response = httpClient.PostAsync(enderecoCompleto, contentEvento)
                        jsonRetorno = response.Result.Content.ReadAsStringAsync().Result

                        ' A 400 or 422 does not throw here, so it is recorded as an error and the
                        ' flow continues. Any other failure first runs FinalizarEnvioEmAberto for
                        ' the open package, then rethrows to the outer handler.
                        Try
                            VerificarResposta(response)
                        Catch ex As HttpRequestException
                            'Caso o lote seja recusado finaliza envio
                            FinalizarEnvioEmAberto(lote, retornoObj, endPoint, existePacoteEmAberto)
                            Throw
                        End Try

                        VerificarObjetoRetorno(lote, retornoObj, jsonRetorno)

                        ProcessarRetorno(lote, retornoObj, response)

                        ' The enviarParcial result is saved in SituacaoProcessamentoPacoteUId
                        ' before finalizarEnvio overwrites SituacaoUId.
                        lote.JSonPacoteEnviado = True
                        lote.SituacaoProcessamentoPacoteUId = lote.SituacaoUId

                        response = FinalizarEnvioPacote(lote.ChavePacote, endPoint, lote.Eventos.Count, lote)
                        jsonRetorno = response.Result.Content.ReadAsStringAsync().Result
                        VerificarResposta(response)

                        ' The finalizarEnvio reply replaces JsonRetorno only when enviarParcial
                        ' succeeded, so a rejection reply from the partial send is kept.
                        VerificarObjetoFinalizacaoPacote(lote, retornoObj, jsonRetorno)

                        ProcessarRetorno(lote, retornoObj, response)
                        lote.PacoteFinalizado = (lote.SituacaoUId = Situacao.ProcessadoComSucesso)

                        ' A partial-send error wins over a successful finalize. Example:
                        ' enviarParcial returns 422 and finalizarEnvio returns 200, so the lote
                        ' ends as ProcessadoComErro while PacoteFinalizado is True.
                        If lote.SituacaoProcessamentoPacoteUId = Situacao.ProcessadoComErro Then lote.SituacaoUId = lote.SituacaoProcessamentoPacoteUId
                    End If
                Else 'envio direto
                    ' Direct send: the whole JsonEnvio goes in one POST. The reply is stored
                    ' indented when it parses as JSON and stored raw when it does not.
                    Dim evento As String = lote.JsonEnvio
                    Dim contentEvento As New StringContent(evento, System.Text.Encoding.UTF8, "application/json")
                    response = httpClient.PostAsync(enderecoCompleto, contentEvento)
                    Dim jsonRetorno As String = response.Result.Content.ReadAsStringAsync().Result

                    VerificarResposta(response)

                    Try
                        retornoObj = JsonConvert.DeserializeObject(jsonRetorno)

                        If (Not retornoObj Is Nothing) Then lote.JsonRetorno = JsonConvert.SerializeObject(retornoObj, Formatting.Indented)
                    Catch exception As Exception
                        retornoObj = Nothing
                        lote.JsonRetorno = jsonRetorno
                    End Try
                    ProcessarRetorno(lote, retornoObj, response)
                End If

                Dim codigoRegistroInformacao As String = String.Empty
                ' The registration code is read from the last reply only, which in the package
                ' flow is the finalizarEnvio reply.
                If (response.Result.StatusCode = Net.HttpStatusCode.Created OrElse response.Result.StatusCode = Net.HttpStatusCode.OK) Then
                    If Not retornoObj Is Nothing Then
                        Dim codRegInfo = CType(retornoObj, JObject).Property("codigoRegistroInformacao")
                        If codRegInfo IsNot Nothing Then
                            lote.CodigoRegistroInformacao = codRegInfo.Value.ToString()
                        End If
                    End If
                End If

                ' The lote is saved inside a transaction; each catch rolls it back if it is still
                ' open.
                supBeginTrans()
                LoteDao.GravarLoteEnvio(lote)
                supCommitTrans()

                ' Screen rows are updated only after the commit, so they match what was saved.
                AtualizarEventosEmTela(eventosListados, lote)
                infoProcessamento.IncrementSubProcess()
                qtdEnviadas += 1
            Catch ex As HttpRequestException
                If glbInTransacao Then supRollback()

                Dim detalhesErro As String = $"Erro ao enviar informações para o TCE.{Environment.NewLine}{Environment.NewLine}"
                Select Case response.Result.StatusCode
                    Case 404
                        detalhesErro &= $"Não foi possível enviar informações através do caminho relativo: '{endPoint}'."
                    Case 401
                        detalhesErro &= $"Requisição para o caminho relativo: '{endPoint}' requer autenticação."
                    Case 500
                        detalhesErro &= "Erro de servidor! Entre em contato com suporte técnico helpdesk@fenretec.tc.br"
                    Case Else
                        detalhesErro &= $"Erro: {ex.Message}"
                End Select

                Throw New Exception(detalhesErro)
            Catch ex As AutenticacaoException
                If glbInTransacao Then supRollback()
                Throw
            Catch ex As Exception
                If glbInTransacao Then supRollback()
                Throw New Exception($"Erro ao enviar informações para o TCE.{Environment.NewLine}{Environment.NewLine}Erro: {ex.Message}")
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Parses the finalizarEnvio reply into the caller's retornoObj, setting it to Nothing if the
    ''' text is not JSON. JsonRetorno is replaced only when the partial send succeeded.
    ''' </summary>
    Private Shared Sub VerificarObjetoFinalizacaoPacote(ByRef lote As Lote, ByRef retornoObj As Object, jsonRetorno As String)
        Try
            retornoObj = JsonConvert.DeserializeObject(jsonRetorno)

            If lote.SituacaoProcessamentoPacoteUId = Situacao.ProcessadoComSucesso Then lote.JsonRetorno = JsonConvert.SerializeObject(retornoObj, Formatting.Indented)
        Catch exception As Exception
            retornoObj = Nothing

            If lote.SituacaoProcessamentoPacoteUId = Situacao.ProcessadoComSucesso Then lote.JsonRetorno = jsonRetorno
        End Try
    End Sub
    ''' <summary>
    ''' Parses the reply into the caller's retornoObj and always replaces JsonRetorno: indented JSON
    ''' when it parses, raw text when it does not (retornoObj becomes Nothing).
    ''' </summary>
    Private Shared Sub VerificarObjetoRetorno(ByRef lote As Lote, ByRef retornoObj As Object, jsonRetorno As String)
        Try
            retornoObj = JsonConvert.DeserializeObject(jsonRetorno)
            lote.JsonRetorno = JsonConvert.SerializeObject(retornoObj, Formatting.Indented)
        Catch exception As Exception
            retornoObj = Nothing
            lote.JsonRetorno = jsonRetorno
        End Try
    End Sub
    ''' <summary>
    ''' Treats 400 and 422 as answers to record rather than failures: it returns normally, so the
    ''' caller stores the body and ObterStatusRetorno marks the lote as an error. Any other
    ''' non-success status rethrows the HttpRequestException.
    ''' </summary>
    Private Sub VerificarResposta(ByRef response As Task(Of HttpResponseMessage))
        Try
            response.Result.EnsureSuccessStatusCode() 'dispara excessão caso algum erro seja retornado
        Catch http As HttpRequestException
            Select Case response.Result.StatusCode
                Case 400, 422 'BadRequest, ou UnprocessableEntity
                    Return
                Case Else
                    Throw
            End Select
        End Try
    End Sub
    ''' <summary>
    ''' Opens a package with a GET to iniciarEnvio. It returns the response, raw text and parsed
    ''' reply through its ByRef parameters for the caller's later steps. Parsing is not guarded
    ''' here, so a non-JSON reply goes to Enviar's general catch.
    ''' </summary>
    Private Sub IniciarEnvioPacote(ByRef lote As Lote, ByRef response As Task(Of HttpResponseMessage), ByRef retornoObj As Object, ByRef jsonRetorno As String, endPoint As String, tipoEvtAttr As TipoEventoAttribute)
        Dim enderecoCompleto As String = urlBase & endPoint & "/iniciarEnvio"
        CarregarParametrosUriIniciarEnvio(enderecoCompleto, lote, tipoEvtAttr)

        response = httpClient.GetAsync(enderecoCompleto)
        jsonRetorno = response.Result.Content.ReadAsStringAsync().Result

        VerificarResposta(response)

        retornoObj = JsonConvert.DeserializeObject(jsonRetorno)
        lote.JsonRetorno = JsonConvert.SerializeObject(retornoObj, Formatting.Indented)

        ProcessarRetorno(lote, retornoObj, response)
    End Sub

    ''' <summary>
    ''' Appends one query parameter per name listed in the attribute, taking each value from the
    ''' lote's first event. The property is matched case-insensitively, but the attribute's spelling
    ''' is used in the URL. Example: names "x" and "y" with values 5 and 12 give
    ''' ".../iniciarEnvio?x=5&amp;y=12". A name with no matching property throws.
    ''' </summary>
    Private Sub CarregarParametrosUriIniciarEnvio(ByRef uri As String, lote As Lote, tipoEvtAttr As TipoEventoAttribute)
        If Not tipoEvtAttr.ParametrosUriIniciarEnvio Is Nothing Then
            Dim evento As Evento = lote.Eventos(0)
            Dim properties As List(Of PropertyInfo) = evento.GetType().GetProperties().ToList()
            Dim i As Integer = 0

            For Each paramUriIniciarEnvio In tipoEvtAttr.ParametrosUriIniciarEnvio
                Dim prop As PropertyInfo = properties.Where(Function(p) String.Equals(p.Name, paramUriIniciarEnvio, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault()

                If prop Is Nothing Then Throw New Exception($"A classe '{evento.GetType().Name}' não possui a propriedade '{paramUriIniciarEnvio}' para utilizar na URL 'iniciarEnvio'.")

                If i = 0 Then
                    uri &= "?"
                Else
                    uri &= "&"
                End If

                uri &= $"{paramUriIniciarEnvio}={prop.GetValue(evento)}"
                i += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Posts the closing request for a package. A FinalizarEnvioPacoteDto already on the lote is
    ''' reused, with only its key overwritten, so its own QuantidadeRegistros is kept. Otherwise a
    ''' new DTO carries the key and the count passed in.
    ''' </summary>
    Private Function FinalizarEnvioPacote(chavePacoteEmAberto As String, endPoint As String, quantidadeRegistrosEnviados As Integer, lote As Lote) As Task(Of HttpResponseMessage)
        Dim enderecoCompleto As String = urlBase & endPoint & "/finalizarEnvio"
        Dim finalizarEnvioPacoteDto As FinalizarEnvioPacoteDto

        If Not lote Is Nothing Then
            finalizarEnvioPacoteDto = lote.FinalizarEnvioPacoteDto
            If Not finalizarEnvioPacoteDto Is Nothing Then
                finalizarEnvioPacoteDto.ChavePacote = chavePacoteEmAberto
            Else

                finalizarEnvioPacoteDto = New FinalizarEnvioPacoteDto With {
                    .ChavePacote = chavePacoteEmAberto,
                    .QuantidadeRegistros = quantidadeRegistrosEnviados
                }
            End If
        Else

            finalizarEnvioPacoteDto = New FinalizarEnvioPacoteDto With {
                .ChavePacote = chavePacoteEmAberto,
                .QuantidadeRegistros = quantidadeRegistrosEnviados
            }
        End If


        Dim jsonChavePacote As String = JsonConvert.SerializeObject(finalizarEnvioPacoteDto, Formatting.Indented)

        Dim contentfinalizarEnvio As New StringContent(jsonChavePacote, System.Text.Encoding.UTF8, "application/json")
        Dim response As Task(Of HttpResponseMessage) = httpClient.PostAsync(enderecoCompleto, contentfinalizarEnvio)
        ' Reading .Result blocks until the reply arrives; the completed task is returned for the
        ' caller to inspect.
        Dim resultado As HttpResponseMessage = response.Result

        Return response
    End Function
    ''' <summary>
    ''' Sets the lote status from the HTTP status. It takes a new package key only when all of these
    ''' hold: the reply is 200 or 201, the event type uses packages, the package is not yet
    ''' finalized, and the reply contains "chavePacote".
    ''' </summary>
    Private Sub ProcessarRetorno(lote As Lote, retorno As Object, response As Task(Of HttpResponseMessage))
        Dim situacao As Situacao = ObterStatusRetorno(response)

        lote.SituacaoUId = situacao

        Dim atualizarChaves As Boolean = (response.Result.StatusCode = Net.HttpStatusCode.Created OrElse response.Result.StatusCode = Net.HttpStatusCode.OK)

        ' Events are reloaded when the lote has none, because the attribute is read from its first
        ' event.
        If lote.Eventos.Count = 0 Then lote.Eventos = EventoDao.ObterEventosDoLote(lote, _classesEventos, False)

        Dim tipoEvtAttr As TipoEventoAttribute = Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(lote.Eventos(0))


        If atualizarChaves AndAlso tipoEvtAttr.UtilizaPacoteDeEnvio AndAlso Not lote.PacoteFinalizado AndAlso Not retorno Is Nothing Then
            Dim chavePacoteProp = CType(retorno, JObject).Property("chavePacote")
            If chavePacoteProp IsNot Nothing Then
                Dim chavePacote As String = chavePacoteProp.Value.ToString()
                lote.ChavePacote = chavePacote
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only 200 and 201 count as success; every other status, including the 400 and 422 that
    ''' VerificarResposta lets through, is an error.
    ''' </summary>
    Private Function ObterStatusRetorno(response As Task(Of HttpResponseMessage)) As Situacao
        Select Case response.Result.StatusCode
            Case Net.HttpStatusCode.Created, Net.HttpStatusCode.OK
                Return Situacao.ProcessadoComSucesso
            Case Else
                Return Situacao.ProcessadoComErro
        End Select
    End Function

    ''' <summary>
    ''' Copies the lote's outcome to the listed events with the same UId. A blank reply is shown as
    ''' "N". Successful events are unchecked and failed ones stay checked.
    ''' </summary>
    Private Sub AtualizarEventosEmTela(eventosListados As List(Of Evento), lote As Lote)
        For Each evt In lote.Eventos
            Dim e As Evento = eventosListados.Where(Function(evento) evento.UId = evt.UId).FirstOrDefault

            If Not (e Is Nothing) Then
                e.SituacaoUId = lote.SituacaoUId

                e.JsonRetorno = If(String.IsNullOrWhiteSpace(lote.JsonRetorno), "N", lote.JsonRetorno)
                e.Checked = Not (lote.SituacaoUId = Situacao.ProcessadoComSucesso)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Formats both dates as yyyy-MM-ddTHH:mm:ss followed by a literal ":000Z", with no time-zone
    ''' conversion; a time of 08:30:00 gives "T08:30:00:000Z". After authenticating for the unit,
    ''' the reply body is returned as read.
    ''' </summary>
    Public Overrides Function Consultar(dataInicio As Date, dataTermino As Date, unidadeGestora As Integer) As String
        Dim data As String = $"{dataInicio:yyyy-MM-dd}T{dataInicio:HH:mm:ss}:000Z"
        Dim dataFim As String = $"{dataTermino:yyyy-MM-dd}T{dataTermino:HH:mm:ss}:000Z"

        Dim endPoint As String = $"servicosGerais/consultarPorData?dataInicio={data}&dataFim={dataFim}"

        Dim jsonRetorno As String
        Dim response As Task(Of HttpResponseMessage)
        Try
            Autenticar(unidadeGestora.ToString())

            Dim enderecoCompleto = urlBase & endPoint
            response = httpClient.GetAsync(enderecoCompleto)
            jsonRetorno = response.Result.Content.ReadAsStringAsync().Result
        Catch http As HttpRequestException
            Dim detalhesErro As String = $"Erro ao obter informações do TCE.{Environment.NewLine}{Environment.NewLine}"
            Select Case response.Result.StatusCode
                Case 404
                    detalhesErro &= $"Não foi possível solicitar informações através do caminho relativo: '{endPoint}'."
                Case 401
                    detalhesErro &= $"Requisição para o caminho relativo: '{endPoint}' requer autenticação."
                Case 500
                    detalhesErro &= "Erro de servidor! Entre em contato com suporte técnico helpdesk@fenretec.tc.br"
                Case Else
                    detalhesErro &= $"Erro: {http.Message}"
            End Select

            Throw New Exception(detalhesErro)
        Catch auth As AutenticacaoException
            ' Authentication errors pass through unchanged to the caller.
            Throw
        End Try

        Return jsonRetorno
    End Function
#End Region
End Class

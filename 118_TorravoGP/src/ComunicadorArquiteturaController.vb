Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SULibrary
Imports GP.Dominio
Imports VBLibrary

Public Class ComunicadorArquiteturaController
    Inherits ComunicadorController

    Public Sub New(classesEventos As List(Of Type))
        _classesEventos = classesEventos
    End Sub

    Public Overrides Sub Autenticar(unidadeGestora As String)
        Dim token = CarregarAutenticacao(unidadeGestora)
        Dim json As String
        json = JsonConvert.SerializeObject(token)
        Dim content As StringContent
        content = New StringContent(json, System.Text.Encoding.UTF8, "application/json")

        Dim taskPost = httpClient.PostAsync(urlBase & "autenticacao", content)
        ' .Result blocks the calling thread until the request completes.
        Dim response As HttpResponseMessage = taskPost.Result

        Dim resultTask = response.Content.ReadAsStringAsync()
        Dim responseMessage As String = resultTask.Result

        ' The response body must be a GUID; Guid.Parse throws on anything else, and the header
        ' is then left unchanged.
        AtualizarToken(New AuthToken(System.Guid.Parse(responseMessage), token))
        ' Clear removes every default header, so only the id of the unit just authenticated is
        ' sent on later requests.
        httpClient.DefaultRequestHeaders.Clear()
        httpClient.DefaultRequestHeaders.Add("idAutenticacao", responseMessage)
    End Sub

    Public Overrides Sub Enviar(lotes As List(Of Lote), eventosListados As List(Of Evento), infoProcessamento As clsJanelaProgresso, Optional cancelarPacote As Boolean = False)
        Dim taskPost As Task(Of HttpResponseMessage)

        For Each loteEnvio In lotes.OrderBy(Function(o) o.UnidadeGestora).ToList()
            If (infoProcessamento IsNot Nothing) Then
                infoProcessamento.SetSubProcessMessage($"Unidade Gestora: {loteEnvio.UnidadeGestora} - {loteEnvio.TipoEventoUId.GetDescription}")
            End If

            Dim deveAbrirTransacao As Boolean
            ' Only a transaction opened here is committed or rolled back here. When called
            ' from ProcessarRetorno, the caller's transaction is still open, so the write
            ' joins it.
            deveAbrirTransacao = Not (SULibrary.modSUSQL.glbInTransacao)

            Try
                ' Authentication runs for every lote, because the header holds a single unit's
                ' id.
                Autenticar(loteEnvio.UnidadeGestora)
                Dim atributoTipoEvento As TipoEventoAttribute
                atributoTipoEvento = Evento.ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(Evento.ObterClassePeloTipoEvento(loteEnvio.TipoEventoUId, _classesEventos))

                Dim endpoint As String = ObterEndPoint(loteEnvio, atributoTipoEvento)
                Dim requestUri As String
                requestUri = urlBase & endpoint
                Dim jsonParcial As Boolean = False
                Dim pacoteFechado As Boolean = False
                Dim salvarLote As Boolean = True

                ' Three package steps, chosen by the lote's flags. With no key, a GET opens a
                ' package for the lote's date. With JSON sent but the package not closed, it
                ' is closed. Otherwise the lote is sent, whole or as a part of the package.
                If (atributoTipoEvento.UtilizaPacoteDeEnvio AndAlso String.IsNullOrWhiteSpace(loteEnvio.ChavePacote)) Then
                    'Solicita iniciar pacote para o grupo de lotes dessa data
                    requestUri &= "/iniciarEnvio" & $"?dataReferenciaRemessa={loteEnvio.Data:yyyy-MM-dd}"
                    taskPost = httpClient.GetAsync(requestUri)

                ElseIf (atributoTipoEvento.UtilizaPacoteDeEnvio AndAlso loteEnvio.JSonPacoteEnviado AndAlso Not String.IsNullOrWhiteSpace(loteEnvio.ChavePacote) AndAlso Not loteEnvio.PacoteFinalizado) Then
                    'Solicita finalização do pacote para o grupo de lotes dessa data
                    requestUri &= "/finalizarEnvio"
                    ' QuantidadeRegistros comes from loteEnvio.Eventos, so Eventos must be
                    ' loaded before this step; ProcessarRetorno sets it before calling Enviar
                    ' here.
                    Dim dtoPacote = New FinalizarEnvioPacoteDto With {.ChavePacote = loteEnvio.ChavePacote, .QuantidadeRegistros = loteEnvio.Eventos.Count}
                    Dim json = JsonConvert.SerializeObject(dtoPacote, Formatting.Indented)
                    Dim content = New StringContent(json, System.Text.Encoding.UTF8, "application/json")
                    taskPost = httpClient.PostAsync(requestUri, content)
                    jsonParcial = True
                    pacoteFechado = True
                    salvarLote = False
                ElseIf (Not atributoTipoEvento.UtilizaPacoteDeEnvio) OrElse (atributoTipoEvento.UtilizaPacoteDeEnvio AndAlso Not loteEnvio.PacoteFinalizado AndAlso Not String.IsNullOrWhiteSpace(loteEnvio.ChavePacote)) Then
                    'Envia eventos do lote, seja inteiro ou parcial
                    'O grupo de pacotes de registros não enviados será enviado pela rotina de 'ObterRetorno', conforme definido abaixo:
                    '	- Caso o grupo não tenha sslLote gerado, um retorno negativo será retornado e, nesse momento, é gerada a chave do pacote
                    If (atributoTipoEvento.UtilizaPacoteDeEnvio) Then
                        requestUri &= "/enviarParcial" & $"?chavePacote={loteEnvio.ChavePacote}"
                        jsonParcial = True
                        salvarLote = False
                    End If

                    Dim content = New StringContent(loteEnvio.JsonEnvio, System.Text.Encoding.UTF8, "application/json")
                    taskPost = httpClient.PostAsync(requestUri, content)
                End If

                Dim resultTask = taskPost.Result.Content.ReadAsStringAsync()
                Dim retornoString As String = resultTask.Result
                Dim retornoDto = JsonConvert.DeserializeObject(Of Retorno)(retornoString)
                ' The flags are overwritten with this call's values. A package start therefore
                ' leaves both False, a partial send leaves JSonPacoteEnviado True, and a close
                ' sets both.
                loteEnvio.IdRetorno = retornoDto.IdRetorno
                loteEnvio.JSonPacoteEnviado = jsonParcial
                loteEnvio.PacoteFinalizado = pacoteFechado

                ' Partial and closing sends skip this write; the caller saves the package
                ' state through AtualizarEnvioDePacote.
                If salvarLote Then
                    If (deveAbrirTransacao) Then
                        supBeginTrans()
                    End If

                    LoteDao.GravarLoteEnvio(loteEnvio)

                    If (deveAbrirTransacao) Then
                        supCommitTrans()
                    End If
                End If

                If (infoProcessamento IsNot Nothing) Then
                    infoProcessamento.IncrementSubProcess()
                End If
            Catch ex As Exception
                ' Lotes handled before the failure stay committed; the rest of the list is not
                ' sent.
                If (deveAbrirTransacao) AndAlso (glbInTransacao) Then
                    supRollback()
                End If

                Throw
            End Try
        Next
    End Sub

    Public Overrides Sub ObterRetornos(eventosListados As List(Of Evento))
        Dim daoLote = New LoteDao()
        Dim lotesPendentes = daoLote.ObterLotesPendentes()

        ' Each lote commits in its own transaction; the first failure rolls back that lote and
        ' stops the loop.
        For Each lotePendente In lotesPendentes.OrderBy(Function(o) o.UnidadeGestora)
            Try
                Autenticar(lotePendente.UnidadeGestora)
                Dim requestUri = urlBase & "obterRetorno?idRetorno=" & lotePendente.IdRetorno.ToString()
                Dim resultTask = httpClient.GetAsync(requestUri).Result.Content.ReadAsStringAsync()
                Dim json = resultTask.Result

                Dim settings = New JsonSerializerSettings()
                ' Dates in the reply use day-month-year order with a 24-hour time.
                settings.DateFormatString = "dd-MM-yyyy HH:mm:ss"
                Dim retornoConsulta = JsonConvert.DeserializeObject(Of RetornoSimplificado)(json, settings)

                ' An empty reply deserializes to Nothing; the lote is skipped without opening
                ' a transaction.
                If (retornoConsulta IsNot Nothing) Then
                    Dim objetoResultado As Object

                    Try
                        ' If BodyResponse is not valid JSON, the raw string is kept, and
                        ' AtualizarEventosEmTela then falls back to ToString.
                        objetoResultado = JsonConvert.DeserializeObject(Of Object)(retornoConsulta.BodyResponse, settings)
                    Catch ex As Exception
                        objetoResultado = retornoConsulta.BodyResponse
                    End Try

                    Dim retornoJson = New RetornoSimplificadoBodyResponseObject With {.StatusFila = retornoConsulta.StatusFila, .CodigoStatusResponse = retornoConsulta.CodigoStatusResponse, .DataDisparoEnvio = retornoConsulta.DataDisparoEnvio, .DescricaoStatusResponse = retornoConsulta.DescricaoStatusResponse, .BodyResponse = objetoResultado}
                    Call supBeginTrans()
                    ProcessarRetorno(lotePendente, retornoJson, eventosListados)
                    Call supCommitTrans()
                End If
            Catch ex As Exception
                Call supRollback()
                Throw
            End Try
        Next
    End Sub

    Private Sub ProcessarRetorno(loteRetorno As Lote, retornoLote As RetornoSimplificadoBodyResponseObject, eventosListados As List(Of Evento))
        Dim status = ObterStatusRetorno(retornoLote)

        'Caso o processamento ainda não está concluído, nada é processado, desconsiderando a atualização das informações do retorno
        If (status = Situacao.AguardandoProcessamento) Then
            Exit Sub
        End If

        Dim codigoRegistroInformacao As String = String.Empty
        ' Code 201 is read here as a failure with details. ObterStatusRetorno maps the same
        ' code to success, so the status and this flag can differ.
        Dim retornoComErro = retornoLote.CodigoStatusResponse = "201"

        If (retornoComErro) Then
            ' With code 201, BodyResponse must be a JSON object; the cast throws for a raw
            ' string or an array.
            Dim valorRegistroInformacao As JProperty = CType(retornoLote.BodyResponse, JObject).Property("codigoRegistroInformacao")

            If (valorRegistroInformacao IsNot Nothing) Then
                codigoRegistroInformacao = valorRegistroInformacao.Value.ToString()
            End If
        End If

        Dim eventosLote = EventoDao.ObterEventosDoLote(loteRetorno, _classesEventos, False)
        ' This assumes the lote has at least one event and that all its events share one type.
        Dim atributoTipoEvento = Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(eventosLote(0))

        ' tem que verificar se é um template que utiliza pacote de envio
        If (atributoTipoEvento.UtilizaPacoteDeEnvio) Then
            'Gravamos a última situação que ocorreu no momento do processamento
            'Caso o pacote tenha sido gerado, deve-se enviar os lotes
            'Caso ele tenha sido encerrado, no envio do registro trailer/fechar pacote, já teremos a informação que 'pacote foi fechado' e, com isso,
            'não voltamos a verificar se ele fora fechado na tabela de Logs
            If (Not loteRetorno.PacoteFinalizado) Then
                'Caso o pacote ainda não tenha sido gerado, faremos o envio do pacote para a GTISSOnline até obtermos o retorno de tal processo
                'A partir do momento que recebemos o número do pacote gerado, salvamos a flag na tabela para sabermos que, nesta tentativa em diante
                'os envios serão de mensagens parciais e que não deveremos enviar os 'lotes de eventos' compilando em um JSON pai, e sim os lotes
                'individualmente

                If (Not loteRetorno.JSonPacoteEnviado) Then
                    If (retornoComErro) Then
                        ' A 201 reply to the package start carries the new package key.
                        Dim chavePacote As JProperty = CType(retornoLote.BodyResponse, JObject).Property("chavePacote")

                        ' Obtém o pacote
                        If (chavePacote IsNot Nothing) Then
                            Dim strChavePacote As String = chavePacote.Value.ToString

                            loteRetorno.ChavePacote = strChavePacote
                            LoteDao.AtualizarRetornoLote(loteRetorno, loteRetorno.SituacaoUId, retornoLote, retornoComErro, codigoRegistroInformacao, strChavePacote)

                            'Uma vez que o pacote for gerado e o cadastro da chave e seus lotes for feito com sucesso, devemos executar o envio das mensagens deste pacote parcialmente, lote a lote
                            loteRetorno.JsonEnvio = LoteDao.ObterJSon(loteRetorno.UId, True)
                            Enviar(New List(Of Lote) From {loteRetorno}, eventosListados, Nothing, False)
                            LoteDao.AtualizarEnvioDePacote(loteRetorno)

                            AtualizarEventosEmTela(eventosListados, eventosLote, loteRetorno.SituacaoUId, retornoLote)
                            ' The early exit skips the final AtualizarRetornoLote, so the
                            ' situation read from the queue is not stored for this reply.
                            Exit Sub
                        End If
                    End If
                End If

                ' The partial JSON was accepted on an earlier pass. This Enviar takes the
                ' close branch, and the status then comes from the lote's stored situation
                ' instead of the queue.
                If (loteRetorno.JSonPacoteEnviado) AndAlso (Not loteRetorno.PacoteFinalizado) Then
                    'Caso o envio do JSon parcial já tenha sido iniciado, mas o fechamento do pacote não foi concluído, devemos retornar o status da execução desse processo, qua pode ser 'arquivo parcialmente processado', 'arquivo parcialmente processado' ou 'processo concluído, pacote fechado'
                    LoteDao.AtualizarSituacaoProcessamentoPacote(loteRetorno, status)
                    loteRetorno.Eventos = eventosLote
                    Enviar(New List(Of Lote) From {loteRetorno}, eventosListados, Nothing, False)
                    LoteDao.AtualizarEnvioDePacote(loteRetorno)
                    status = loteRetorno.SituacaoUId
                End If
            Else
                ' Once the package is closed, the result is the one recorded while the package
                ' was processed, not the queue status of the close request.
                status = loteRetorno.SituacaoProcessamentoPacoteUId

                If (status = Situacao.ProcessadoComErro) Then
                    retornoLote.BodyResponse = LoteDao.ObterJSon(loteRetorno.UId, False)
                End If
            End If
        End If

        loteRetorno.SituacaoUId = status
        LoteDao.AtualizarRetornoLote(loteRetorno, status, retornoLote, retornoComErro, codigoRegistroInformacao, "")

        AtualizarEventosEmTela(eventosListados, eventosLote, status, retornoLote)
    End Sub

    Private Sub AtualizarEventosEmTela(eventosListados As List(Of Evento), eventosDoLote As List(Of Evento), situacaoEvento As Situacao, retornoLote As Object)
        For Each eventoDoLote In eventosDoLote
            ' Events of the lote that are not on screen are ignored.
            Dim eventoListado = (From evt In eventosListados Where evt.UId = eventoDoLote.UId).FirstOrDefault

            If (eventoListado IsNot Nothing) Then
                eventoListado.SituacaoUId = situacaoEvento
                Dim json = String.Empty

                Try
                    json = JsonConvert.SerializeObject(retornoLote, Formatting.Indented)
                Catch ex As Exception
                    ' Para os casos de suspensão/cancelamento, o JSon já virá como string
                    json = retornoLote.ToString()
                End Try

                eventoListado.JsonRetorno = json
                ' Every status other than success keeps the event checked, so it stays
                ' selected for another send.
                eventoListado.Checked = situacaoEvento <> Situacao.ProcessadoComSucesso
            End If
        Next
    End Sub


    Public Overrides Function Consultar(dataInicio As Date, dataTermino As Date, unidadeGestora As Integer) As String
        ' This service offers no period query.
        Throw New NotSupportedException()
    End Function


    Private Function ObterStatusRetorno(retornoLote As RetornoSimplificadoBodyResponseObject) As Situacao
        Dim status As Situacao

        ' NAO_PROCESSADO means still waiting; NAO_AUTENTICADO is an error. Any other queue
        ' status is decided by the HTTP-style code, where only 200 and 201 are success.
        Select Case retornoLote.StatusFila
            Case "NAO_PROCESSADO"
                status = Situacao.AguardandoProcessamento
            Case "NAO_AUTENTICADO"
                status = Situacao.ProcessadoComErro
            Case Else
                Select Case retornoLote.CodigoStatusResponse
                    Case "200", "201"
                        status = Situacao.ProcessadoComSucesso
                    Case Else
                        status = Situacao.ProcessadoComErro
                End Select
        End Select

        Return status
    End Function


End Class

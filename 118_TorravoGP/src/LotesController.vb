' Turns a set of events into batches (lotes) of JSON and hands them to a communicator for sending.
' GerarLotes filters the checked events, analyses their dependencies and validates them. It then
' builds a DTO for each valid event through a JSON controller found by reflection, serializes it
' and wraps it in a Lote. The Lotes are reordered by OrdemEnvioTipoEventos before sending. That
' order is computed once by the constructor from the DependenteDeAttribute declarations on the
' event classes, so it must exist before GerarLotes runs.
Imports System.Reflection
Imports Newtonsoft.Json
Imports SULibrary

Public Class LotesController
#Region "Campos"
    Private dao As New LoteDao
    Private comunicador As ComunicadorController
    ''' <summary>
    ''' Event classes marked with TipoEventoAttribute; they are used both to compute the send order
    ''' and to map an event's TipoEvento to its class.
    ''' </summary>
    Private ReadOnly _classesEventos As List(Of Type)
    ''' <summary>
    ''' Controller classes matched to an event class through the generic argument of their base
    ''' type.
    ''' </summary>
    Private ReadOnly _classesJSonControllers As List(Of Type)
#End Region

#Region "Construtores"
    Public Sub New(classesEventos As List(Of Type), classesJSonControllers As List(Of Type))
        _classesEventos = classesEventos
        _classesJSonControllers = classesJSonControllers
        comunicador = New ComunicadorTceController(classesEventos)

        ' Builds the send order that OrdenarLotes reads for every later call on this instance.
        CarregarOrdemEnvioTipoEventos()
    End Sub
#End Region

#Region "Procedimentos Públicos"
    ''' <summary>
    ''' Returns an empty string when sending completes, or a message explaining why processing
    ''' stopped before sending.
    ''' </summary>
    Public Function GerarLotes(eventos As List(Of Evento), infoProcessamento As clsJanelaProgresso) As String

        Dim lotes As New List(Of Lote)
        Dim mensagem As String
        ' Keeps checked events not yet processed successfully whose type either allows sending
        ' before the event date or whose date has been reached; an event dated tomorrow whose type
        ' forbids early sending is skipped.
        Dim eventosAGerarLote = eventos.Where(Function(evt) evt.Checked AndAlso evt.SituacaoUId <> Situacao.ProcessadoComSucesso AndAlso
            (Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(evt).PermitirEnviarAntesDaDataDoEvento OrElse
         (Not Evento.ObterAtributoDoEvento(Of TipoEventoAttribute)(evt).PermitirEnviarAntesDaDataDoEvento AndAlso Now >= evt.Data))).ToList()

        infoProcessamento.SetProcessMax(4)
        infoProcessamento.SetProcessMessage("Analisando dependências")
        infoProcessamento.SetSubProcessMax(eventosAGerarLote.Count)

        Dim pos = 1

        mensagem = String.Empty
        eventosAGerarLote.ForEach(Sub(evt)
                                      infoProcessamento.SetSubProcessMessage($"{pos} de {eventosAGerarLote.Count} - {evt.TipoEventoUId.GetDescription}: {evt.Descricao}")
                                      ' Each iteration reassigns mensagem, so the check after the
                                      ' loop sees the value left by the last event analysed.
                                      mensagem = evt.AnalizarDependencias(evt, eventos, evt.Checked, True)

                                      ' The sub-progress bar only advances for events whose
                                      ' analysis returned no message.
                                      If String.IsNullOrWhiteSpace(mensagem) Then
                                          infoProcessamento.IncrementSubProcess()
                                      End If
                                      pos += 1
                                  End Sub)
        infoProcessamento.IncrementProcess()

        ' A non-empty message stops the run before validation and before any file is built.
        If Not String.IsNullOrWhiteSpace(mensagem) Then Return mensagem

        infoProcessamento.SetProcessMessage("Validando eventos")
        infoProcessamento.SetSubProcessMax(eventosAGerarLote.Count)

        pos = 1
        eventosAGerarLote.ForEach(Sub(evt)
                                      infoProcessamento.SetSubProcessMessage($"{pos} de {eventosAGerarLote.Count} - {evt.TipoEventoUId.GetDescription}: {evt.Descricao}")
                                      evt.Validar()
                                      infoProcessamento.IncrementSubProcess()
                                      pos += 1
                                  End Sub)
        infoProcessamento.IncrementProcess()

        ' Validar runs before this filter, and only events whose SituacaoUId ends up as
        ' ProntoParaEnvioSemCriticas go on to file generation.
        Dim eventosValidos = eventosAGerarLote.Where(Function(evt) evt.SituacaoUId = Situacao.ProntoParaEnvioSemCriticas).ToList()
        If eventosValidos.Count = 0 Then Return "Não foram gerados registros para envio, verifique, corrija as críticas e tente novamente."

        ' Sorting by type and then by UId fixes the generation order; the send order is decided
        ' later by OrdenarLotes.
        eventosValidos = eventosValidos.OrderBy(Function(e) e.TipoEventoUId).ThenBy(Function(e) e.UId).ToList()

        infoProcessamento.SetProcessMessage("Gerando arquivos")
        infoProcessamento.SetSubProcessMax(eventosValidos.Count)

        For Each evt In eventosValidos
            infoProcessamento.SetSubProcessMessage((evt.TipoEventoUId & "  - " & evt.Descricao).GetDescription())

            ' Picks the first event class whose TipoEventoAttribute.TipoEvento equals this event's
            ' type.
            Dim classeEvento = (From classe In _classesEventos Where classe.GetCustomAttributes(GetType(TipoEventoAttribute), True).Length > 0 AndAlso DirectCast(classe.GetCustomAttributes(GetType(TipoEventoAttribute), True).First(), TipoEventoAttribute).TipoEvento = evt.TipoEventoUId).FirstOrDefault()

            ' The controller is chosen by the generic argument of its base type matching the event
            ' class found above.
            Dim classeJsonController = (From classe In _classesJSonControllers Where classe.BaseType.GenericTypeArguments.Contains(classeEvento)).FirstOrDefault()

            Dim instanciaTipoJsonController = Activator.CreateInstance(classeJsonController)

            Dim rootDto As RootJSonDto = Nothing

            ' An empty UIdCancelar marks a normal event; any other value makes this a
            ' cancellation.
            If evt.UIdCancelar = System.Guid.Empty Then
                ' GerarJSonDto is given a List of the concrete event class, built with
                ' MakeGenericType, holding just this event; only the first DTO it returns is used.
                Dim listaQueSeraGerada = CType(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(classeEvento)), IList)
                listaQueSeraGerada.Add(evt)

                rootDto = DirectCast(CType(classeJsonController.GetMethod("GerarJSonDto").Invoke(instanciaTipoJsonController, {listaQueSeraGerada}), IList)(0), RootJSonDto)
            Else
                rootDto = DirectCast(classeJsonController.GetMethod("GerarCancelamentoDto").Invoke(instanciaTipoJsonController, {evt}), RootJSonDto)
                ' The cancellation DTO gets the management unit and the event here, because
                ' AdicionarLote reads both from rootDto.
                rootDto.UnidadeGestora = evt.UnidadeGestora
                rootDto.Eventos.Add(evt)
            End If

            Dim json = New PropertyRenameAndIgnoreSerializerContractResolver()
            Dim jsonSerializerSettings = New JsonSerializerSettings() With {.ContractResolver = json, .Formatting = Formatting.Indented}

            ' Registers the DTO's property renames on the resolver before it is used by the
            ' serializer below.
            rootDto.RenameProperties(json)

            Dim itemsList As Object = rootDto

            ' Caso o rootDto seja um "Wrapper" (ex.: TCERootDto), verifica se existe uma propriedade "Items" e seta qual parte do Json será copiada
            Dim itemsProperty As PropertyInfo = rootDto.GetType().GetProperty("Items")
            If itemsProperty IsNot Nothing Then
                itemsList = itemsProperty.GetValue(rootDto)
            End If

            Dim json2 = JsonConvert.SerializeObject(itemsList, jsonSerializerSettings)

            ' Each valid event produces exactly one Lote.
            AdicionarLote(lotes, json2, evt.TipoEventoUId, rootDto)
            infoProcessamento.IncrementSubProcess()
        Next
        infoProcessamento.IncrementProcess()

        ' Lotes 
        infoProcessamento.SetProcessMessage("Enviando arquivos")
        infoProcessamento.SetSubProcessMax(lotes.Count)

        lotes = OrdenarLotes(lotes, eventosValidos)
        Dim msg = EnviarLotes(lotes, eventosValidos, infoProcessamento)

        Return msg
    End Function

    ''' <summary>
    ''' Filled by CarregarOrdemEnvioTipoEventos with event types ordered so that each type comes
    ''' after the types it depends on.
    ''' </summary>
    Private ReadOnly OrdemEnvioTipoEventos As New List(Of TipoEvento)

    ''' <summary>
    ''' Pairs an event type with the types that must be sent before it.
    ''' </summary>
    Private Class DependenciasOrdemEnvio

        Public Property TipoEvento As TipoEvento
        Public Property Dependencias As List(Of TipoEvento)

        Public Sub New()
            Dependencias = New List(Of TipoEvento)
        End Sub
    End Class

    ''' <summary>
    ''' The declared dependencies must form no cycle, otherwise ListaDependenciaOk never returns
    ''' True and the loop below does not end.
    ''' </summary>
    Private Sub CarregarOrdemEnvioTipoEventos()

        Dim tipoEventosDependenciasDtos As New List(Of DependenciasOrdemEnvio)

        For Each classe In _classesEventos
            Dim atributoTipoEventoAttribute = Evento.ObterAtributoDaClasseDoEvento(Of TipoEventoAttribute)(classe)
            Dim atributosDependencia = Evento.ObterListaAtributoDaClasse(Of DependenteDeAttribute)(classe).ToList()

            If atributosDependencia.Count = 0 Then
                tipoEventosDependenciasDtos.Add(New DependenciasOrdemEnvio() With {.TipoEvento = atributoTipoEventoAttribute.TipoEvento})
            Else
                Dim tipoEventosDependencia As New DependenciasOrdemEnvio() With {.TipoEvento = atributoTipoEventoAttribute.TipoEvento}
                tipoEventosDependenciasDtos.Add(tipoEventosDependencia)

                For Each a In atributosDependencia
                    tipoEventosDependencia.Dependencias.Add(a.TipoEvento)
                Next
            End If
        Next

        ' Starting with the types that have the fewest dependencies leaves fewer entries to move.
        tipoEventosDependenciasDtos = tipoEventosDependenciasDtos.OrderBy(Function(d) d.Dependencias.Count).ToList()

        ' Example: with [A, B] where A depends on B, B sits at index 1, after A at 0, so B is
        ' moved to index 0, giving [B, A], and the check then passes.
        Do Until ListaDependenciaOk(tipoEventosDependenciasDtos)
            For Each TipoEvento In tipoEventosDependenciasDtos
                Dim index = tipoEventosDependenciasDtos.IndexOf(TipoEvento)
                Dim mudou = False
                For Each dependencia In TipoEvento.Dependencias
                    ' A dependency type with no entry yields Nothing, whose IndexOf is -1, so it
                    ' is never moved.
                    Dim cpy = (From x In tipoEventosDependenciasDtos Where x.TipoEvento = dependencia).FirstOrDefault()
                    If tipoEventosDependenciasDtos.IndexOf(cpy) > index Then
                        tipoEventosDependenciasDtos.Remove(cpy)
                        tipoEventosDependenciasDtos.Insert(index, cpy)
                        mudou = True
                        Exit For
                    End If
                Next
                ' The list was just changed, so the For Each is left and restarted from the first
                ' entry.
                If mudou Then Exit For
            Next
        Loop

        For Each DependenciaDto In tipoEventosDependenciasDtos.Select(Function(d) d.TipoEvento)
            OrdemEnvioTipoEventos.Add(DependenciaDto)
        Next
    End Sub

    ''' <summary>
    ''' For each type in dependency order, cancellation batches come first and the other batches
    ''' follow, each group ordered by Data; batches of a type not in OrdemEnvioTipoEventos are left
    ''' out.
    ''' </summary>
    Private Function OrdenarLotes(lotesEnviar As List(Of Lote), eventosValidos As List(Of Evento)) As List(Of Lote)
        Dim retorno As New List(Of Lote)
        For Each tipoEvento In OrdemEnvioTipoEventos
            retorno.AddRange((From l In lotesEnviar Where l.TipoEventoUId = tipoEvento AndAlso l.LoteDeCancelamentoDeEventos).ToList().OrderBy(Function(k) k.Data).ToList())
            retorno.AddRange((From l In lotesEnviar Where l.TipoEventoUId = tipoEvento AndAlso Not l.LoteDeCancelamentoDeEventos).ToList().OrderBy(Function(k) k.Data).ToList())
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' True when every dependency sits at or before its dependent; dependencies with no entry give
    ''' -1 and never fail the check.
    ''' </summary>
    Private Function ListaDependenciaOk(ByRef listaDependencia As List(Of DependenciasOrdemEnvio)) As Boolean
        For Each eventoDto In listaDependencia
            Dim index = listaDependencia.IndexOf(eventoDto)
            For Each dependencia In eventoDto.Dependencias
                Dim dependDto = (From x In listaDependencia Where x.TipoEvento = dependencia).FirstOrDefault()
                If listaDependencia.IndexOf(dependDto) > index Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    Public Function CarregarLotes() As List(Of Lote)
        ' Delegates to the shared LoteDao.CarregarLotes rather than the dao field.
        Return LoteDao.CarregarLotes()
    End Function

#End Region

#Region "Procedimentos Privados"
    ''' <summary>
    ''' Matches the exact runtime type, so checked events of a subclass of T are not returned.
    ''' </summary>
    Private Function ObterEventosDoTipo(Of T  As Evento)(eventos As List(Of Evento)) As List(Of T)
        Dim eventosRetorno As New List(Of T)
        Dim tipoEventos As List(Of Evento) = eventos.Where(Function(x) x.Checked AndAlso x.GetType() = GetType(T)).ToList()
        eventosRetorno.AddRange(tipoEventos.Select(Function(x) CType(x, T)).ToList())

        Return eventosRetorno
    End Function

    Private Sub AdicionarLote(listaLotes As List(Of Lote), jsonEnvio As String, tipoEvento As TipoEvento, rootDto As RootJSonDto)
        Dim evt As New Lote

        Dim p2 = rootDto.GetType().GetProperties()
        ' Looks for a property whose type derives directly from FinalizarEnvioPacoteDto; when none
        ' exists, p is Nothing and the null-conditional below assigns Nothing.
        Dim p = (From e In p2 Where e.PropertyType.BaseType Is GetType(FinalizarEnvioPacoteDto)).FirstOrDefault()

        ' The batch counts as a cancellation when its first event has a non-empty UIdCancelar.
        evt.LoteDeCancelamentoDeEventos = (rootDto.Eventos(0).UIdCancelar <> System.Guid.Empty)
        evt.Data = Now
        ' Stamps the batch with the current time and user, and starts it as waiting for
        ' processing.
        evt.Usuario = glbCdUsuario
        evt.TipoEventoUId = tipoEvento
        evt.SituacaoUId = Situacao.AguardandoProcessamento
        evt.UnidadeGestora = rootDto.UnidadeGestora
        evt.JsonEnvio = jsonEnvio
        With evt
            .Eventos.AddRange(rootDto.Eventos)
            .UtilizarEndPointComplemento = rootDto.UtilizarEndPointComplemento
            .FinalizarEnvioPacoteDto = DirectCast(p?.GetValue(rootDto), FinalizarEnvioPacoteDto)
        End With

        listaLotes.Add(evt)
    End Sub

    Private Const UTILIZAR_WS_DIRETO_TCE As Boolean = True

    ''' <summary>
    ''' Returns an empty string once comunicador.Enviar completes; any exception is rethrown
    ''' unchanged with its original stack trace.
    ''' </summary>
    Public Function EnviarLotes(listaLotes As List(Of Lote), eventosListados As List(Of Evento), infoProcessamento As clsJanelaProgresso) As String

        Try
            comunicador.Enviar(listaLotes, eventosListados, infoProcessamento, False)

            Return String.Empty
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Retrieves the processing results for the listed events through the same communicator used
    ''' for sending.
    ''' </summary>
    Public Sub ObterRetornos(eventosListados As List(Of Evento))
        comunicador.ObterRetornos(eventosListados)
    End Sub

    ''' <summary>
    ''' Passes the period and management unit to the communicator and returns its answer as is.
    ''' </summary>
    Public Function Consultar(dataInicio As Date, dataTermino As Date, unidadeGestora As Integer) As String
        Return comunicador.Consultar(dataInicio, dataTermino, unidadeGestora)
    End Function
End Class

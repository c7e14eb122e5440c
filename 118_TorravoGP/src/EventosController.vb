' Coordinates the events screen. It finds, by reflection in Evento's assembly, the concrete event
' classes, JSON controller types and validator types, and passes these lists to LotesController
' and to every event it builds. It loads events from a recordset into Eventos, counts them by
' situation, tracks which ones are checked subject to dependency analysis, and validates the
' checked ones while reporting progress. Sending, querying and fetching returns are delegated to
' LotesController. On construction it loads the managing units before creating the monthly
' automatic events, because that step needs them.
Imports System.Reflection
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports System.Windows.Forms

Public Class EventosController

    Property Eventos As List(Of Evento) = New List(Of Evento)()
    Property Lotes As List(Of Lote) = New List(Of Lote)()
    Private ReadOnly classesEventos As List(Of Type) = New List(Of Type)()
    Private ReadOnly classesJSonControllers As List(Of Type) = New List(Of Type)()
    Private ReadOnly classesValidacoes As List(Of Type) = New List(Of Type)()

    Property LotesController As LotesController
    Property UnidadesGestoras As List(Of UnidadeGestora)

    Public Sub New()

        classesEventos = Assembly.GetAssembly(GetType(Evento)).GetTypes().Where(Function(x) x.IsClass And Not x.IsAbstract And x.IsSubclassOf(GetType(Evento))).ToList()

        ' A generic base type's Name carries an arity suffix, for example "JSonController`1", so
        ' Contains is used instead of an equality test. Validators are found in the same way
        ' below.
        classesJSonControllers = Assembly.GetAssembly(GetType(Evento)).GetTypes().Where(Function(t) Not t.IsAbstract).Where(Function(t) t.BaseType.IsGenericType And t.BaseType.Name.Contains("JSonController")).ToList()

        classesValidacoes = Assembly.GetAssembly(GetType(Evento)).GetTypes().Where(Function(t) Not t.IsAbstract).Where(Function(t) t.BaseType.IsGenericType And t.BaseType.Name.Contains("EventoDtoValidator")).ToList()

        ' LotesController receives the event and JSON controller lists, but not the validator
        ' list.
        LotesController = New LotesController(classesEventos, classesJSonControllers)

        CarregarUnidadesGestoras()

        ' This call must come after CarregarUnidadesGestoras, since it passes UnidadesGestoras to
        ' each automatic event.
        AnalisarEventosMensaisAutomaticos()

    End Sub

    Private Sub CarregarUnidadesGestoras()
        Dim dao = New Global.GP.DAO.UnidadeGestoraDao(glbDatabaseEmpresaODBC)
        UnidadesGestoras = dao.Carregar()
    End Sub

    Public Sub CarregarLotes()
        Lotes = LotesController.CarregarLotes()
    End Sub

    Public ReadOnly Property TotalEventos As Integer
        Get
            Return Eventos.Count
        End Get
    End Property

    Public ReadOnly Property TotalEventosPendentes As Integer
        Get
            ' Any situation other than AguardandoProcessamento and ProcessadoComSucesso counts as
            ' pending, including ComCriticas and ProcessadoComErro.
            Return Eventos.Where(Function(e) e.SituacaoUId <> Situacao.AguardandoProcessamento And e.SituacaoUId <> Situacao.ProcessadoComSucesso).Count
        End Get
    End Property

    Public ReadOnly Property TotalEventosProntosParaEnvio As Integer
        Get
            Return Eventos.Where(Function(e) e.SituacaoUId = Situacao.ProntoParaEnvio Or e.SituacaoUId = Situacao.ProntoParaEnvioSemCriticas).Count
        End Get
    End Property

    Public ReadOnly Property TotalEventosComCriticas As Integer
        Get
            Return Eventos.Where(Function(e) e.SituacaoUId = Situacao.ComCriticas).Count
        End Get
    End Property

    Public ReadOnly Property TotalEventosProcessadosComErro As Integer
        Get
            Return Eventos.Where(Function(e) e.SituacaoUId = Situacao.ProcessadoComErro).Count
        End Get
    End Property

    Public ReadOnly Property TotalEventosProcessadosComSucesso As Integer
        Get
            Return Eventos.Where(Function(e) e.SituacaoUId = Situacao.ProcessadoComSucesso).Count
        End Get
    End Property

    Public ReadOnly Property TotalEventosSelecionados As Integer
        Get
            Return Eventos.Where(Function(e) e.Checked = True).Count
        End Get
    End Property


    ''' <summary>
    ''' Eventos is cleared first and rows are collected in a local list. If any row has a
    ''' TipoEventoUId with no matching class, the exception leaves Eventos empty, and the Finally
    ''' block still closes the recordset.
    ''' </summary>
    Public Sub CarregarEventos(tipoEvento As TipoEvento, data As DateTime, situacao As Situacao, ug As String)

        Eventos.Clear()

        Dim lst As List(Of Evento) = New List(Of Evento)()
        Dim rc = EventoDao.Carregar(tipoEvento, data, situacao, ug)
        Try
            While Not rc.EOF
                Dim tpEvtUid As TipoEvento = CInt(rc("TipoEventoUId").Value)
                Dim evtType As Type = Evento.ObterClassePeloTipoEvento(tpEvtUid, classesEventos)
                If (evtType Is Nothing) Then
                    Throw New Exception($"Classe do evento não definida para o tipo '{tpEvtUid.GetDescription()}'.")
                End If

                Dim evt = CType(Evento.CriarEventoEspecializado(rc, evtType, tpEvtUid, classesEventos, classesJSonControllers, classesValidacoes), Evento)
                lst.Add(evt)

                rc.MoveNext()
            End While
        Finally
            rc.FecharRecordSet()
        End Try

        ' The result is ordered by event type, then description, then date.
        Eventos = (From item In lst
                   Order By item.TipoEventoUId, item.Descricao, item.Data).ToList()

    End Sub

    ''' <summary>
    ''' The checkbox state changes only when AnalizarDependencias returns a blank message. Any other
    ''' message leaves Checked as it was.
    ''' </summary>
    Public Sub SelecionarEvento(evento As Evento, checked As Boolean)

        Dim mensagem As String = evento.AnalizarDependencias(evento, Eventos, checked)
        If String.IsNullOrWhiteSpace(mensagem) Then
            evento.Checked = checked
        End If

    End Sub

    Public Function EnviarEventos(infoProcessamento As clsJanelaProgresso) As String

        ' The whole Eventos list is passed, not just the checked events.
        Return LotesController.GerarLotes(Eventos, infoProcessamento)

    End Function

    Public Function ConsultarTce(dataInicio As DateTime, dataTermino As DateTime, unidadeGestora As Integer) As String

        Return LotesController.Consultar(dataInicio, dataTermino, unidadeGestora)

    End Function

    Public Sub ObterRetornos()
        LotesController.ObterRetornos(Eventos)
    End Sub

    Public Sub ValidarEventos(infoProcessamento As clsJanelaProgresso)

        ' Only checked events are validated, excluding those already processed successfully or
        ' awaiting processing.
        Dim eventosSelecionados = Me.Eventos.Where(Function(evt) evt.Checked AndAlso evt.SituacaoUId <> Situacao.ProcessadoComSucesso AndAlso evt.SituacaoUId <> Situacao.AguardandoProcessamento).ToList()
        infoProcessamento.SetProcessMax(eventosSelecionados.Count)
        Dim i = 1
        For Each evento In eventosSelecionados

            infoProcessamento.SetProcessMessage($"{i} de {eventosSelecionados.Count} - {evento.TipoEventoUId.GetDescription()}: {evento.Descricao}")

            evento.Validar()

            infoProcessamento.IncrementProcess()
            i += 1
            ' DoEvents6 lets the progress window repaint and register a cancel click. Cancellation
            ' is checked only after an event finishes, so with 3 selected and a cancel during the
            ' second, the second completes and the third is skipped.
            VB6Methods.DoEvents6()

            If infoProcessamento.Canceled Then
                Exit Sub
            End If

        Next

    End Sub

    Public Sub CarregarEventosDoLote(lote As Lote)
        lote.CarregarEventos(classesEventos)
    End Sub

    Private Sub AnalisarEventosMensaisAutomaticos()

        ' The attribute returned by GetCustomAttribute is read without a null check, so every
        ' concrete Evento subclass is expected to carry TipoEventoAttribute.
        Dim eventosMensaisAutomaticos = classesEventos.Where(Function(ce) (CType(ce.GetCustomAttribute(GetType(TipoEventoAttribute), False), TipoEventoAttribute)).EventoAutomatico).ToList()

        For Each classeEvento In eventosMensaisAutomaticos

            Dim evento = CType(Activator.CreateInstance(classeEvento, classesEventos, classesJSonControllers, classesValidacoes), Evento)
            evento.CriarEventoAutomatico(UnidadesGestoras)

        Next

    End Sub

    ''' <summary>
    ''' Cancelling the event and duplicating it run in one transaction. On any failure both are
    ''' rolled back and the exception is rethrown to the caller.
    ''' </summary>
    Public Shared Sub CancelarEventoAutomatico(evento As Evento)

        Try
            supBeginTrans()

            Call EventoDao.Cancelar(evento)

            Call EventoDao.Duplicar(evento)

            supCommitTrans()
        Catch ex As Exception
            supRollback()
            Throw
        End Try

    End Sub

    Public Shared Sub MarcarComoProcessadoComSucesso(evento As Evento)
    End Sub

    Public Shared Sub MarcarComoProcessadoComErro(evento As Evento)
    End Sub

    Public Shared Sub MarcarComoProntoParaEnvio(evento As Evento)
    End Sub

    Public Sub Excluir(evento As Evento)

    End Sub

End Class

' Service layer for the EFD-Reinf transmission history. Each query passes its filters to the
' history DAO and maps every returned TransmissaoEFDReinf entity to a TransmissaoEFDReinfViewModel
' through AutoMapper. Adicionar and Remover change a record in the PPA database, then write a
' system-log entry to the movement database; MontarDescricaoLog and GerarViewModelLog build that
' entry. ObterPermissoesParaTransmissao counts the closing and reopening events transmitted in a
' month and works out which kinds of transmission are allowed. The DAO, its factory and the log
' service live in Shared fields, so every instance uses whatever the latest constructor put there.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports System.Reflection
Imports GARMETIX.Financeira.Dominio
Imports AutoMapper
Imports System.Configuration

Public Class HistoricoTransmissaoEFDReinfServico
    Implements IHistoricoTransmissaoEFDReinfServico

    ''' <summary>
    ''' These fields are Shared state. Their initializers run once per type. Every construction
    ''' replaces logSistemaServico, and a mock construction also replaces provider, factory and the
    ''' DAO for all instances.
    ''' </summary>
    Private Shared logSistemaServico As ILogSistemaServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared transmissaoEFDReinfDAO As IHistoricoTransmissaoEFDReinfDAO = factory.HistoricoTransmissaoEFDReinfDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Disposes the DAO held in the Shared field; the disposing flag is not consulted.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        transmissaoEFDReinfDAO.Dispose()
    End Sub

    ''' <summary>
    ''' Order matters here. The test user and the mock DAO are set before AutoMapper is configured
    ''' and before the log service is created, and the same mock flag is passed on to
    ''' LogSistemaServico.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        ' Se teste unitário então força o DataProvider para Mock
        If dataProviderMock Then
            ' A logged-in user must exist, because GerarViewModelLog reads
            ' UsuarioLogadoSistema.Usuario.cdUsuario.
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel() With {.cdUsuario = 1, _
                                                                        .cdUsuarioSistema = 1, _
                                                                        .nmUsuario = "Teste", _
                                                                        .nmCompletoUsuario = "Teste", _
                                                                        .dsEmail = "teste@teste.com", _
                                                                        .nmUsuarioSistema = "Teste"}

            ' The mock provider name is read from the DataProviderMock app setting in the config
            ' file of the executing assembly itself, not of the host process.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            transmissaoEFDReinfDAO = factory.HistoricoTransmissaoEFDReinfDAO
        End If
        ' Mappings are initialized on every construction, before any method here calls Mapper.Map.
        AutoMapperConfig.InicializarAutoMapperTransmissaoEFDReinf()

        logSistemaServico = New LogSistemaServico(dataProviderMock)
    End Sub

    ''' <summary>
    ''' Builds the log entry for the transmission form. It is stamped with today's date, the
    ''' configured entry system, the creating UG and the current user; parTarefa carries the text
    ''' saying what was done.
    ''' </summary>
    Private Function GerarViewModelLog(parTarefa As String) As LogSistemaViewModel
        Return New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), _
                                       ParametrosSistema.UGCriacao, _
                                       UsuarioLogadoSistema.Usuario.cdUsuario, _
                                       enuFormulario.TransmissaoEFDReinfFrm, _
                                       Date.Today, _
                                       FuncoesGerais.FugObterDescricaoEnumerador(enuFormulario.TransmissaoEFDReinfFrm), _
                                       parTarefa)
    End Function

    ''' <summary>
    ''' Looks up one record by id, UG, month and event; whatever the DAO returns goes straight into
    ''' Mapper.Map with no further check.
    ''' </summary>
    Public Function Obter(parId As Integer, parUG As Integer, parMes As Integer, parIdEvento As Integer, parDatabasePPA As DAODatabase) As TransmissaoEFDReinfViewModel Implements IHistoricoTransmissaoEFDReinfServico.Obter
        Return Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(transmissaoEFDReinfDAO.Obter(parId, parUG, parMes, parIdEvento, parDatabasePPA))
    End Function

    ''' <summary>
    ''' Same lookup, keyed by a UG group string plus a supplier code and a sequence number instead
    ''' of a single UG.
    ''' </summary>
    Public Function Obter(parId As Integer, parGrupoUG As String, parMes As Integer, parIdEvento As Integer, parCdFornecedor As Integer, parNrSequencia As Integer, parDatabasePPA As DAODatabase) As TransmissaoEFDReinfViewModel Implements IHistoricoTransmissaoEFDReinfServico.Obter
        Return Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(transmissaoEFDReinfDAO.Obter(parId, parGrupoUG, parMes, parIdEvento, parCdFornecedor, parNrSequencia, parDatabasePPA))
    End Function
    ''' <summary>
    ''' Lists a month's records for one UG and event; parConsideraRegistrosExcluidos goes to the DAO
    ''' unchanged. Entities are mapped one by one, so an empty DAO result yields an empty list.
    ''' </summary>
    Public Function ObterLista(parUG As Integer, parMes As Integer, parIdEvento As Integer, parConsideraRegistrosExcluidos As Boolean, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel) Implements IHistoricoTransmissaoEFDReinfServico.ObterLista
        Dim lista = transmissaoEFDReinfDAO.ObterLista(parUG, parMes, parIdEvento, parConsideraRegistrosExcluidos, parDatabasePPA)

        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel
    End Function

    ''' <summary>
    ''' Same listing as the overload above, but filtered by a UG group string.
    ''' </summary>
    Public Function ObterLista(parGrupoUG As String, parMes As Integer, parIdEvento As Integer, parConsideraRegistrosExcluidos As Boolean, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel) Implements IHistoricoTransmissaoEFDReinfServico.ObterLista
        Dim lista = transmissaoEFDReinfDAO.ObterLista(parGrupoUG, parMes, parIdEvento, parConsideraRegistrosExcluidos, parDatabasePPA)

        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel
    End Function

    ''' <summary>
    ''' Runs in this order: stamp the history time, adjust the XML id for a retification, set the
    ''' competence, map, validate, insert into PPA, then log into the movement database. The
    ''' caller's view model is modified in place. The method returns True whenever it reaches the
    ''' end; every failure is handed to TratamentoExcecoes.sugRepassaMensagemExcecao.
    ''' </summary>
    Public Function Adicionar(ByVal parTransmissaoEFDReinf As TransmissaoEFDReinfViewModel, ByVal parMes As Integer, ByVal parDataBasePPA As DAODatabase, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IHistoricoTransmissaoEFDReinfServico.Adicionar
        parTransmissaoEFDReinf.Data_Historico = Date.Now()
        ' For a retification, Id_EventoXML is overwritten with the id of the XML event being
        ' corrected.
        If parTransmissaoEFDReinf.Id_TipoEnvio = TipoEnvio.Retificacao Then
            parTransmissaoEFDReinf.Id_EventoXML = parTransmissaoEFDReinf.Id_EventoXML_Retificado
        End If

        ' Competence is the last day of parMes in the configured exercise year. For parMes = 3 the
        ' text is 01/03/ followed by the exercise, written day first; CDate parses it and
        ' FugObterUltimoDiaMes takes it to the month's last day.
        parTransmissaoEFDReinf.Data_Competencia = FuncoesCalendario.FugObterUltimoDiaMes(CDate(String.Format("01/{0:00}/{1}", parMes, ParametrosSistema.Exercicio)))

        Dim transmissao = Mapper.Map(Of TransmissaoEFDReinfViewModel, TransmissaoEFDReinf)(parTransmissaoEFDReinf)

        ' Validation runs on the mapped domain entity, so its rules see the history time, XML id
        ' and competence set above.
        If Not transmissao.EhValido Then TratamentoExcecoes.sugRepassaMensagemExcecao(transmissao.Erros)

        If Not transmissaoEFDReinfDAO.Adicionar(transmissao, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o Historico.")
        End If
        ' The log description is built after the insert and uses the entity's Id, not the view
        ' model's.
        Dim descricaoLogSistema As String = MontarDescricaoLog(transmissao.Id, parTransmissaoEFDReinf)
        If Not logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Inserido histórico Reinf: {0}", descricaoLogSistema)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do historico Reinf.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Removes by Id only, then logs from the caller's view model, so the log text shows the fields
    ''' the caller passed rather than what was stored.
    ''' </summary>
    Public Function Remover(parTransmissao As TransmissaoEFDReinfViewModel, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements IHistoricoTransmissaoEFDReinfServico.Remover
        If Not transmissaoEFDReinfDAO.Remover(parTransmissao.Id, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível remover o Historico.")
        End If
        Dim descricaoLogSistema As String = MontarDescricaoLog(parTransmissao.Id, parTransmissao)
        If Not logSistemaServico.Adicionar(GerarViewModelLog(String.Format("Removido histórico Reinf : {0}", descricaoLogSistema)), parDataBaseMovto) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o LOG do histórico Reinf.")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Narrows the history to one document: UG, month, event, XML event id, movement UG, emission
    ''' year, empenho number, sequence, and document type, number and series. All of these go to the
    ''' DAO unchanged.
    ''' </summary>
    Public Function ObterListaHistorico(parUG As Integer, parMes As Integer, parIdEvento As Integer, parId_EventoXML As String, parCodigo_UnidadeGestoraMvto As Integer,
                                        parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSequencia As Integer, parTpDocumento As Integer, parNrDocumento As String, parNrSerie As String, parDsSerie As String, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel) Implements IHistoricoTransmissaoEFDReinfServico.ObterListaHistorico
        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        Dim lista = transmissaoEFDReinfDAO.ObterListaHistorico(parUG, parMes, parIdEvento, parId_EventoXML, parCodigo_UnidadeGestoraMvto,
                                        parDtAnoEmissao, parNrEmpenho, parNrSequencia, parTpDocumento, parNrDocumento, parNrSerie, parDsSerie, parDatabasePPA)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel
    End Function

    ''' <summary>
    ''' Unlike ObterLista, this asks the DAO to select by competence month;
    ''' ObterQuantidadeEventosTransmitidosNaCompetencia relies on it.
    ''' </summary>
    Public Function ObterListaPorMesCompetencia(parUG As Integer, parMes As Integer, parIdEvento As Integer, parConsideraRegistrosExcluidos As Boolean, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel) Implements IHistoricoTransmissaoEFDReinfServico.ObterListaPorMesCompetencia
        Dim lista = transmissaoEFDReinfDAO.ObterListaPorMesCompetencia(parUG, parMes, parIdEvento, parConsideraRegistrosExcluidos, parDatabasePPA)

        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel
    End Function

    ''' <summary>
    ''' Returns a list, not a single record; which rows count as the last transmitted event is
    ''' decided by the DAO.
    ''' </summary>
    Public Function ObterUltimoEventoTransmitido(parUG As Integer, parMes As Integer, parIdEvento As Integer, parId_Status As StatusTransmissaoReinf, parDatabasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel) Implements IHistoricoTransmissaoEFDReinfServico.ObterUltimoEventoTransmitido
        Dim lista = transmissaoEFDReinfDAO.ObterUltimoEventoTransmitido(parUG, parMes, parIdEvento, parId_Status, parDatabasePPA)

        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel
    End Function

    ''' <summary>
    ''' Produces one line such as "Id: 7, UG: 0042, Evento: …, Tipo: …, Status: …, Comp.: 03/…". The
    ''' UG is padded to four digits, so 42 becomes 0042.
    ''' </summary>
    Private Function MontarDescricaoLog(ByVal parId As Integer, ByVal parTransmissao As TransmissaoEFDReinfViewModel) As String
        Dim mensagemLog As New AutoStringBuilder("")
        mensagemLog += String.Format("Id: {0}, ", parId)
        mensagemLog += String.Format("UG: {0:0000}, ", parTransmissao.Codigo_UnidadeGestora)
        ' Only the first six characters of the event description are kept.
        mensagemLog += String.Format("Evento: {0}, ", FuncoesGerais.FugObterDescricaoEnumerador(parTransmissao.Id_Evento).Substring(0, 6))
        mensagemLog += String.Format("Tipo: {0}, ", FuncoesGerais.FugObterDescricaoEnumerador(parTransmissao.Id_TipoEnvio))
        mensagemLog += String.Format("Status: {0}, ", FuncoesGerais.FugObterDescricaoEnumerador(parTransmissao.Id_Status))
        mensagemLog += String.Format("Comp.: {0:MM/yyyy} ", parTransmissao.Data_Competencia)
        ' Extra text supplied by the caller is appended after a comma, and only when it is not
        ' blank.
        If Not String.IsNullOrWhiteSpace(parTransmissao.Descricao_Log_Sistema) Then
            mensagemLog += String.Format(", {0}", parTransmissao.Descricao_Log_Sistema)
        End If
        Return mensagemLog
    End Function

    ''' <summary>
    ''' Maps every row only to count them; returns True when the DAO returns at least one row for
    ''' the UG and month.
    ''' </summary>
    Public Function PossuiEventoTransmitidodoContribuinte(parUG As Integer, parMes As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IHistoricoTransmissaoEFDReinfServico.PossuiEventoTransmitidodoContribuinte
        Dim lista = transmissaoEFDReinfDAO.PossuiEventoTransmitidodoContribuinte(parUG, parMes, parDatabasePPA)

        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel.Count > 0
    End Function

    ''' <summary>
    ''' Takes no filter; the DAO alone decides which rows make up the latest status of each event.
    ''' </summary>
    Public Function ObterListaUltimoStatusEvento(parDataBasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel) Implements IHistoricoTransmissaoEFDReinfServico.ObterListaUltimoStatusEvento
        Dim lista = transmissaoEFDReinfDAO.ObterListaUltimoStatusEvento(parDataBasePPA)

        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel
    End Function

    ''' <summary>
    ''' Results come back through the ByRef flags. With f closings and r reopenings transmitted in
    ''' the month: periodic events need f &lt;= r, a closing needs f = r, and a reopening needs f
    ''' &gt; r. For example, f = 0, r = 0 allows periodic events and a closing; f = 1, r = 0 allows
    ''' only a reopening; f = 2, r = 1 also allows only a reopening.
    ''' </summary>
    Public Sub ObterPermissoesParaTransmissao(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parDataBasePPA As DAODatabase, ByRef parEhPermitidoTransmitirEventoPeriodico As Boolean, ByRef parEhPermitidoTransmitirFechamento As Boolean, ByRef parEhPermitidoTransmitirReabertura As Boolean) Implements IHistoricoTransmissaoEFDReinfServico.ObterPermissoesParaTransmissao
        Dim qtdEventosFechamentoTransmitidos = ObterQuantidadeEventosTransmitidosNaCompetencia(parUG, parMes, EventoReinf.FechamentoEventosPeriodicos, parDataBasePPA)
        Dim qtdEventosReaberturaTransmitidos = ObterQuantidadeEventosTransmitidosNaCompetencia(parUG, parMes, EventoReinf.ReaberturaEventosPeriodicos, parDataBasePPA)
        parEhPermitidoTransmitirEventoPeriodico = EhPermitidoTransmitirEventoPeriodico(qtdEventosFechamentoTransmitidos, qtdEventosReaberturaTransmitidos)
        parEhPermitidoTransmitirFechamento = EhPermitidoTransmitirFechamento(qtdEventosFechamentoTransmitidos, qtdEventosReaberturaTransmitidos)
        parEhPermitidoTransmitirReabertura = EhPermitidoTransmitirReabertura(qtdEventosFechamentoTransmitidos, qtdEventosReaberturaTransmitidos)
    End Sub

    Private Function ObterQuantidadeEventosTransmitidosNaCompetencia(ByVal parUG As Integer, ByVal parMes As Integer, ByVal parEventoReinf As EventoReinf, ByVal parDataBasePPA As DAODatabase) As Integer

        ' Leaves out deleted records, keeps only rows with status Transmitido and counts them. The
        ' enum reaches the integer event parameter through GetHashCode.
        Dim fechamentoEventosPeriodicosTransmitido = ObterListaPorMesCompetencia(parUG, parMes, parEventoReinf.GetHashCode, False, parDataBasePPA).Where(Function(x) x.Id_Status = StatusTransmissaoReinf.Transmitido).ToList
        Return fechamentoEventosPeriodicosTransmitido.Count
    End Function

    ''' <summary>
    ''' Periodic events may go out while every closing has been matched by a reopening.
    ''' </summary>
    Private Function EhPermitidoTransmitirEventoPeriodico(ByVal parQtdFechamentos As Integer, ByVal parQtdReaberturas As Integer) As Boolean
        Return (parQtdFechamentos <= parQtdReaberturas)
    End Function

    ''' <summary>
    ''' A closing is allowed only when closings and reopenings are balanced, including when both are
    ''' zero.
    ''' </summary>
    Private Function EhPermitidoTransmitirFechamento(ByVal parQtdFechamentos As Integer, ByVal parQtdReaberturas As Integer) As Boolean
        Return (parQtdFechamentos = parQtdReaberturas)
    End Function

    ''' <summary>
    ''' Both counts come from Count and are never negative, so f &gt; r already implies f &gt; 0.
    ''' </summary>
    Private Function EhPermitidoTransmitirReabertura(ByVal parQtdFechamentos As Integer, ByVal parQtdReaberturas As Integer) As Boolean
        Return (parQtdFechamentos > 0) AndAlso (parQtdFechamentos > parQtdReaberturas)
    End Function

    ''' <summary>
    ''' parListaUG is a single string holding the UGs, passed to the DAO as is.
    ''' </summary>
    Public Function ObterListaPorDocumentoTransmitido(parListaUG As String, parDataBasePPA As DAODatabase) As List(Of TransmissaoEFDReinfViewModel) Implements IHistoricoTransmissaoEFDReinfServico.ObterListaPorDocumentoTransmitido
        Dim listaViewModel As New List(Of TransmissaoEFDReinfViewModel)

        Dim lista = transmissaoEFDReinfDAO.ObterListaPorDocumentoTransmitido(parListaUG, parDataBasePPA)

        For Each item In lista
            listaViewModel.Add(Mapper.Map(Of TransmissaoEFDReinf, TransmissaoEFDReinfViewModel)(item))
        Next

        Return listaViewModel
    End Function
End Class

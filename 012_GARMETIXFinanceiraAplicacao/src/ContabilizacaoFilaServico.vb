' Application service for accounting-queue entries: it converts between view models and domain
' entities with AutoMapper and passes every read, write and pending-work query to a DAO taken from
' a shared factory. Writes run the entity's own validation first and reach the DAO only when it
' passes. Collection results are mapped item by item into new lists. The constructor registers the
' four mappings the methods rely on, so an instance must exist before any mapping runs.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports Microsoft.VisualBasic

Public Class ContabilizacaoFilaServico
    Implements IContabilizacaoFilaServico

    ''' <summary>
    ''' Shared per process: created with the ADO.NET provider on first use; constructing with True
    ''' replaces them for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared contabilizacaoFilaDao As IContabilizacaoFilaDao = factory.ContabilizacaoFilaDao

    ''' <summary>
    ''' True switches to the provider named by the DataProviderMock app setting. Each construction
    ''' registers the mappings for queue entries, events and both filter types.
    ''' </summary>
    Sub New(Optional ByVal dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            contabilizacaoFilaDao = factory.ContabilizacaoFilaDao
        End If

        Call AutoMapperConfig.InicializarAutoMapperContabilizacaoFila()
        Call AutoMapperConfig.InicializarAutoMapperContabilizacaoEvento()
        Call AutoMapperConfig.InicializarAutoMapperFiltroPrincipal()
        Call AutoMapperConfig.InicializarAutoMapperFiltroSecundario()

    End Sub

    Public Sub Dispose() Implements IContabilizacaoFilaServico.Dispose
        CType(contabilizacaoFilaDao, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The DAO result is mapped as returned; what a missing id yields depends on the DAO and the
    ''' mapper.
    ''' </summary>
    Function ObterPorId(ByVal id As Integer, ByVal db As VBLibrary.DAODatabase) As ContabilizacaoFilaViewModel Implements IContabilizacaoFilaServico.ObterPorId

        Dim parContabilizacaoFila = contabilizacaoFilaDao.ObterPorId(id, db)
        Dim result = AutoMapper.Mapper.Map(Of ContabilizacaoFila, ContabilizacaoFilaViewModel)(parContabilizacaoFila)
        Return result

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a default-constructed one, so the DAO always receives two
    ''' filter objects. Results are mapped into a new list, which is empty when nothing matches.
    ''' </summary>
    Function ObterPorFiltros(ByVal filtroPrincipalViewModel As FiltroPrincipalViewModel, ByVal filtroSecundarioViewModel As FiltroSecundarioViewModel, ByVal db As VBLibrary.DAODatabase) As ICollection(Of ContabilizacaoFilaViewModel) Implements IContabilizacaoFilaServico.ObterPorFiltros

        Dim querys = New List(Of ContabilizacaoFilaViewModel)

        Dim filtroPrincipal = New FiltroPrincipal
        Dim filtroSecundario = New FiltroSecundario

        If filtroPrincipalViewModel IsNot Nothing Then
            filtroPrincipal = AutoMapper.Mapper.Map(Of FiltroPrincipalViewModel, FiltroPrincipal)(filtroPrincipalViewModel)
        End If

        If filtroSecundarioViewModel IsNot Nothing Then
            filtroSecundario = AutoMapper.Mapper.Map(Of FiltroSecundarioViewModel, FiltroSecundario)(filtroSecundarioViewModel)
        End If

        Dim parContabilizacaoFila = contabilizacaoFilaDao.ObterPorFiltros(filtroPrincipal, filtroSecundario, db)


        For Each result As ContabilizacaoFila In parContabilizacaoFila
            querys.Add(AutoMapper.Mapper.Map(Of ContabilizacaoFila, ContabilizacaoFilaViewModel)(result))
        Next
        Return querys

    End Function

    ''' <summary>
    ''' When validation fails the caller's own view model comes back with ValidationResult filled in
    ''' and nothing is written. Otherwise the return is a fresh mapping of the entity the DAO
    ''' returns, not the input object, so callers should use the returned instance.
    ''' </summary>
    Function Adicionar(ByVal contabilizacaoFilaViewModel As ContabilizacaoFilaViewModel, ByVal db As VBLibrary.DAODatabase) As ContabilizacaoFilaViewModel Implements IContabilizacaoFilaServico.Adicionar
        Dim parContabilizacaoFila = AutoMapper.Mapper.Map(Of ContabilizacaoFilaViewModel, ContabilizacaoFila)(contabilizacaoFilaViewModel)

        If Not parContabilizacaoFila.EhValido() Then
            contabilizacaoFilaViewModel.ValidationResult = parContabilizacaoFila.ValidationResult
            Return contabilizacaoFilaViewModel
        End If

        Dim result = AutoMapper.Mapper.Map(Of ContabilizacaoFila, ContabilizacaoFilaViewModel)(contabilizacaoFilaDao.Adicionar(parContabilizacaoFila, db))
        Return result
    End Function

    ''' <summary>
    ''' Same validate-then-write contract as Adicionar, but through the DAO update.
    ''' </summary>
    Function Atualizar(ByVal contabilizacaoFilaViewModel As ContabilizacaoFilaViewModel, ByVal db As VBLibrary.DAODatabase) As ContabilizacaoFilaViewModel Implements IContabilizacaoFilaServico.Atualizar
        Dim parContabilizacaoFila = AutoMapper.Mapper.Map(Of ContabilizacaoFilaViewModel, ContabilizacaoFila)(contabilizacaoFilaViewModel)

        If Not parContabilizacaoFila.EhValido() Then
            contabilizacaoFilaViewModel.ValidationResult = parContabilizacaoFila.ValidationResult
            Return contabilizacaoFilaViewModel
        End If

        Dim result = AutoMapper.Mapper.Map(Of ContabilizacaoFila, ContabilizacaoFilaViewModel)(contabilizacaoFilaDao.Atualizar(parContabilizacaoFila, db))
        Return result
    End Function

    Function Remover(ByVal id As Integer, ByVal db As VBLibrary.DAODatabase) As Boolean Implements IContabilizacaoFilaServico.Remover
        Return contabilizacaoFilaDao.Remover(id, db)
    End Function

    ''' <summary>
    ''' Removes by entry number within a UG, rather than by queue id as Remover does.
    ''' </summary>
    Function RemoverPorNrLancamento(ByVal nrLancamento As Integer, ByVal cdUnidadeGestora As Integer, ByVal db As VBLibrary.DAODatabase) As Boolean Implements IContabilizacaoFilaServico.RemoverPorNrLancamento
        Return contabilizacaoFilaDao.RemoverPorNrLancamento(nrLancamento, cdUnidadeGestora, db)
    End Function

    Function UgPossuiContabilizacaoPendente(ByVal ug As Short, ByVal dataLimite As Date, ByVal db As VBLibrary.DAODatabase) As Boolean Implements IContabilizacaoFilaServico.UgPossuiContabilizacaoPendente
        Return contabilizacaoFilaDao.UgPossuiContabilizacaoPendente(ug, dataLimite, db)
    End Function

    ''' <summary>
    ''' Passes the consolidation flag, UG list string, cutoff date and movement database name to the
    ''' DAO unchanged and maps each returned entry into a new list.
    ''' </summary>
    Function ObterUgsComContabilizacaoPendente(ByVal consolidado As Boolean, ByVal listaUg As String, ByVal dataLimite As Date, ByVal dbMovimento As String, ByVal db As VBLibrary.DAODatabase) As ICollection(Of ContabilizacaoFilaViewModel) Implements IContabilizacaoFilaServico.ObterUgsComContabilizacaoPendente

        Dim querys As List(Of ContabilizacaoFilaViewModel) = New List(Of ContabilizacaoFilaViewModel)()

        Dim ugs = contabilizacaoFilaDao.ObterUgsComContabilizacaoPendente(consolidado, listaUg, dataLimite, dbMovimento, db)
        For Each result As ContabilizacaoFila In ugs
            querys.Add(AutoMapper.Mapper.Map(Of ContabilizacaoFila, ContabilizacaoFilaViewModel)(result))
        Next
        Return querys

    End Function

    ''' <summary>
    ''' EnviaNotificacaoBarraStatus calls this on each timer tick to pick the status-bar icon.
    ''' </summary>
    Function ObterStatusContabilizacaoPendenteUsuario(ByVal parUsuario As Short, ByVal parExercicio As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As StatusContabilizacaoEnum Implements IContabilizacaoFilaServico.ObterStatusContabilizacaoPendenteUsuario
        Return contabilizacaoFilaDao.ObterStatusContabilizacaoPendenteUsuario(parUsuario, parExercicio, parDataBasePPA)
    End Function

End Class

' Application service for program-situation evaluations. It maps view models to
' AvaliacaoSituacaoPrograma and validates them, then sends valid ones with the caller's
' DAODatabase to a DAO held in Shared fields and maps the results back to view models. Its two
' lookup methods return Nothing explicitly when the DAO finds nothing. It also exposes a DAO-level
' cleanup of situations without an evaluation. As in the other services here, constructing with
' dataProviderMock swaps the shared DAO for every instance.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Dominio

Public Class AvaliacaoSituacaoProgramaServico
    Implements IAvaliacaoSituacaoProgramaServico

    ''' <summary>
    ''' Order matters: each Shared initializer reads the one above it.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared AvaliacaoSituacaoProgramaDao As IAvaliacaoSituacaoProgramaDAO = factory.AvaliacaoSituacaoProgramaDAO

    ''' <summary>
    ''' Reads the DataProviderMock app setting only when asked, then replaces the Shared factory and
    ''' DAO for all instances; the situation-evaluation AutoMapper setup runs on each construction.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings.
                Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            AvaliacaoSituacaoProgramaDao = factory.AvaliacaoSituacaoProgramaDAO
        End If

        AutoMapperConfig.InicializarAutoMapperAvaliacaoSituacaoPrograma()

    End Sub

    Public Function Adicionar(AvaliacaoSituacaoProgramaViewModel As AvaliacaoSituacaoProgramaViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoSituacaoProgramaViewModel Implements IAvaliacaoSituacaoProgramaServico.Adicionar

        Dim AvaliacaoSituacaoPrograma = AutoMapper.Mapper.Map(Of AvaliacaoSituacaoProgramaViewModel, AvaliacaoSituacaoPrograma)(AvaliacaoSituacaoProgramaViewModel)

        ' An invalid entity leaves storage untouched; its ValidationResult is copied onto the
        ' incoming view model, which is returned so the caller can read the errors.
        If Not AvaliacaoSituacaoPrograma.EhValido Then
            AvaliacaoSituacaoProgramaViewModel.ValidationResult = AvaliacaoSituacaoPrograma.ValidationResult
            Return AvaliacaoSituacaoProgramaViewModel
        End If

        ' When the DAO reports False the message goes to sugRepassaMensagemExcecao; if that call
        ' returns, the mapped entity is still returned.
        If Not AvaliacaoSituacaoProgramaDao.Adicionar(AvaliacaoSituacaoPrograma, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir os dados da Avaliação da Situação do Programa.")
        End If

        Return AutoMapper.Mapper.Map(Of AvaliacaoSituacaoPrograma, AvaliacaoSituacaoProgramaViewModel)(AvaliacaoSituacaoPrograma)

    End Function

    Public Function Atualizar(AvaliacaoSituacaoProgramaViewModel As AvaliacaoSituacaoProgramaViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoSituacaoProgramaViewModel Implements IAvaliacaoSituacaoProgramaServico.Atualizar

        Dim AvaliacaoSituacaoPrograma = AutoMapper.Mapper.Map(Of AvaliacaoSituacaoProgramaViewModel, AvaliacaoSituacaoPrograma)(AvaliacaoSituacaoProgramaViewModel)

        If Not AvaliacaoSituacaoPrograma.EhValido Then
            AvaliacaoSituacaoProgramaViewModel.ValidationResult = AvaliacaoSituacaoPrograma.ValidationResult
            Return AvaliacaoSituacaoProgramaViewModel
        End If

        ' Same map-validate-persist flow as Adicionar, calling the DAO's update instead.
        If Not AvaliacaoSituacaoProgramaDao.Atualizar(AvaliacaoSituacaoPrograma, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Fundamento Legal.")
        End If

        Return AutoMapper.Mapper.Map(Of AvaliacaoSituacaoPrograma, AvaliacaoSituacaoProgramaViewModel)(AvaliacaoSituacaoPrograma)

    End Function

    Public Function Remover(ByVal id As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean Implements IAvaliacaoSituacaoProgramaServico.Remover

        Return AvaliacaoSituacaoProgramaDao.Remover(id, parDatabasePPA)

    End Function

    Public Function ObterporID(parid As Integer, parDatabasePPA As DAODatabase) As AvaliacaoSituacaoProgramaViewModel Implements IAvaliacaoSituacaoProgramaServico.ObterporID

        Return AutoMapper.Mapper.Map(Of AvaliacaoSituacaoPrograma, AvaliacaoSituacaoProgramaViewModel)(AvaliacaoSituacaoProgramaDao.ObterporID(parid, parDatabasePPA))

    End Function

    Public Function Obter(
        ByVal parExercicio As Short, ByVal parData As Date, ByVal parPrograma As Integer, ByVal parDatabasePPA As DAODatabase
    ) As AvaliacaoSituacaoProgramaViewModel Implements IAvaliacaoSituacaoProgramaServico.Obter

        Dim avaliacaoSituacaoPrograma As AvaliacaoSituacaoPrograma

        ' Looks up the evaluation for one exercise year, date and program; a missing record
        ' short-circuits to Nothing before mapping, so callers must test for Nothing.
        avaliacaoSituacaoPrograma = AvaliacaoSituacaoProgramaDao.Obter(parExercicio, parData, parPrograma, parDatabasePPA)

        If avaliacaoSituacaoPrograma Is Nothing Then Return Nothing

        Return AutoMapper.Mapper.Map(Of AvaliacaoSituacaoPrograma, AvaliacaoSituacaoProgramaViewModel)(avaliacaoSituacaoPrograma)

    End Function

    Public Function ObterUltimaDataAvaliacao(
        parExercicio As Short,
        parPrograma As Integer,
        parDatabasePPA As DAODatabase
    ) As AvaliacaoSituacaoProgramaViewModel Implements IAvaliacaoSituacaoProgramaServico.ObterUltimaDataAvaliacao

        Dim avaliacaoSituacaoPrograma As AvaliacaoSituacaoPrograma

        ' Returns whatever record the DAO's ObterUltimaDataAvaliacao yields for the exercise and
        ' program; a Nothing result passes through without reaching the mapper.
        avaliacaoSituacaoPrograma = AvaliacaoSituacaoProgramaDao.ObterUltimaDataAvaliacao(parExercicio, parPrograma, parDatabasePPA)

        If avaliacaoSituacaoPrograma Is Nothing Then Return Nothing

        Return AutoMapper.Mapper.Map(Of AvaliacaoSituacaoPrograma, AvaliacaoSituacaoProgramaViewModel)(avaliacaoSituacaoPrograma)
    End Function

    Public Function DeletarSituacaoSemAvaliacao(ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoSituacaoProgramaServico.DeletarSituacaoSemAvaliacao

        ' Takes only the database handle; the DAO alone decides which rows are removed, and its
        ' Boolean is returned unchanged.
        Return AvaliacaoSituacaoProgramaDao.DeletarSituacaoSemAvaliacao(parDataBasePPA)

    End Function

    Public Sub Dispose() Implements IAvaliacaoSituacaoProgramaServico.Dispose
        ' The disposed DAO sits in a Shared field and is shared by every instance of this class.
        AvaliacaoSituacaoProgramaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
End Class

' Application service for program evaluations, built on the same pattern. View models are mapped
' to AvaliacaoPrograma with AutoMapper and validated by the entity's EhValido. Valid entities are
' persisted or queried through a DAO held in Shared fields, and the results are mapped back. The
' constructor can swap that shared DAO for one named by the DataProviderMock setting, and it
' always runs the program-evaluation AutoMapper setup. Lookups are keyed by exercise year, program
' and indicator.
Imports System.Configuration
Imports System.Reflection
Imports AutoMapper
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Dominio

Public Class AvaliacaoProgramaServico
    Implements IAvaliacaoProgramaServico

    ''' <summary>
    ''' Initialized in textual order: provider feeds GetFactory, and the factory supplies the DAO,
    ''' so these three lines must keep this order.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared avaliacaoProgramaDao As IAvaliacaoProgramaDAO = factory.AvaliacaoProgramaDAO

    ''' <summary>
    ''' A True flag reads the DataProviderMock setting from the executing assembly's configuration
    ''' file and rebuilds the Shared factory and DAO, affecting all instances; the mapper setup runs
    ''' on every construction either way.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings.
                Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            avaliacaoProgramaDao = factory.AvaliacaoProgramaDAO
        End If

        AutoMapperConfig.InicializarAutoMapperAvaliacaoPrograma()

    End Sub

    Public Function Adicionar(ppaAvaliacaoProgramaViewModel As AvaliacaoProgramaViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoProgramaViewModel Implements IAvaliacaoProgramaServico.Adicionar

        Dim vpa = AutoMapper.Mapper.Map(Of AvaliacaoProgramaViewModel, AvaliacaoPrograma)(ppaAvaliacaoProgramaViewModel)

        ' A validation failure returns the caller's view model with ValidationResult filled and
        ' touches no data; only valid entities reach the DAO.
        If Not vpa.EhValido Then
            ppaAvaliacaoProgramaViewModel.ValidationResult = vpa.ValidationResult
            Return ppaAvaliacaoProgramaViewModel
        End If

        ' A False insert result goes to sugRepassaMensagemExcecao; if that call returns, the
        ' entity is still mapped back and returned.
        If Not avaliacaoProgramaDao.Adicionar(vpa, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir os dados das Metas Físicas.")
        End If

        Return AutoMapper.Mapper.Map(Of AvaliacaoPrograma, AvaliacaoProgramaViewModel)(vpa)

    End Function

    Public Function Atualizar(ppaAvaliacaoProgramaViewModel As AvaliacaoProgramaViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As AvaliacaoProgramaViewModel Implements IAvaliacaoProgramaServico.Atualizar

        Dim vpa = AutoMapper.Mapper.Map(Of AvaliacaoProgramaViewModel, AvaliacaoPrograma)(ppaAvaliacaoProgramaViewModel)

        If Not vpa.EhValido Then
            ppaAvaliacaoProgramaViewModel.ValidationResult = vpa.ValidationResult
            Return ppaAvaliacaoProgramaViewModel
        End If

        ' Mirrors Adicionar: map, validate, update, map back, with its own failure message.
        If Not avaliacaoProgramaDao.Atualizar(vpa, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o Fundamento Legal.")
        End If

        Return AutoMapper.Mapper.Map(Of AvaliacaoPrograma, AvaliacaoProgramaViewModel)(vpa)

    End Function

    Public Function Remover(ByVal id As Integer, ByVal parDatabasePPA As DAODatabase) As Boolean Implements IAvaliacaoProgramaServico.Remover

        ' Pure pass-through; no existence check is made here, so the Boolean reflects only what
        ' the DAO reports.
        Return avaliacaoProgramaDao.Remover(id, parDatabasePPA)

    End Function

    Public Function ObterporID(parid As Integer, parDatabasePPA As DAODatabase) As AvaliacaoProgramaViewModel Implements IAvaliacaoProgramaServico.ObterporID

        Return AutoMapper.Mapper.Map(Of AvaliacaoPrograma, AvaliacaoProgramaViewModel)(avaliacaoProgramaDao.ObterporID(parid, parDatabasePPA))

    End Function

    Public Function Obter(
        ByVal parExercicio As Short,
        ByVal parPrograma As Integer,
        ByVal parIndicador As Integer,
        parDataAvaliacao As Date,
        parDatabasePPA As DAODatabase
    ) As AvaliacaoProgramaViewModel Implements IAvaliacaoProgramaServico.Obter
        ' The Short exercise year, program, indicator and evaluation date pass straight to the
        ' DAO; the service only maps the single entity returned.
        Return AutoMapper.Mapper.Map(Of AvaliacaoPrograma, AvaliacaoProgramaViewModel)(avaliacaoProgramaDao.Obter(parExercicio, parPrograma, parIndicador, parDataAvaliacao, parDatabasePPA))
    End Function

    Public Function ObterSomatorioQuantidadeRealizada(
        ByVal parExercicio As Integer, ByVal parPrograma As Integer, parIndicador As Integer, ByVal parDatabasePPA As DAODatabase
    ) As Double Implements IAvaliacaoProgramaServico.ObterSomatorioQuantidadeRealizada

        ' Returns the DAO's Double total for the exercise, program and indicator with no further
        ' arithmetic.
        Return avaliacaoProgramaDao.ObterSomatorioQuantidadeRealizada(parExercicio, parPrograma, parIndicador, parDatabasePPA)
    End Function

    Public Function ObterListaAvaliacaoPrograma(
        ByVal parExercicio As Integer, ByVal parPrograma As Integer, parIndicador As Integer, ByVal parDatabasePPA As DAODatabase
    ) As List(Of AvaliacaoProgramaViewModel) Implements IAvaliacaoProgramaServico.ObterListaAvaliacaoPrograma

        ' A Nothing result from the DAO becomes an empty list, so the caller never receives
        ' Nothing; each domain record is mapped individually, keeping the DAO's order.
        Dim ListaDominio As List(Of AvaliacaoPrograma) = avaliacaoProgramaDao.ObterListaAvaliacaoPrograma(parExercicio, parPrograma, parIndicador, parDatabasePPA)
        Dim ListaViewModel As New List(Of AvaliacaoProgramaViewModel)

        If ListaDominio IsNot Nothing Then
            For Each Registro In ListaDominio
                ListaViewModel.Add(AutoMapper.Mapper.Map(Of AvaliacaoPrograma, AvaliacaoProgramaViewModel)(Registro))
            Next Registro
        End If
        Return ListaViewModel
    End Function

    ''' <summary>
    ''' Realiza consulta para verificar a existência de registros
    ''' do PPA com avaliação.
    ''' </summary>
    ''' <param name="parcdChavePrimaria">Chave primária que será verificada</param>
    ''' <param name="parVersao">Número da versão</param>
    ''' <param name="parView">Nome da view a ser consultada</param>
    ''' <param name="parDatabasePPA">Instância do VBLibrary.DAODatabase</param>
    Function ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria As Integer,
                                 parVersao As Integer, parView As String,
                                 parVersaoAnterior As Boolean,
                                 parDatabasePPA As VBLibrary.DAODatabase) As Boolean _
                                 Implements IAvaliacaoProgramaServico.ExisteRegistrosPPAComAvaliacao
        ' Arguments, including parVersaoAnterior, are forwarded untouched and the DAO's Boolean is
        ' returned.
        Return avaliacaoProgramaDao.ExisteRegistrosPPAComAvaliacao(parcdChavePrimaria, parVersao, parView, parVersaoAnterior, parDatabasePPA)
    End Function

    Public Sub Dispose() Implements IAvaliacaoProgramaServico.Dispose
        ' Disposes the DAO kept in the Shared field, which is the same object used by every
        ' instance of this class.
        avaliacaoProgramaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
End Class

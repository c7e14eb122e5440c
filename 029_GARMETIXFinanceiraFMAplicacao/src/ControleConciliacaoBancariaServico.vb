' Application-layer service for bank reconciliation control records. Each method either maps a
' view model to the domain entity with AutoMapper and passes it to the DAO, or calls the DAO and
' maps the returned entities back to view models. The provider key, factory and DAO are Shared, so
' every instance works through the same DAO. The constructor must run before any method, because
' it registers the AutoMapper maps those methods use.
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Reflection
Imports System.Configuration
Imports AutoMapper
Imports FluentValidation
Imports FluentValidation.Results

Public Class ControleConciliacaoBancariaServico
    Implements IControleConciliacaoBancariaServico, IDisposable
    ''' <summary>
    ''' Default provider key for DaoFactories. The Shared initializers run once per type, so every
    ''' instance starts with the DAO built from this key.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared controleConciliacaoBancariaDao As IControleConciliacaoBancariaDao = factory.ControleConciliacaoBancariaDao

    ''' <summary>
    ''' Disposes the Shared DAO, so once any instance is disposed, the DAO seen by every other
    ''' instance is disposed too. The disposing flag is not consulted.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        controleConciliacaoBancariaDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Passing True replaces the Shared provider, factory and DAO for all instances, not only this
    ''' one. With False, the existing Shared DAO is kept.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then 'lógica para setar mock
            ' Reads the configuration of the executing assembly's own file. If the
            ' DataProviderMock key is absent, Settings returns Nothing and reading Value throws.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            controleConciliacaoBancariaDao = factory.ControleConciliacaoBancariaDao
        End If
        ' Runs on both constructor paths, so the maps used by Mapper.Map are registered before any
        ' method is called.
        AutoMapperConfig.InicializarAutoMapperControleConciliacaoBancaria()
    End Sub

    Public Function Adicionar(ByVal parControleConciliacaoBancaria As ControleConciliacaoBancariaViewModel, ByVal parDatabasePPA As VBLibrary.DAODatabase) As Boolean Implements IControleConciliacaoBancariaServico.Adicionar
        Dim lControleConciliacaoBancaria As ControleConciliacaoBancaria = Mapper.Map(Of ControleConciliacaoBancariaViewModel, ControleConciliacaoBancaria)(parControleConciliacaoBancaria)
        Return controleConciliacaoBancariaDao.Adicionar(lControleConciliacaoBancaria, parDatabasePPA)
    End Function

    ''' <summary>
    ''' Records are keyed by unidade gestora, sequence number and exercício. The entity the DAO
    ''' finds is mapped back to a view model.
    ''' </summary>
    Public Function Obter(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parExercicio As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ControleConciliacaoBancariaViewModel Implements IControleConciliacaoBancariaServico.Obter
        Dim lControleConciliacaoBancaria As ControleConciliacaoBancaria = controleConciliacaoBancariaDao.Obter(parCodigoUnidadeGestora, parNumeroSequencia, parExercicio, parDataBasePPA)
        Return Mapper.Map(Of ControleConciliacaoBancaria, ControleConciliacaoBancariaViewModel)(lControleConciliacaoBancaria)
    End Function

    Public Function Remover(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parExercicio As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IControleConciliacaoBancariaServico.Remover
        Return controleConciliacaoBancariaDao.Remover(parCodigoUnidadeGestora, parNumeroSequencia, parExercicio, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Looks the record up by conciliation date instead of exercício; otherwise it follows the same
    ''' fetch-and-map pattern as Obter.
    ''' </summary>
    Public Function ObterRegularizacaoTCERJ(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parDataConciliacao As Date, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ControleConciliacaoBancariaViewModel Implements IControleConciliacaoBancariaServico.ObterRegularizacaoTCERJ
        Dim lControleConciliacaoBancaria As ControleConciliacaoBancaria = controleConciliacaoBancariaDao.ObterRegularizacaoTCERJ(parCodigoUnidadeGestora, parNumeroSequencia, parDataConciliacao, parDataBasePPA)
        Return Mapper.Map(Of ControleConciliacaoBancaria, ControleConciliacaoBancariaViewModel)(lControleConciliacaoBancaria)
    End Function

    ''' <summary>
    ''' Builds a new list by mapping each entity in the DAO's order. An empty DAO result gives an
    ''' empty list.
    ''' </summary>
    Public Function ObterMesmoVinculo(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ControleConciliacaoBancariaViewModel) Implements IControleConciliacaoBancariaServico.ObterMesmoVinculo
        Dim lControleConciliacaoBancariaList As New List(Of ControleConciliacaoBancariaViewModel)
        Dim lTodasRegularizadas As ICollection(Of ControleConciliacaoBancaria) = controleConciliacaoBancariaDao.ObterMesmoVinculo(parCodigoUnidadeGestora, parNumeroSequencia, parDataBasePPA)
        For Each lControleConciliacaoBancaria In lTodasRegularizadas
            lControleConciliacaoBancariaList.Add(Mapper.Map(Of ControleConciliacaoBancaria, ControleConciliacaoBancariaViewModel)(lControleConciliacaoBancaria))
        Next
        Return lControleConciliacaoBancariaList
    End Function

    ''' <summary>
    ''' Same loop as ObterMesmoVinculo; only the DAO query that supplies the entities differs.
    ''' </summary>
    Public Function ObterMesmoVinculoRegularizado(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of ControleConciliacaoBancariaViewModel) Implements IControleConciliacaoBancariaServico.ObterMesmoVinculoRegularizado
        Dim lControleConciliacaoBancariaList As New List(Of ControleConciliacaoBancariaViewModel)
        Dim lTodasRegularizadas As ICollection(Of ControleConciliacaoBancaria) = controleConciliacaoBancariaDao.ObterMesmoVinculoRegularizado(parCodigoUnidadeGestora, parNumeroSequencia, parDataBasePPA)
        For Each lControleConciliacaoBancaria In lTodasRegularizadas
            lControleConciliacaoBancariaList.Add(Mapper.Map(Of ControleConciliacaoBancaria, ControleConciliacaoBancariaViewModel)(lControleConciliacaoBancaria))
        Next
        Return lControleConciliacaoBancariaList
    End Function

    Public Function ObterSeExisteCopiaPosterior(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IControleConciliacaoBancariaServico.ObterSeExisteCopiaPosterior
        Dim lExisteCopiaPosterior As String = controleConciliacaoBancariaDao.ObterSeExisteCopiaPosterior(parCodigoUnidadeGestora, parNumeroSequencia, parDataBasePPA)
        ' The DAO answers with a flag string. Only an exact, case-sensitive "S" gives True, so
        ' "s", "N" or blank all give False.
        Return lExisteCopiaPosterior.Equals("S")
    End Function

    Public Function ObterMesConciliado(ByVal parcdUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parExercicioPosterior As Boolean, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Integer Implements IControleConciliacaoBancariaServico.ObterMesConciliado
        ' The exercício comes from ParametrosSistema, not from the caller. When
        ' parExercicioPosterior is True, the next one is used (exercício N queries N + 1), and the
        ' flag itself is still forwarded to the DAO.
        Dim lExercicio As Integer = ParametrosSistema.Exercicio
        If parExercicioPosterior Then
            lExercicio += 1
        End If
        Return controleConciliacaoBancariaDao.ObterMesConciliado(parcdUnidadeGestora, parNumeroSequencia, lExercicio, parExercicioPosterior, parDataBasePPA)
    End Function

End Class

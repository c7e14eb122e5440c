' Application-layer service for earlier-movement bank reconciliation records. It maps between view
' model and domain entity with AutoMapper and delegates storage to a DAO. Like the other services
' built on the same pattern, it keeps its provider key, factory and DAO as Shared fields. Records
' here are keyed only by unidade gestora and sequence number, without an exercício.
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports System.Reflection
Imports System.Configuration
Imports AutoMapper
Imports FluentValidation
Imports FluentValidation.Results

Public Class MovimentoAnteriorConciliacaoBancariaServico
    Implements IMovimentoAnteriorConciliacaoBancariaServico, IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' This DAO is Shared, so every instance uses it, and the mock constructor path replaces it for
    ''' all of them.
    ''' </summary>
    Private Shared movimentoAnteriorConciliacaoBancariaDao As IMovimentoAnteriorConciliacaoBancariaDao = factory.MovimentoAnteriorConciliacaoBancariaDao

    ''' <summary>
    ''' Disposing any instance disposes the Shared DAO used by every other instance.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        movimentoAnteriorConciliacaoBancariaDao.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The AutoMapper maps are registered on both paths, so Adicionar and Obter can map immediately
    ''' after construction.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then 'lógica para setar mock 
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            movimentoAnteriorConciliacaoBancariaDao = factory.MovimentoAnteriorConciliacaoBancariaDao
        End If
        AutoMapperConfig.InicializarAutoMapperMovimentoAnteriorConciliacaoBancaria()
    End Sub

    ''' <summary>
    ''' Converts the view model to the entity before the insert; the Boolean result comes straight
    ''' from the DAO.
    ''' </summary>
    Public Function Adicionar(ByVal parMovimentoAnterior As MovimentoAnteriorConciliacaoBancariaViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoAnteriorConciliacaoBancariaServico.Adicionar
        Dim lMovimentoAnterior As MovimentoAnteriorConciliacaoBancaria = Mapper.Map(Of MovimentoAnteriorConciliacaoBancariaViewModel, MovimentoAnteriorConciliacaoBancaria)(parMovimentoAnterior)
        Return movimentoAnteriorConciliacaoBancariaDao.Adicionar(lMovimentoAnterior, parDataBaseMovto)
    End Function

    Public Function Obter(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoAnteriorConciliacaoBancariaViewModel Implements IMovimentoAnteriorConciliacaoBancariaServico.Obter
        Dim lMovimentoAnterior As MovimentoAnteriorConciliacaoBancaria = movimentoAnteriorConciliacaoBancariaDao.Obter(parCodigoUnidadeGestora, parNumeroSequencia, parDataBaseMovto)
        Return Mapper.Map(Of MovimentoAnteriorConciliacaoBancaria, MovimentoAnteriorConciliacaoBancariaViewModel)(lMovimentoAnterior)
    End Function

    Public Function Remover(ByVal parCodigoUnidadeGestora As Short, ByVal parNumeroSequencia As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoAnteriorConciliacaoBancariaServico.Remover
        Return movimentoAnteriorConciliacaoBancariaDao.Remover(parCodigoUnidadeGestora, parNumeroSequencia, parDataBaseMovto)
    End Function

End Class

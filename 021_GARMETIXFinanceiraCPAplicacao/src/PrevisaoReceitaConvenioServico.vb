' Passes removal and listing of convênio revenue forecasts straight to a DAO held in Shared
' fields, so every instance shares the same DAO. Constructing with the mock flag swaps that DAO
' for all instances, using the provider named in the DataProviderMock app setting.
Imports GARMETIX.Financeira.CP.Dados
Imports SULibrary
Imports System.Configuration
Imports VBLibrary

Public Class PrevisaoReceitaConvenioServico
    Implements IPrevisaoReceitaConvenioServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared previsaoReceitaConvenioDao As IPrevisaoReceitaConvenioDAO = factory.PrevisaoReceitaConvenioDao

#Region "Construtor"

    ''' <summary>
    ''' No AutoMapper setup is needed because results pass through unmapped.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            previsaoReceitaConvenioDao = factory.PrevisaoReceitaConvenioDao
        End If
    End Sub

#End Region

#Region "Métodos de Dispose"

    ''' <summary>
    ''' Disposes the Shared DAO, which any other instance may still be using.
    ''' </summary>
    Public Sub Dispose() Implements IPrevisaoReceitaConvenioServico.Dispose
        previsaoReceitaConvenioDao.Dispose()


        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' A forecast is identified by the pair of UG and sequence number.
    ''' </summary>
    Public Function Remover(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IPrevisaoReceitaConvenioServico.Remover
        Return previsaoReceitaConvenioDao.Remover(parcdUnidadeGestora, parnrSequencia, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Returns the DAO's clsContainer as is, without mapping it to view models.
    ''' </summary>
    Public Function ObterTodasComReceita(parDataBaseMovto As DAODatabase) As clsContainer Implements IPrevisaoReceitaConvenioServico.ObterTodasComReceita
        Return previsaoReceitaConvenioDao.ObterTodasComReceita(parDataBaseMovto)
    End Function

#End Region

End Class

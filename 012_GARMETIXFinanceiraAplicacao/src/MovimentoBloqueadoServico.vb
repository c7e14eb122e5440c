' Looks up a string for a management unit and movement date by delegating to a DAO from a provider
' factory. The provider, factory and DAO are Shared, so the mock switch in the constructor affects
' every instance.
Imports System.Configuration
Imports System.Reflection
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class MovimentoBloqueadoServico
    Implements IMovimentoBloqueadoServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared movimentoBloqueadoDAO As IMovimentoBloqueadoDAO = factory.MovimentoBloqueadoDAO

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            movimentoBloqueadoDAO = factory.MovimentoBloqueadoDAO
        End If
    End Sub

    ''' <summary>
    ''' This disposes the Shared DAO, which other instances of this class also use.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        movimentoBloqueadoDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The result comes straight from the DAO for the given unit and date on the movement database.
    ''' </summary>
    Public Function ObterIDBcteFinanceiro(parcdUnidadeGestora As Short, pardtMovimento As Date, parDataBaseMovto As DAODatabase) As String Implements IMovimentoBloqueadoServico.ObterIDBcteFinanceiro
        Return movimentoBloqueadoDAO.ObterIDBcteFinanceiro(parcdUnidadeGestora, pardtMovimento, parDataBaseMovto)
    End Function
End Class

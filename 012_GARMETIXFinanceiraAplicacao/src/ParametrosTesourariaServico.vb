' A thin service that forwards treasury movement-date updates to the DAO chosen by the shared
' factory. FuncoesGenericas uses it when the entry system is STcetil.
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio


Public Class ParametrosTesourariaServico

    Implements IParametrosTesourariaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    ''' <summary>
    ''' Shared across instances. Passing True to the constructor replaces the provider, factory and
    ''' DAO for the whole class.
    ''' </summary>
    Private Shared parametrosTesourariaDao As IParametrosTesourariaDAO = factory.ParametrosTesourariaDao

    Public Sub Dispose() Implements IDisposable.Dispose
        parametrosTesourariaDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = cfg.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            parametrosTesourariaDao = factory.ParametrosTesourariaDao
        End If

    End Sub


    Public Function AtualizaDataMovimento(ByVal pardtMovimento As Date, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IParametrosTesourariaServico.AtualizaDataMovimento
        ' No validation or mapping happens here, and the DAO's Boolean result is returned
        ' unchanged.
        Return parametrosTesourariaDao.AtualizaDataMovimento(pardtMovimento, parDataBaseMovto)
    End Function

End Class

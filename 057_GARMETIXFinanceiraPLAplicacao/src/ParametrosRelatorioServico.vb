' Service whose only query checks whether a report code exists, by delegating to a DAO obtained
' from a factory. The provider, factory and DAO are Shared. Constructing an instance with
' dataProviderMock True rebuilds them from the DataProviderMock app setting, for all instances.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Public Class ParametrosRelatorioServico
    Implements IParametrosRelatorioServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared parametrosRelatorioDao As IParametrosRelatorioDao = factory.ParametrosRelatorioDao

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim config As Configuration.Configuration = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = config.AppSettings.Settings("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)
            parametrosRelatorioDao = factory.ParametrosRelatorioDao
        End If
    End Sub

    Public Function ExisteRelatorio(cdRelatorio As Integer, db As VBLibrary.DAODatabase) As Boolean Implements IParametrosRelatorioServico.ExisteRelatorio
        Return parametrosRelatorioDao.ExisteRelatorio(cdRelatorio, db)
    End Function
    ''' <summary>
    ''' Disposes the shared DAO, which every instance of this class uses.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        parametrosRelatorioDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
End Class

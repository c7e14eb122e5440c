' Returns the SQL text for the extra-budget expense balance by passing the filter straight to a
' data-access object. The provider name, factory and DAO are Shared, so they are built once for
' the type and every instance uses them. The constructor can swap all three for a mock provider,
' and Dispose releases the one shared DAO.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class BalanceteDespesaExtraServico
    Implements IBalanceteDespesaExtraServico
    Implements IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared balanceteDespesaExtraDao As Dados.IBalanceteDespesaExtraDao = factory.BalanceteDespesaExtraDao

    Protected Overridable Sub Dispose(disposing As Boolean)
        balanceteDespesaExtraDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' The provider name comes from the "DataProviderMock" app setting in the executing
            ' assembly's config file. Because the fields are Shared, later instances created with
            ' False keep this provider.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            balanceteDespesaExtraDao = factory.BalanceteDespesaExtraDao
        End If

    End Sub

    Public Function ObterSQLDispendios(parFiltro As BalanceteDespesaExtraFiltroDTO) As String Implements IBalanceteDespesaExtraServico.ObterSQLDispendios
        Return balanceteDespesaExtraDao.ObterSQLDispendios(parFiltro)
    End Function

End Class

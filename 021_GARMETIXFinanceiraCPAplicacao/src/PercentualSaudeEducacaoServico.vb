' Returns the health and education percentages by reading them through a Shared DAO from the
' movement database supplied on each call. The DAO comes from the "ado.net" factory unless a
' constructor call with True switches it to the configured mock provider. Dispose releases the DAO
' shared by all instances.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class PercentualSaudeEducacaoServico
    Implements IPercentualSaudeEducacaoServico
    Implements IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared percentualSaudeEducacaoDao As Dados.IPercentualSaudeEducacaoDao = factory.PercentualSaudeEducacaoDao

    Protected Overridable Sub Dispose(disposing As Boolean)
        percentualSaudeEducacaoDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' The mock provider name is read from the "DataProviderMock" app setting and stays in
            ' effect for every later instance.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            percentualSaudeEducacaoDao = factory.PercentualSaudeEducacaoDao
        End If

    End Sub

    ''' <summary>
    ''' Nothing is cached, so each call queries the given database again.
    ''' </summary>
    Public Function ObterPercentualSaude(parDataBaseMovto As DAODatabase) As Decimal Implements IPercentualSaudeEducacaoServico.ObterPercentualSaude
        Return percentualSaudeEducacaoDao.ObterPercentualSaude(parDataBaseMovto)
    End Function

    Public Function ObterPercentualEducacao(parDataBaseMovto As DAODatabase) As Decimal Implements IPercentualSaudeEducacaoServico.ObterPercentualEducacao
        Return percentualSaudeEducacaoDao.ObterPercentualEducacao(parDataBaseMovto)
    End Function

End Class

' Answers revenue-apportionment questions. It checks through a Shared DAO whether a revenue is a
' Fundeb transfer, and it derives the two source percentages from ParametrosSistema.Exercicio. The
' DAO follows the same default and mock provider switch as the sibling services, and Dispose
' releases it for all instances.
Imports FiltroOrdem = GARMETIX.Financeira.Dominio.FiltroOrdemAscDesc
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Public Class RateioReceitaPRServico
    Implements IRateioReceitaPRServico
    Implements IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared rateioReceitaPRDao As Dados.IRateioReceitaPRDao = factory.RateioReceitaPRDao

    Protected Overridable Sub Dispose(disposing As Boolean)
        rateioReceitaPRDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' Because the fields are Shared, the mock provider stays in effect for later instances
            ' created with False.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            rateioReceitaPRDao = factory.RateioReceitaPRDao
        End If

    End Sub

    Public Function VerificaReceitaEhTransferenciaFundeb(parCodigoUnidadeGestora As Integer, parCodigoReceita As Integer,
            parDataBaseMovto As DAODatabase) As Boolean Implements IRateioReceitaPRServico.VerificaReceitaEhTransferenciaFundeb
        ' The revenue is identified by both its management-unit code and its revenue code, looked
        ' up in the given movement database.
        Return rateioReceitaPRDao.VerificaReceitaEhTransferenciaFundeb(parCodigoUnidadeGestora, parCodigoReceita, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Gives 60 for exercises before 2021 and 70 from 2021 on.
    ''' </summary>
    Public Function ObterPercentualFonte101() As Integer Implements IRateioReceitaPRServico.ObterPercentualFonte101
        If ParametrosSistema.Exercicio < 2021 Then
            Return 60
        Else
            Return 70
        End If

    End Function

    Public Function ObterPercentualFonte102() As Integer Implements IRateioReceitaPRServico.ObterPercentualFonte102
        ' The result is the complement of the source-101 share, so the two always sum to 100.
        ' Exercise 2020 gives 100 - 60 = 40, and exercise 2021 gives 100 - 70 = 30.
        Return 100 - ObterPercentualFonte101()

    End Function

End Class

' Answers whether movements, or a fiscal-management period, have already been transmitted, by
' delegating to a Shared DAO taken from the factory. The factory uses the "ado.net" provider by
' default and can be switched to the configured mock provider. Movement view models are reduced to
' domain Movimento objects before the DAO call. Dispose releases the DAO shared by every instance.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class ESfingeServico
    Implements IESfingeServico
    Implements IDisposable

    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared esfingeDAO As Dados.IESfingeDAO = factory.ESfingeDAO

    Protected Overridable Sub Dispose(disposing As Boolean)
        esfingeDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then
            ' The provider name comes from the "DataProviderMock" app setting. Because the fields
            ' are Shared, later instances created with False keep this provider.
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            esfingeDAO = factory.ESfingeDAO
        End If

    End Sub

    Public Function VerificaMovimentoTransmissaoExecutada(
                     parListaMovimento As List(Of MovimentoViewModel),
                     parDataBaseIA As DAODatabase) As Boolean Implements IESfingeServico.VerificaMovimentoTransmissaoExecutada

        ' A list that is Nothing or empty returns False without touching the database.
        If parListaMovimento IsNot Nothing AndAlso parListaMovimento.Count > 0 Then
            Dim listaMovimento As List(Of Movimento) = New List(Of Movimento)
            For Each listaMov In parListaMovimento
                ' Only CdUnidadeGestora and NrSequencia are copied, so the DAO receives no other
                ' movement data.
                Dim movimentoDominio = New Movimento With {
                    .CdUnidadeGestora = listaMov.CdUnidadeGestora,
                    .NrSequencia = listaMov.NrSequencia
                }
                listaMovimento.Add(movimentoDominio)
            Next

            Return esfingeDAO.VerificaMovimentoTransmissaoExecutada(
                  listaMovimento, parDataBaseIA)
        End If

        Return False

    End Function

    Public Function VerificaMovimentoGestaoFiscalTransmissaoExecutada(parAno As Integer,
                     parBimestre As String,
                     parDataBaseIA As DAODatabase) As Boolean Implements IESfingeServico.VerificaMovimentoGestaoFiscalTransmissaoExecutada

        ' The year and bimestre are passed through unchanged to the DAO, which decides the result.
        Return esfingeDAO.VerificaMovimentoGestaoFiscalTransmissaoExecutada(
                  parAno, parBimestre, parDataBaseIA)

    End Function

End Class

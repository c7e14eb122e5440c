' Maps movements linked to LC orders between entity and view model, over a Shared DAO that starts
' on the default provider and switches to the DataProviderMock setting when the constructor flag
' is set. ReservaSaldoUsada answers from every movement recorded against a balance reservation.
' The two Obter overloads each locate one movement: either by movement and process year, empenho
' number, unit and expense code, or by unit, emission year and empenho number.
Imports System.ComponentModel.Composition
Imports AutoMapper
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio

Public Class MovimentoIntegracaoPedidoLCServico
    Implements IMovimentoIntegracaoPedidoLCServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared MovimentoIntegracaoPedidoLCDAO As IMovimentoIntegracaoPedidoLCDAO = factory.MovimentoIntegracaoPedidoLCDAO


    Public Sub Dispose() Implements IMovimentoIntegracaoPedidoLCServico.Dispose
        MovimentoIntegracaoPedidoLCDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The AutoMapper setup runs on every construction, flag or not, so an instance must exist
    ''' before either Obter maps.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            MovimentoIntegracaoPedidoLCDAO = factory.MovimentoIntegracaoPedidoLCDAO

        End If
        AutoMapperConfig.InicializarAutoMapperMovimentoIntegracaoPedidoLC()
    End Sub

    Public Function ReservaSaldoUsada(parNrReservaSaldo As Integer, parCdUnidadeGestora As Short, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoIntegracaoPedidoLCServico.ReservaSaldoUsada
        ' An empty list gives False, and a Nothing list would throw at Exists; Trim turns a
        ' Nothing nrEmpenho into an empty string, so missing and blank numbers both count as not
        ' used.
        Dim movimentos As List(Of MovimentoIntegracaoPedidoLC) = MovimentoIntegracaoPedidoLCDAO.ObterLIstaReservaSaldo(parNrReservaSaldo, parCdUnidadeGestora, parDataBaseMovto)

        Return movimentos.Exists(Function(mov) Trim(mov.nrEmpenho) <> "") ' se encontrou empenho, então já foi usado em movimento
    End Function

    Public Function Obter(pardtAnoMovimento As Short, pardtAnoProcesso As Short, parnrEmpenho As String, parcdUnidadeGestora As Short, parcdDespesa As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoIntegracaoPedidoLCViewModel Implements IMovimentoIntegracaoPedidoLCServico.Obter
        Return Mapper.Map(Of MovimentoIntegracaoPedidoLC, MovimentoIntegracaoPedidoLCViewModel) _
            (MovimentoIntegracaoPedidoLCDAO.Obter(pardtAnoMovimento, pardtAnoProcesso, parnrEmpenho, parcdUnidadeGestora, parcdDespesa, parDataBaseMovto))

    End Function

    Public Function Obter(parCodigoUG As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parDatabaseMovto As VBLibrary.DAODatabase) As MovimentoIntegracaoPedidoLCViewModel Implements IMovimentoIntegracaoPedidoLCServico.Obter
        Return Mapper.Map(Of MovimentoIntegracaoPedidoLC, MovimentoIntegracaoPedidoLCViewModel) _
           (MovimentoIntegracaoPedidoLCDAO.Obter(parCodigoUG, parAnoEmissao, parNumeroEmpenho, parDatabaseMovto))
    End Function


End Class

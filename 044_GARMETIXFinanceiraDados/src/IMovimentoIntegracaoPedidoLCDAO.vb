' A disposable contract that reads MovimentoIntegracaoPedidoLC records. They come back as a list
' by reserva saldo number and unit, or singly through two Obter overloads.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio


Public Interface IMovimentoIntegracaoPedidoLCDAO
    Inherits IDisposable

    Function ObterLIstaReservaSaldo(ByVal parNrReservaSaldo As Integer, ByVal parCdUnidadeGestora As Short, ByVal parDataBaseMovto As DAODatabase) As List(Of MovimentoIntegracaoPedidoLC)
    Function Obter(ByVal pardtAnoMovimento As Short, ByVal pardtAnoProcesso As Short, ByVal parnrEmpenho As String, ByVal parcdUnidadeGestora As Short, ByVal parcdDespesa As Integer, ByVal parDataBaseMovto As DAODatabase) As MovimentoIntegracaoPedidoLC
    ''' <summary>
    ''' This overload drops the movement year, process year and despesa code of the one above, and
    ''' keys only on unit, issue year and empenho number.
    ''' </summary>
    Function Obter(parCodigoUG As Short, parAnoEmissao As Short, parNumeroEmpenho As String, ByVal parDatabaseMovto As DAODatabase) As MovimentoIntegracaoPedidoLC
End Interface

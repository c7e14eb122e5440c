''' <summary>
''' Declares the disposable contract for LC request integration movements. ReservaSaldoUsada tells
''' whether a unit's balance reservation number is already used. The two Obter overloads find one
''' movement either by years, commitment and expense code, or by unit, emission year and commitment.
''' </summary>
Public Interface IMovimentoIntegracaoPedidoLCServico
    Inherits IDisposable

    Function ReservaSaldoUsada(ByVal parNrReservaSaldo As Integer, ByVal parCdUnidadeGestora As Short, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean
    Function Obter(ByVal pardtAnoMovimento As Short, ByVal pardtAnoProcesso As Short, ByVal parnrEmpenho As String, ByVal parcdUnidadeGestora As Short, ByVal parcdDespesa As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoIntegracaoPedidoLCViewModel
    Function Obter(ByVal parCodigoUG As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As MovimentoIntegracaoPedidoLCViewModel
End Interface

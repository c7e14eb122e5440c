' Declares a disposable service that reads commitment values by unit, issue year and commitment
' number from the Movto database.
Imports VBLibrary

Public Interface IValoresEmpenhoServico
    Inherits IDisposable

    Function Obter(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parDataBaseMovto As DAODatabase) As ValoresEmpenhoViewModel
End Interface

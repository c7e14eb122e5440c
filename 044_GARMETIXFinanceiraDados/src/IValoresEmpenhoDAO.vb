' Declares a disposable data-access contract whose implementers return a ValoresEmpenho, using a
' DAODatabase the caller supplies on each call.
Imports GARMETIX.Financeira.Dominio

Public Interface IValoresEmpenhoDAO
    Inherits IDisposable

    Function Obter(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseMovto As Global.VBLibrary.DAODatabase) As GARMETIX.Financeira.Dominio.ValoresEmpenho

End Interface

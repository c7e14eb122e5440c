' A single disposable lookup that returns, as a String, an ID for a unit code and movement date in
' the given database.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Interface IMovimentoBloqueadoDAO
    Inherits IDisposable

    Function ObterIDBcteFinanceiro(ByVal parcdUnidadeGestora As Short, ByVal pardtMovimento As Date, parDataBaseMovto As DAODatabase) As String

End Interface

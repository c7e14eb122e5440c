''' <summary>
''' Declares a disposable lookup that returns an id, as a String, for a unit and movement date.
''' </summary>
Public Interface IMovimentoBloqueadoServico
    Inherits IDisposable

    Function ObterIDBcteFinanceiro(ByVal parcdUnidadeGestora As Short,
                                   ByVal pardtMovimento As Date,
                                   ByVal parDataBaseMovto As VBLibrary.DAODatabase) As String

End Interface

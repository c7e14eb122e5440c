' Returns a fixed identifier string for any unit, date and database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class MovimentoBloqueadoDaoMock
    Implements IMovimentoBloqueadoDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Always returns "1234", whatever is passed.
    ''' </summary>
    Public Function ObterIDBcteFinanceiro(parcdUnidadeGestora As Short, pardtMovimento As Date, parDataBaseMovto As DAODatabase) As String Implements IMovimentoBloqueadoDAO.ObterIDBcteFinanceiro
        Return "1234"
    End Function
End Class

''' <summary>
''' Classe responsável por obter uma instancia com o DaoFactory
''' corresponde ao datasource.
''' </summary>
''' <remarks>Não há DaoFactory de mocks neste projeto: qualquer provedor recebe o de ADO.NET.</remarks>
Public Class DaoFactories

    Public Shared Function GetFactory(dataProvider As String) As IDaoFactory
        Return New AdoNet.DaoFactory
    End Function

End Class

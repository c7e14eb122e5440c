Imports GARMETIX.Financeira.FM.Dados.AdoNet
Imports GARMETIX.Financeira.FM.Dados.Mock

''' <summary>
''' Classe responsável por obter uma instancia com o DaoFactory 
''' corresponde ao datasource. 
''' </summary>
''' <remarks>Permite obter uma instancia em tempo de execução, garantindo
''' que as classes consumidoras deste não dependam do tipo de Dao.</remarks>
Public Class DaoFactories

    Public Shared Function GetFactory(dataProvider As String) As IDaoFactory
        Dim factory As IDaoFactory
        Dim dataProviders As String = dataProvider

        Select Case dataProviders.ToLower
            Case "ado.net"
                factory = New AdoNet.DaoFactory
            Case "mock"
                factory = New Mock.DaoFactory
            Case Else
                factory = New AdoNet.DaoFactory
        End Select

        Return factory
    End Function

End Class

' Picks the IDaoFactory implementation from a provider name compared case-insensitively: "mock"
' gives the Mock factory, and "ado.net" or any other text gives the AdoNet factory. A Nothing name
' throws on ToLower.
Imports JALTENOR.CP.Dados.Mock
Imports JALTENOR.CP.Dados.AdoNet

Public Class DaoFactories
    Public Shared Function GetFactory(dataProvider As String) As IDaoFactory
        Dim daoFactory As IDaoFactory
        Select Case (dataProvider.ToLower())
            Case "ado.net"
                daoFactory = New AdoNet.DaoFactory()
            Case "mock"
                daoFactory = New Mock.DaoFactory()
            Case Else
                daoFactory = New AdoNet.DaoFactory()
        End Select

        Return daoFactory
    End Function
End Class

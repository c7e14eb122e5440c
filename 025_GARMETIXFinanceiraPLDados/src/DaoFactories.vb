' Picks the data-access factory by provider name, case-insensitively: "mock" gives the mock
' factory, anything else the ADO.NET one.
Imports GARMETIX.Financeira.PL.Dados.Mock
Imports GARMETIX.Financeira.PL.Dados.AdoNet

Public Class DaoFactories
    Public Shared Function GetFactory(ByVal dataProvider As String) As IDaoFactory
        ' A Nothing provider name throws here before any case is tried.
        Select Case dataProvider.ToLower
            Case "ado.net"
                Return New AdoNet.DaoFactory
            Case "mock"
                Return New Mock.DaoFactory
            Case Else
                Return New AdoNet.DaoFactory
        End Select
    End Function
End Class

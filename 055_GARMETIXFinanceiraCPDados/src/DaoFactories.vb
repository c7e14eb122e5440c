Imports GARMETIX.Financeira.CP.Dados.Mock
Imports GARMETIX.Financeira.CP.Dados.AdoNet

Public Class DaoFactories

    ''' <summary>
    '''<para>Esta é a fábrica de objetos usada pela aplicação. Esta fábrica escolherá o tipo de fábrica que será construído dependendo da seleção do dataProvider como uma string (ex: ado.net).</para>
    ''' </summary>
    ''' <param name="dataProvider">Provedor selecionado para a fábrica. Uma deles: ado.net ou mock</param>
    ''' <returns>Uma instância de uma das fábricas definidas pela interface IDaoFactory.</returns>
    Public Shared Function GetFactory(ByVal dataProvider As String) As IDaoFactory
        Dim daoFactory As AdoNet.DaoFactory
        Dim mockFactory As Mock.DaoFactory
        ' Matching ignores case, so "Mock" or "ADO.NET" also work. A Nothing dataProvider throws
        ' here before any branch is chosen.
        Select Case dataProvider.ToLower()
            Case "ado.net"
                daoFactory = New AdoNet.DaoFactory()
                Return daoFactory
            Case "mock"
                mockFactory = New Mock.DaoFactory()
                Return mockFactory
            ' Any other name, including an empty string or a typo, quietly yields the real ADO.NET
            ' factory.
            Case Else
                daoFactory = New AdoNet.DaoFactory()
                Return daoFactory
        End Select
    End Function

End Class

''' <summary>
''' A Friend class whose GetAll returns whatever the context's PPAPlanoConta repository returns,
''' with no filtering.
''' </summary>
Friend Class RepositoryPPAPlanoConta : Inherits PPARepository(Of POCOEntities.PPAPlanoConta)
    Implements Interfaces.IRepositoryPPAPlanoConta

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.PPAPlanoConta) Implements Interfaces.IRepositoryPPAPlanoConta.GetAll
        Return _PPAContext.PPAPlanoConta.GetAll()
    End Function

    'INFO:ModelGeratorAddMethod

End Class

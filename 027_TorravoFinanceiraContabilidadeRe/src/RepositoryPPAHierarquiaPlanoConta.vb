''' <summary>
''' A Friend class whose GetAll returns whatever the context's PPAHierarquiaPlanoConta repository
''' returns, without filtering or reordering the pairs.
''' </summary>
Friend Class RepositoryPPAHierarquiaPlanoConta : Inherits PPARepository(Of POCOEntities.PPAHierarquiaPlanoConta)
    Implements Interfaces.IRepositoryPPAHierarquiaPlanoConta

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.PPAHierarquiaPlanoConta) Implements Interfaces.IRepositoryPPAHierarquiaPlanoConta.GetAll
        Return _PPAContext.PPAHierarquiaPlanoConta.GetAll()
    End Function

    'INFO:ModelGeratorAddMethod

End Class

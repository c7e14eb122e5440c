''' <summary>
''' A Friend class whose GetAll returns whatever the context's PPAElementoComum repository returns,
''' with no filtering of its own.
''' </summary>
Friend Class RepositoryPPAElementoComum : Inherits PPARepository(Of POCOEntities.PPAElementoComum)
    Implements Interfaces.IRepositoryPPAElementoComum

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.PPAElementoComum) Implements Interfaces.IRepositoryPPAElementoComum.GetAll
        Return _PPAContext.PPAElementoComum.GetAll()
    End Function

    'INFO:ModelGeratorAddMethod

End Class

''' <summary>
''' Implements the FUNCAO_DESPESA repository interface by forwarding GetAll to the FUNCAO_DESPESA
''' repository that _PPAContext exposes, with no filtering or caching.
''' </summary>
Public Class RepositoryFUNCAO_DESPESA : Inherits PPARepository(Of POCOEntities.FUNCAO_DESPESA)
    Implements Interfaces.IRepositoryFUNCAO_DESPESA

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.FUNCAO_DESPESA) Implements Interfaces.IRepositoryFUNCAO_DESPESA.GetAll
        Return _PPAContext.FUNCAO_DESPESA.GetAll()
    End Function

    'INFO: ModelGeratorAddMethod

End Class

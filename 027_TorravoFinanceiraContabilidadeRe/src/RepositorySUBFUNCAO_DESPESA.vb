''' <summary>
''' Implements the SUBFUNCAO_DESPESA repository interface by forwarding GetAll to the
''' SUBFUNCAO_DESPESA repository that _PPAContext exposes, with no filtering or caching.
''' </summary>
Public Class RepositorySUBFUNCAO_DESPESA : Inherits PPARepository(Of POCOEntities.SUBFUNCAO_DESPESA)
    Implements Interfaces.IRepositorySUBFUNCAO_DESPESA

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.SUBFUNCAO_DESPESA) Implements Interfaces.IRepositorySUBFUNCAO_DESPESA.GetAll
        Return _PPAContext.SUBFUNCAO_DESPESA.GetAll()
    End Function

    'INFO:ModelGeratorAddMethod

End Class

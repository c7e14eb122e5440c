''' <summary>
''' Implements the COMPLEMENTOFONTE repository interface by forwarding GetAll to the
''' COMPLEMENTOFONTE repository that the _PPAContext field exposes. It adds no filtering or caching
''' of its own.
''' </summary>
Public Class RepositoryCOMPLEMENTOFONTE : Inherits PPARepository(Of POCOEntities.COMPLEMENTOFONTE)
    Implements Interfaces.IRepositoryCOMPLEMENTOFONTE

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.COMPLEMENTOFONTE) Implements Interfaces.IRepositoryCOMPLEMENTOFONTE.GetAll
        Return _PPAContext.COMPLEMENTOFONTE.GetAll()
    End Function

    'INFO:ModelGeratorAddMethod

End Class

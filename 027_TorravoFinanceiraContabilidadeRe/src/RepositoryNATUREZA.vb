''' <summary>
''' Implements the NATUREZA repository interface by forwarding GetAll and getByVigencia to the
''' context's NATUREZA repository. The Short year is passed on unchanged, so all filtering happens
''' in the context's repository.
''' </summary>
Public Class RepositoryNATUREZA : Inherits PPARepository(Of POCOEntities.NATUREZA)
    Implements Interfaces.IRepositoryNATUREZA
    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.NATUREZA) Implements Interfaces.IRepositoryNATUREZA.GetAll
        Return _PPAContext.NATUREZA.GetAll()
    End Function

    Public Function getByVigencia(ByVal parExercicio As Short) As IEnumerable(Of POCOEntities.NATUREZA) Implements Interfaces.IRepositoryNATUREZA.getByVigencia
        Return _PPAContext.NATUREZA.getByVigencia(parExercicio)
    End Function

    'INFO:ModelGeratorAddMethod

End Class

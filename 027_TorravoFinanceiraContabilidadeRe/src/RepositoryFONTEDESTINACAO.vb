''' <summary>
''' Implements the FONTEDESTINACAO repository interface by forwarding both calls to the
''' FONTEDESTINACAO repository that _PPAContext exposes. GetAll passes through unchanged, and
''' getByVigencia hands on its Short year without checking it, so any filtering or empty-result
''' behaviour comes from the context's repository.
''' </summary>
Public Class RepositoryFONTEDESTINACAO : Inherits PPARepository(Of POCOEntities.FONTEDESTINACAO)
    Implements Interfaces.IRepositoryFONTEDESTINACAO

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.FONTEDESTINACAO) Implements Interfaces.IRepositoryFONTEDESTINACAO.GetAll
        Return _PPAContext.FONTEDESTINACAO.GetAll()
    End Function

    Public Function getByVigencia(ByVal parExercicio As Short) As IEnumerable(Of POCOEntities.FONTEDESTINACAO) Implements Interfaces.IRepositoryFONTEDESTINACAO.getByVigencia
        Return _PPAContext.FONTEDESTINACAO.getByVigencia(parExercicio)
    End Function

    'INFO:ModelGeratorAddMethod

End Class

''' <summary>
''' Implements the PLANO_CONTA repository interface by forwarding GetAll and getByVigencia to the
''' PLANO_CONTA repository that _PPAContext exposes. The year argument reaches it without any check
''' or conversion.
''' </summary>
Public Class RepositoryPLANO_CONTA : Inherits PPARepository(Of POCOEntities.PLANO_CONTA)
    Implements Interfaces.IRepositoryPLANO_CONTA
    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.PLANO_CONTA) Implements Interfaces.IRepositoryPLANO_CONTA.GetAll
        Return _PPAContext.PLANO_CONTA.GetAll()
    End Function

    Public Function getByVigencia(ByVal parExercicio As Short) As IEnumerable(Of POCOEntities.PLANO_CONTA) Implements Interfaces.IRepositoryPLANO_CONTA.getByVigencia
        Return _PPAContext.PLANO_CONTA.getByVigencia(parExercicio)
    End Function

    'INFO:ModelGeratorAddMethod

End Class

''' <summary>
''' Implements the PPACC_TCE repository interface by forwarding GetAll and GetAllByDataReferencia to
''' the context's PPACC_TCE repository. The reference date is passed on unchanged, and the result is
''' returned without further processing.
''' </summary>
Public Class RepositoryPPACC_TCE : Inherits PPARepository(Of POCOEntities.PPACC_TCE)
    Implements Interfaces.IRepositoryPPACC_TCE

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.PPACC_TCE) Implements Interfaces.IRepositoryPPACC_TCE.GetAll
        Return _PPAContext.PPACC_TCE.GetAll()
    End Function

    Public Function GetAllByDataReferencia(ByVal parDtReferencia As Date) As IEnumerable(Of POCOEntities.PPACC_TCE) Implements Interfaces.IRepositoryPPACC_TCE.GetAllByDataReferencia
        Return _PPAContext.PPACC_TCE.GetAllByDataReferencia(parDtReferencia)
    End Function

    'INFO:ModelGeratorAddMethod

End Class

''' <summary>
''' A Friend class, usable only inside its own assembly. It forwards GetAll and GetPorExercicio to
''' the context's PPACC_TCE_Elementos repository; GetPorExercicio takes a full Date rather than a
''' year number and passes it on unchanged.
''' </summary>
Friend Class RepositoryPPACC_TCE_Elementos : Inherits PPARepository(Of POCOEntities.PPACC_TCE_Elementos)
    Implements Interfaces.IRepositoryPPACC_TCE_Elementos

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Public Function GetAll() As IEnumerable(Of POCOEntities.PPACC_TCE_Elementos) Implements Interfaces.IRepositoryPPACC_TCE_Elementos.GetAll
        Return _PPAContext.PPACC_TCE_Elementos.GetAll()
    End Function

    Public Function GetPorExercicio(ByVal dtReferencia As Date) As IEnumerable(Of POCOEntities.PPACC_TCE_Elementos) Implements Interfaces.IRepositoryPPACC_TCE_Elementos.GetPorExercicio
        Return _PPAContext.PPACC_TCE_Elementos.GetPorExercicio(dtReferencia)
    End Function

    'INFO:ModelGeratorAddMethod

End Class

''' <summary>
''' A Friend class, usable only inside its own assembly. Its single method forwards the generation
''' date unchanged to the context's PLANO_CONTA_RELACIONAMENTO repository and returns that
''' repository's result as it is.
''' </summary>
Friend Class RepositoryPLANO_CONTA_RELACIONAMENTO : Inherits PPARepository(Of POCOEntities.PLANO_CONTA_RELACIONAMENTO)
    Implements Interfaces.IRepositoryPLANO_CONTA_RELACIONAMENTO

    Public Sub New(ByVal parContext As Comum.IDbContext)
        MyBase.New(parContext)
    End Sub

    Function ObterRegistrosPorVigenciaDoEmentario(ByVal parDataGeracao As Date) As IEnumerable(Of POCOEntities.PLANO_CONTA_RELACIONAMENTO) Implements Interfaces.IRepositoryPLANO_CONTA_RELACIONAMENTO.ObterRegistrosPorVigenciaDoEmentario
        Return _PPAContext.PLANO_CONTA_RELACIONAMENTO.ObterRegistrosPorVigenciaDoEmentario(parDataGeracao)
    End Function

    'INFO:ModelGeratorAddMethod

End Class

' Base for the PPA repositories, which keep the context typed as IPPAContext so they can reach its
' repository properties.
Imports Torravo.Financeira.Comum

Public MustInherit Class PPARepository(Of TEntity As Class)
    Inherits Repository(Of TEntity)
    Protected _PPAContext As IPPAContext
    Public Sub New(ByVal parContext As IDbContext)
        MyBase.New(parContext)
    End Sub

    ''' <summary>
    ''' An implicit narrowing assignment, which throws InvalidCastException if the context does not
    ''' implement IPPAContext.
    ''' </summary>
    Protected Overrides Sub SetContext(ByVal parContext As IDbContext)
        _PPAContext = parContext
    End Sub
End Class

Namespace Global.Torravo.Financeira.Comum
    ''' <summary>
    ''' Base of the repositories: the context given to the constructor is handed to SetContext,
    ''' where each kind of repository keeps it as the context interface it works with.
    ''' </summary>
    Public MustInherit Class Repository(Of TEntity As Class)

        Public Sub New(ByVal parContext As IDbContext)
            SetContext(parContext)
        End Sub

        Protected MustOverride Sub SetContext(ByVal parContext As IDbContext)

    End Class
End Namespace

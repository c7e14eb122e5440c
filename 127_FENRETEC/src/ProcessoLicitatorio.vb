''' <summary>
''' Declares no members; being MustInherit, it cannot be instantiated directly.
''' </summary>
Public MustInherit Class ProcessoLicitatorio


End Class

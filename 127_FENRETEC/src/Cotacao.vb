''' <summary>
''' Abstract base with a protected constructor, so only subclasses can create instances.
''' </summary>
Public MustInherit Class Cotacao
    Protected Sub New()
    End Sub
End Class

''' <summary>
''' Abstract base with no members; subclasses supply all content.
''' </summary>
Public MustInherit Class TextoJuridicoLC
End Class

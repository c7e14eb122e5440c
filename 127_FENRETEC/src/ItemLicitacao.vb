''' <summary>
''' Declares no members and cannot be instantiated, so only derived classes can be created.
''' </summary>
Public MustInherit Class ItemLicitacao


End Class

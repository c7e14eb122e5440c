''' <summary>
''' A MustInherit class with no members, so it cannot be created directly and can only be used
''' through a derived class.
''' </summary>
Public MustInherit Class PublicidadeLicitacao

End Class

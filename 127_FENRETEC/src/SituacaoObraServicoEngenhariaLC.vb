''' <summary>
''' A MustInherit class with no members, so it cannot be instantiated itself and can only be used
''' through a derived class.
''' </summary>
Public MustInherit Class SituacaoObraServicoEngenhariaLC
End Class

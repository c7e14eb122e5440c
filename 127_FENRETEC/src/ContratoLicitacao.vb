''' <summary>
''' Abstract base with no members, so it serves only for deriving classes.
''' </summary>
Public MustInherit Class ContratoLicitacao

End Class

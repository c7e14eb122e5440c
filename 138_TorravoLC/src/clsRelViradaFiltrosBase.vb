''' <summary>
''' Shared report filters: optional organ and unit codes, where Nothing means all, plus a sort flag
''' that defaults to True.
''' </summary>
Public MustInherit Class clsRelViradaFiltrosBase

    Public Property CdOrgaoReduzido As Short?
    Public Property CdUG As Short?
    Public Property Ordena As Boolean = True

    Protected Sub New()

    End Sub

End Class

''' <summary>
''' Filters for the requisition group: the requisition year, added to the shared filters.
''' </summary>
Public Class clsRelViradaFiltrosGrupoReq
    Inherits clsRelViradaFiltrosBase

    Public Property AnoRequisicao As Short

End Class

''' <summary>
''' Filters for the process group: process year and process type, added to the shared filters.
''' </summary>
Public Class clsRelViradaFiltrosGrupoProc
    Inherits clsRelViradaFiltrosBase

    Public Property AnoProcesso As Short
    Public Property tipoProcesso As Global.[AS].Comum.clsTipoProcessoObject

End Class

''' <summary>
''' Filters for the PE group: process year and process type, added to the shared filters.
''' </summary>
Public Class clsRelViradaFiltrosGrupoPE
    Inherits clsRelViradaFiltrosBase

    Public Property AnoProcesso As Short
    Public Property tipoProcesso As Global.[AS].Comum.clsTipoProcessoObject

End Class

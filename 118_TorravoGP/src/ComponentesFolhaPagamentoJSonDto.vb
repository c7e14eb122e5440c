' Describes one payroll component as it is written to JSON, with lower-camel property names.
Imports Newtonsoft.Json

Public Class ComponentesFolhaPagamentoJSonDto
    <JsonProperty("anoMes")>
    Public Property AnoMes As Integer
    <JsonProperty("baseLegal")>
    Public Property BaseLegal As String
    <JsonProperty("codigo")>
    Public Property Codigo As String
    <JsonProperty("descricao")>
    Public Property Descricao As String
    <JsonProperty("indicadorPermanenteEventual")>
    Public Property IndicadorPermanenteEventual As String
    <JsonProperty("natureza")>
    Public Property Natureza As Integer
    ''' <summary>
    ''' cdVerba and DataEvento stay out of the JSON; the controller matches an item to its event
    ''' through cdVerba.
    ''' </summary>
    <JsonIgnore()>
    Public Property cdVerba As Integer
    <JsonIgnore()>
    Public Property DataEvento As Date

End Class

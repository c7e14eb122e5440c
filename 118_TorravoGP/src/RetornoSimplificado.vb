' Reduced response record: queue status, response code and description, send timestamp and body
' text, each bound to a camelCase JSON name.
Imports Newtonsoft.Json

Public Class RetornoSimplificado

    <JsonProperty("statusFila")>
    Public Property StatusFila As String

    <JsonProperty("codigoStatusResponse")>
    Public Property CodigoStatusResponse As String

    ''' <summary>
    ''' JsonIgnore keeps the backing field out of the JSON, so the body is emitted only through
    ''' BodyResponse.
    ''' </summary>
    <JsonIgnore>
    Private _BodyResponse As String

    <JsonProperty("bodyResponse")>
    Public Property BodyResponse As String
        Get
            Return _BodyResponse
        End Get
        Set(value As String)
            _BodyResponse = value
        End Set
    End Property

    <JsonProperty("dataDisparoEnvio")>
    Public Property DataDisparoEnvio As Date

    <JsonProperty("descricaoStatusResponse")>
    Public Property DescricaoStatusResponse As String

End Class

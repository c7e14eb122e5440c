' Same response fields as RetornoSimplificado, but BodyResponse is typed Object, so a parsed body
' can be nested instead of a string.
Imports Newtonsoft.Json

Public Class RetornoSimplificadoBodyResponseObject

    <JsonProperty("dataDisparoEnvio")>
    Public Property DataDisparoEnvio As Date

    <JsonProperty("statusFila")>
    Public Property StatusFila As String

    <JsonProperty("codigoStatusResponse")>
    Public Property CodigoStatusResponse As String

    <JsonProperty("descricaoStatusResponse")>
    Public Property DescricaoStatusResponse As String

    ''' <summary>
    ''' Newtonsoft.Json calls this ShouldSerialize method, omitting descricaoStatusResponse when it
    ''' is Nothing.
    ''' </summary>
    Public Function ShouldSerializeDescricaoStatusResponse() As Boolean
        Return DescricaoStatusResponse IsNot Nothing
    End Function

    <JsonProperty("bodyResponse")>
    Public Property BodyResponse As Object

End Class

' Base for the root JSON payloads. Its properties are kept out of the JSON by JsonIgnore.
Imports Newtonsoft.Json

Public MustInherit Class RootJSonDto

    <JsonIgnore>
    Public Property UnidadeGestora As String

    <JsonIgnore>
    Public Property Eventos As List(Of Evento)

    <JsonIgnore>
    Public Property UtilizarEndPointComplemento As Boolean

    Sub New()
        Me.Eventos = New List(Of Evento)
    End Sub

    ''' <summary>
    ''' This does nothing by default, so derived DTOs override it to adjust the resolver.
    ''' </summary>
    Public Overridable Sub RenameProperties(jsonResolver as PropertyRenameAndIgnoreSerializerContractResolver)

    End Sub

End Class

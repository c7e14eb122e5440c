' Cancellation payload extending RootJSonDto with a record key and a justification.
Imports Newtonsoft.Json

Public Class CancelamentoDto
    Inherits RootJSonDto

    Public Sub New()
        ' Preset default so justification is non-empty unless overwritten.
        Justificativa = "Erro de cadastro"
    End Sub

    <JsonProperty("codigoRegistro")>
    Public Property CodigoRegistro As String

    <JsonProperty("justificativa")>
    Public Property Justificativa As String

End Class

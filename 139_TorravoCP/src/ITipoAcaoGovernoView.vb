''' <summary>
''' View contract exposing an id, numeric code and description, all read-write.
''' </summary>
Public Interface ITipoAcaoGovernoView
    Property Id As Integer
    Property Codigo As Integer
    Property Descricao As String
End Interface

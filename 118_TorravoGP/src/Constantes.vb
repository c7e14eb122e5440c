''' <summary>
''' Holds shared string constants: the JSON media type and the cancellation endpoint path.
''' </summary>
Public Module Constantes

    Public Const JSonMediaType As String = "application/json"

    Public Const endPointCancelamento As String = "servicosGerais/cancelarPorCodigoRegistroInformacao"

End Module

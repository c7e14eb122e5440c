''' <summary>
''' Item of the DTO's unidadesOrcamentarias list, holding three code and description strings.
''' </summary>
Public Class UnidadesOrcamentariaJson
    Public Property codigoUnidadeGestora As String
    Public Property codigoUnidadeOrcamentaria As String
    Public Property descricaoUnidadeOrcamentaria As String
End Class

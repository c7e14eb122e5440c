''' <summary>
''' Groups an uploaded file's content, name and type as three strings.
''' </summary>
Public Class ArquivoJson
    Public Property file As String
    Public Property nome As String
    Public Property tipo As String
End Class

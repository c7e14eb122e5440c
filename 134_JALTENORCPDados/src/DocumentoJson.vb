''' <summary>
''' Pairs a file's content string with its file name, both as text.
''' </summary>
Public Class DocumentoJson
    Public Property arquivo As String
    Public Property nomeArquivo As String
End Class

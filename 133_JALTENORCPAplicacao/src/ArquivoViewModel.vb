''' <summary>
''' Pairs a name and ID with the file's raw content as bytes.
''' </summary>
Public Class ArquivoViewModel
    Public Property NOME_ARQUIVO As String
    Public Property ARQUIVO As Byte()
    Public Property ID_ARQUIVO As String
End Class

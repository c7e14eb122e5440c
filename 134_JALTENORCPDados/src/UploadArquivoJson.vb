''' <summary>
''' Holds a file's bytes, name and tipo together; the constructor sets all three, and the properties
''' stay writable afterwards.
''' </summary>
Public Class UploadArquivoJson

    Public Property arquivo As Byte()

    Public Property nome As String

    Public Property tipo As String

    Public Sub New(arquivo As Byte(), nome As String, tipo As String)
        Me.arquivo = arquivo
        Me.nome = nome
        Me.tipo = tipo
    End Sub
End Class

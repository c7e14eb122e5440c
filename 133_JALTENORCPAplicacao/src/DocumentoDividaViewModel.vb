''' <summary>
''' Pairs a file name with that file's raw bytes, without validation.
''' </summary>
Public Class DocumentoDividaViewModel

    Public Property NOME_ARQUIVO As String
    Public Property ARQUIVO As Byte()

End Class

''' <summary>
''' Holds an attached document's identifier, file name and raw bytes. The constructor keeps the
''' caller's array itself, so later changes to that array show here.
''' </summary>
Public Class DocumentoDividaDTO
    Public Property ID As Integer
    Public Property NOME_ARQUIVO As String
    Public Property ARQUIVO As Byte()

    Public Sub New()

    End Sub
    Public Sub New(ByVal id As Integer, ByVal nomeArquivo As String, ByVal ARQUIVO As Byte())
        Me.ID = id
        Me.NOME_ARQUIVO = nomeArquivo
        Me.ARQUIVO = ARQUIVO
    End Sub
End Class

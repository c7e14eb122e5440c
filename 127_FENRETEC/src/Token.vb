''' <summary>
''' Plain data holder for a token's key, queue position, situation, status and message.
''' </summary>
Public Class Token

    Public Property ChaveToken As String
    Public Property Posicao As Long
    Public Property Situacao As String
    Public Property Status As String
    Public Property Mensagem As String
End Class

' Carries one validation message and the name of the file it refers to.
Namespace Critica
Public Class Critica

    Public Property Mensagem As String

    Public Property Arquivo As String

    Public Sub New()

    End Sub

    Public Sub New(parMensagem As String, parArquivo As String)
        Me.Mensagem = parMensagem
        Me.Arquivo = parArquivo
    End Sub

End Class
End Namespace

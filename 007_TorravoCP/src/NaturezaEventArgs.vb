' Turns calls to IAtualizarProgresso.AtualizarProgresso into a public AtualizarProgresso event.
' Both arguments are ByRef, so handlers can change the message or percentage the caller then sees.
Imports GARMETIX.Financeira.Dominio

Public Class NaturezaEventArgs
    Implements IAtualizarProgresso

    Public Event AtualizarProgresso(ByRef parMensagem As String, ByRef parPercentagemProgresso As Integer)

    Private Sub IAtualizarProgresso_AtualizarProgresso(ByRef parMensagem As String, ByRef parPercentagemProgresso As Integer) Implements IAtualizarProgresso.AtualizarProgresso
        RaiseEvent AtualizarProgresso(parMensagem, parPercentagemProgresso)
    End Sub
End Class

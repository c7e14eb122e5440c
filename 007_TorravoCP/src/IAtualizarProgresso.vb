''' <summary>
''' Receives a progress message and percentage, both ByRef, so implementers may change them.
''' </summary>
Public Interface IAtualizarProgresso
    Sub AtualizarProgresso(ByRef parMensagem As String, ByRef parPercentagemProgresso As Integer)
End Interface

' Shared wrappers over supSMsgBox and supFMsgBox that set the icon and buttons for information,
' warning and yes/no prompts.
Imports SULibrary

Public Class clsMsg

    ' *** Métodos padronizados para exibir mensagens ***
    Public Shared Sub Informacao(msg As String)
        supSMsgBox(msg, vbInformation)
    End Sub
    Public Shared Sub Exclamacao(msg As String)
        supSMsgBox(msg, vbExclamation)
    End Sub
    Public Shared Function Pergunta(msg As String, Optional padraoNao As Boolean = False) As Boolean
        Dim modo As Integer
        modo = vbYesNo + vbQuestion
        ' Adding vbDefaultButton2 makes No the preselected button.
        If padraoNao Then modo = modo + vbDefaultButton2
        Return (supFMsgBox(msg, modo, 0) = vbYes)
    End Function
    Public Shared Function PerguntaNao(pMsg As String, Optional padraoNao As Boolean = False) As Boolean
        ' True whenever the answer was anything other than Yes.
        Return Not (Pergunta(pMsg, padraoNao))
    End Function

End Class

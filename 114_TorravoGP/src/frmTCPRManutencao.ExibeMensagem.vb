Partial Public Class frmTCPRManutencao

    ''' <summary>
    ''' Shows the message of an exception that a handler caught from the controller, so that it
    ''' does not escape the event.
    ''' </summary>
    Private Sub ExibeMensagem(ByVal parErro As Exception)
        supSMsgBox(parErro.Message, MsgBoxStyle.Critical)
    End Sub

End Class

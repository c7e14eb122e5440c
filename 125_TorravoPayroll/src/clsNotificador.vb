''' <summary>
''' Shows progress by setting Caption on the object given to ConfiguraObjeto, which must be called
''' before Notifica.
''' </summary>
Friend Class clsNotificador

    Private glfObjetoMensagem As Object

    Public Sub ConfiguraObjeto(parObjeto As Object)

        glfObjetoMensagem = parObjeto

    End Sub

    Public Sub Notifica(parMensagem As String)

        glfObjetoMensagem.Caption = parMensagem

    End Sub

End Class

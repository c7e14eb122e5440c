' Passes each notification from the glfClasseHistorico object on through zzzNotifica, and declares
' the delegate signatures for the Critica and Notifica events.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic

Partial Class clsFuncionario

    ''''EVENTOS ================================================

    Private Sub glfClasseHistorico_Notifica(ByVal mensagem As String) Handles glfClasseHistorico.Notifica
        ''Repassa o evento notifica da classe ClasseHistorico
        Call zzzNotifica(mensagem)
    End Sub
    ''' <summary>
    ''' Cancel is passed ByRef, so a handler can set it and the code that raised the event sees the
    ''' new value.
    ''' </summary>
    Public Delegate Sub CriticaEventHandler(ByVal mensagem As String, ByVal Interrompe As Object, ByRef Cancel As Boolean)
    Public Delegate Sub NotificaEventHandler(ByVal mensagem As String)

    End Class

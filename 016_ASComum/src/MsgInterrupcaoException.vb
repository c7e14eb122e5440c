''' <summary>
''' Exceção Controlada de exibição de mensagem
''' </summary>
Public Class MsgInterrupcaoException
    Inherits FocusControlException

    ''' <summary>
    ''' ExibeException shows this message in an exclamation box before focus returns.
    ''' </summary>
    Public Sub New(msg As String, Optional objetoFoco As Object = Nothing)
        MyBase.New(msg, objetoFoco)
    End Sub
End Class

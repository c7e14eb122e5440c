Imports System.Collections.Generic

Public Class MsgInterrupcaoGridListaException
    Inherits FocusControlException

    ''' <summary>
    ''' Lista has no setter, so the list given to the constructor is the only one this exception
    ''' ever exposes.
    ''' </summary>
    Public ReadOnly Property Lista As IList

    ' Msg - Mensagem de exceção a ser exibida na tela
    ' ObjetoFoco - Objeto do form que receberá o foco de acordo com a exceção lançada
    ' Lista - Lista com os dados que serão exibidos na grade
    Public Sub New(ByVal msg As String, ByVal lista As IList, Optional ByVal objetoFoco As Object = Nothing)
        MyBase.New(msg, objetoFoco)
        _Lista = lista
    End Sub

End Class

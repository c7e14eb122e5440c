''' <summary>
''' Base exception that carries an optional control to refocus, fixed at construction, with a
''' message that defaults to empty.
''' </summary>
Public MustInherit Class FocusControlException
    Inherits Exception

    Private _ObjetoFoco As Object
    Public ReadOnly Property ObjetoFoco As Object
        Get
            Return _ObjetoFoco
        End Get
    End Property

    Public Sub New(Optional msg As String = "", Optional objetoFoco As Object = Nothing)
        MyBase.New(msg)
        _ObjetoFoco = objetoFoco
    End Sub
End Class

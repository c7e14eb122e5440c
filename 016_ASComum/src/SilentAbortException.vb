''' <summary>
''' Focus-carrying exception that always passes an empty message to its base.
''' </summary>
Public Class SilentAbortException
    Inherits FocusControlException
    Public Sub New(Optional objetoFoco As Object = Nothing)
        MyBase.New("", objetoFoco)
    End Sub
End Class

''' <summary>
''' Exception type that only forwards its message to the base Exception.
''' </summary>
Public Class ValidacaoException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class

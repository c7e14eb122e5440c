''' <summary>
''' Custom exception offering the three standard constructors, each forwarding to System.Exception
''' unchanged.
''' </summary>
Public Class AutenticacaoException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

End Class

''' <summary>
''' Raised for contract errors; callers can wrap the original cause.
''' </summary>
Public Class ContratoException
    Inherits Exception

    Public Sub New(ByVal message As String, ByVal ex As Exception)
        MyBase.New(message, ex)
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class

''' <summary>
''' Raised for supplier errors; callers can wrap the original cause.
''' </summary>
Public Class FornecedorException
    Inherits Exception

    Public Sub New(ByVal message As String, ByVal ex As Exception)
        MyBase.New(message, ex)
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class

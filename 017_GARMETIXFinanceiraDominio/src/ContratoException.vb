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

    ''' <summary>
    ''' A contract refused by its rules: the message lists each rule's message, one a line.
    ''' </summary>
    Public Sub New(ByVal ex As FluentValidation.ValidationException)
        MyBase.New(String.Join(Environment.NewLine, ex.Errors.Select(Function(e) e.ErrorMessage)), ex)
    End Sub

End Class

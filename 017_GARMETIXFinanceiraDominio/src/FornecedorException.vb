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

    ''' <summary>The supplier failed its validation: the message is the validation's.</summary>
    Public Sub New(ByVal ex As FluentValidation.ValidationException)
        MyBase.New(ex.Message, ex)
    End Sub

End Class

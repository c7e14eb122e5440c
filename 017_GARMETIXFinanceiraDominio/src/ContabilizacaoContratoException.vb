''' <summary>
''' Raised with a single message and no inner exception attached.
''' </summary>
Public Class ContabilizacaoContratoException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class

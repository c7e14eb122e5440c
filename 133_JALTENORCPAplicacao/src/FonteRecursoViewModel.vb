''' <summary>
''' Pairs a code string with a Double amount, without validation.
''' </summary>
Public Class FonteRecursoViewModel
    Public Property CODIGO_FONTE_RECURSOS As String
    Public Property VALOR_FONTE_RECURSO As Double
End Class

' Holds a program's status on an evaluation date as an integer code, plus a FluentValidation
' result. Erros joins that result's messages, and reading it while ValidationResult is unset
' throws.
Imports FluentValidation.Results
Imports FluentValidation

Public Class AvaliacaoSituacaoProgramaViewModel

    Public Property id() As Integer

    Public Property exercicio() As Integer

    Public Property programa() As Integer

    Public Property dataAvaliacao() As Date

    Public Property situacao() As Integer

    Public Property ValidationResult() As ValidationResult

    Public Property CascadeMode() As CascadeMode

    Public ReadOnly Property Erros() As String
        Get
            Dim f As String = ""
            ' An empty string signals a valid result.
            If Not ValidationResult.IsValid Then
                For Each ErrorItem As ValidationFailure In ValidationResult.Errors
                    If f.Length > 0 Then f += vbCrLf + vbCrLf
                    f += ErrorItem.ErrorMessage
                Next
            End If
            Return f
        End Get
    End Property
End Class

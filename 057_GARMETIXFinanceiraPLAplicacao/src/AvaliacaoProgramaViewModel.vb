' Holds a program evaluation against one indicator, with the realized quantity and its
' justification, plus the FluentValidation result that Erros turns into text. As with the other
' evaluation models, ValidationResult must be set before Erros is read.
Imports FluentValidation.Results
Imports FluentValidation

Public Class AvaliacaoProgramaViewModel

    'Define id
    Public Property id() As Integer

    'Define exercicio
    Public Property exercicio() As Short

    'Define programa
    Public Property programa() As Integer

    'Define indicador
    Public Property indicador() As Integer

    'Define dataAvaliacao
    Public Property dataAvaliacao() As Date

    'Define quantidadeRealizada
    Public Property quantidadeRealizada() As Double

    'Define justificativa
    Public Property justificativa() As String

    'Define providencia
    Public Property providencia() As String

    'Define restricao
    Public Property restricao() As String

    'Define ValidationResult
    Public Property ValidationResult() As ValidationResult

    Public Property CascadeMode() As CascadeMode

    Public ReadOnly Property Erros() As String
        Get
            Dim f As String = ""
            If Not ValidationResult.IsValid Then
                For Each ErrorItem As ValidationFailure In ValidationResult.Errors
                    ' The separator is added only once f already holds a message, so the joined
                    ' text has no blank line at its start or end.
                    If f.Length > 0 Then f += vbCrLf + vbCrLf
                    f += ErrorItem.ErrorMessage
                Next
            End If
            Return f
        End Get
    End Property

End Class

' Holds one physical-goal evaluation entry and the FluentValidation result of checking it, which
' Erros flattens into a single message. ValidationResult has to be set before Erros is read,
' because the getter reads IsValid on it directly.
Imports FluentValidation.Results
Imports FluentValidation

Public Class AvaliacaoMetaFisicaViewModel

    Public Property id() As Integer

    Public Property exercicio() As Integer

    Public Property programa() As Integer

    Public Property destino() As Integer

    Public Property projeto_atividade() As Integer

    Public Property subprojeto_subatividade() As Integer

    Public Property orgao() As Integer

    Public Property unidade() As Integer

    Public Property departamento() As Integer

    Public Property subfuncao() As Integer

    Public Property funcao() As Integer

    Public Property dataAvaliacao() As Date

    Public Property quantidadeRealizada() As Double

    Public Property justificativa() As String

    Public Property providencia() As String

    Public Property restricao() As String

    'Define ValidationResult
    Public Property ValidationResult() As ValidationResult

    Public Property CascadeMode() As CascadeMode

    Public ReadOnly Property Erros() As String
        Get
            Dim f As String = ""
            If Not ValidationResult.IsValid Then
                For Each ErrorItem As ValidationFailure In ValidationResult.Errors
                    ' A blank line separates the messages: errors A and B give A, CRLF, CRLF, B. A
                    ' valid result returns an empty string.
                    If f.Length > 0 Then f += vbCrLf + vbCrLf
                    f += ErrorItem.ErrorMessage
                Next
            End If
            Return f
        End Get
    End Property
End Class

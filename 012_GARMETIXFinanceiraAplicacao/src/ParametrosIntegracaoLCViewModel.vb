' Holds integration parameters as settable properties, alongside a FluentValidation result and
' cascade mode, and has no validation logic of its own.
Imports FluentValidation
Imports FluentValidation.Attributes

Public Class ParametrosIntegracaoLCViewModel

    Public Property Id() As Integer

    Public Property cdUnidadeGestora() As Short

    Public Property idIntegracao() As Short

    Public Property dsCaminho() As String

    Public Property dsBancoDadosLC() As String

    Public Property nrVersao() As Integer

    Public Property idLancaReserva() As Short

    Public Property dtAnoExercicio() As Short

    Public Property HASH() As String

    Public Property IntegracaoContratosAtiva() As Boolean

    Public Property IntegracaoAtiva() As Boolean

    ''' <summary>
    ''' RegistrarLog starts True on every new instance, unlike the other Boolean flags, which start
    ''' False until a caller sets them.
    ''' </summary>
    Public Property RegistrarLog() As Boolean = True

    Public Property ValidationResult() As FluentValidation.Results.ValidationResult

    Public Property CascadeMode() As FluentValidation.CascadeMode

End Class

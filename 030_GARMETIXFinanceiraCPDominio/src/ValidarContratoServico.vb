' Validates a Contrato with a rule set chosen by state code: "ES" and "SP" get their own
' validators, and any other value, including Nothing, gets ValidarContratoPadrao. The constructor
' validates the whole contract at once and throws if it is invalid. ValidarPropriedade later
' re-validates selected properties and stores the outcome, which Erros exposes as text.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation
Imports FluentValidation.Results
Imports FluentValidation.Internal

Public Class ValidarContratoServico
    Private _exercicio As Integer
    Private _validacaoStrategy As ValidarContratoBase
    Private _parametrosMovimento As ParametrosMovimento


    Property ValidationResult As ValidationResult

    Public ReadOnly Property Erros As String
        Get
            ' Yields an empty string before any partial validation or when the last one passed.
            ' Otherwise it returns the messages joined one per line.
            Return If(IsNothing(ValidationResult) OrElse ValidationResult.IsValid, String.Empty, String.Join(Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray))
        End Get
    End Property
    Public Sub New(contrato As Contrato, parUF As String, parExercicio As Integer, parametrosMovimento As ParametrosMovimento)
        _parametrosMovimento = parametrosMovimento
        _exercicio = parExercicio
        ' ObterEstrategia reads _exercicio and _parametrosMovimento, so both must be assigned
        ' before this call.
        _validacaoStrategy = ObterEstrategia(parUF)
        ValidationResult = New ValidationResult()

        _validacaoStrategy.ObterRegras()
        ' ValidateAndThrow raises a ValidationException for an invalid contract, so construction
        ' itself fails.
        _validacaoStrategy.ValidateAndThrow(contrato)
    End Sub

    Public Sub ValidarPropriedade(contrato As Contrato, propriedadeName As IEnumerable(Of String))
        ' MemberNameValidatorSelector restricts the run to rules for the given property names, and
        ' all other rules are skipped.
        Dim context = New ValidationContext(Of Contrato)(contrato, New PropertyChain(), New MemberNameValidatorSelector(propriedadeName))
        _validacaoStrategy.ObterRegras()
        ValidationResult = _validacaoStrategy.Validate(context)
    End Sub

    Private Function ObterEstrategia(parUF As String) As ValidarContratoBase
        Select Case parUF
            Case "ES"
                Return New ValidarContratoES(_exercicio, _parametrosMovimento)
            Case "SP"
                Return New ValidarContratoSP(_exercicio, _parametrosMovimento)
            Case Else
                Return New ValidarContratoPadrao(_exercicio, _parametrosMovimento)
        End Select
    End Function

End Class

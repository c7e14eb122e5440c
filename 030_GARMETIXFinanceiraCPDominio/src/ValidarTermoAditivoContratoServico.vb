' Runs amendment-term validation through the validator returned by ObterEstrategia, which is
' always the standard one. Constructing with a term validates it at once and throws on failure.
' Otherwise, call TermoAditivoContratoEhValido and read Erros for the messages.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class ValidarTermoAditivoContratoServico

  Private _validacaoStrategy As ValidarTermoAditivoContratoBase
  Private _parametrosMovimento As ParametrosMovimento
  Private _exercicio As Integer

  Public Property ValidationResult As ValidationResult

  Public ReadOnly Property Erros As String
    Get
      ' Returns an empty string before any validation and when the last validation passed.
      ' Otherwise the messages are joined with newlines.
      If ValidationResult IsNot Nothing AndAlso Not ValidationResult.IsValid Then
        Dim strSeparador As String = Environment.NewLine
        Return String.Join(strSeparador, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray())
      Else
        Return String.Empty
      End If
    End Get
  End Property

  Public Sub New(parExercicio As Integer, parametrosMovimento As ParametrosMovimento)
    _parametrosMovimento = parametrosMovimento
    _exercicio = parExercicio
    _validacaoStrategy = ObterEstrategia()
    ValidationResult = New ValidationResult()
  End Sub

  Public Sub New(termoAditivoContrato As TermoAditivoContrato, parExercicio As Integer, parametrosMovimento As ParametrosMovimento)
    _parametrosMovimento = parametrosMovimento
    _exercicio = parExercicio
    ValidationResult = New ValidationResult()
    _validacaoStrategy = ObterEstrategia()

    ' Uses only the base-constructor rules, since ObterRegras is not called here, and leaves
    ' ValidationResult as an empty result.
    _validacaoStrategy.ValidateAndThrow(termoAditivoContrato)

  End Sub

  Public Function TermoAditivoContratoEhValido(termoAditivo As TermoAditivoContrato) As Boolean

    _validacaoStrategy.ObterRegras()

    ValidationResult = _validacaoStrategy.Validate(termoAditivo)
    Return ValidationResult.IsValid

  End Function

  Private Function ObterEstrategia() As ValidarTermoAditivoContratoBase

    Return New ValidarTermoAditivoContratoPadrao(_exercicio, _parametrosMovimento)

  End Function

End Class

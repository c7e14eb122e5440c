' Defines the shared FluentValidation rules for a contract's amendment term, driven by the fiscal
' year and movement parameters passed in. The two-argument constructor registers three rules at
' once. Subclasses add the rest in ObterRegras, which the caller must invoke before validating to
' get the full rule set.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio

Public MustInherit Class ValidarTermoAditivoContratoBase
  Inherits AbstractValidator(Of TermoAditivoContrato)

  Private _Exercicio As Integer
  Private _ParametrosMovimento As ParametrosMovimento

  Public MustOverride Sub ObterRegras()

  Public Property Exercicio As Integer
    Get
      Return _Exercicio
    End Get
    Set(value As Integer)
      _Exercicio = value
    End Set
  End Property

  Public Property ParametrosMovimento As ParametrosMovimento
    Get
      Return _ParametrosMovimento
    End Get
    Set(value As ParametrosMovimento)
      _ParametrosMovimento = value
    End Set
  End Property

  ''' <summary>
  ''' Registers no rules, and leaves Exercicio and ParametrosMovimento at their defaults.
  ''' </summary>
  Public Sub New()

  End Sub

  Public Sub New(exercicio As Integer, parametrosMovimento As ParametrosMovimento)

    Me.Exercicio = exercicio
    Me.ParametrosMovimento = parametrosMovimento

    RuleFor(Function(x) x.DataAssinatura).Must(AddressOf ValidarDataAssinaturaTermoAudesp).WithMessage("A Data de Assinatura deverá estar entre 01/01/1970 e 31/12/2050.")
    RuleFor(Function(x) x.Descricao).Must(AddressOf ValidarDescricaoTermoAudesp).WithMessage("A Descrição deve possuir no mínimo 10 caracteres.")
    RuleFor(Function(x) x.Ano).Must(AddressOf ValidarAno).WithMessage("O Ano do Termo Aditivo de Contrato não pode ser maior que o exercício.")

  End Sub

  Private Function ValidarDataAssinaturaTermoAudesp(dataAssinaturaTermo As Date) As Boolean
    If ParametrosMovimento.UsaAudesp Then
      ' Checked only when UsaAudesp is on. Only the year is compared, so a term signed in 1969
      ' fails and one signed in 2050 passes.
      If dataAssinaturaTermo.Year < 1970 OrElse dataAssinaturaTermo.Year > 2050 Then
        Return False
      End If
    End If
    Return True
  End Function

  Private Function ValidarDescricaoTermoAudesp(descricaoTermo As String) As Boolean
    If ParametrosMovimento.UsaAudesp Then
      ' With a null description, the null-propagated comparison gives Nothing, which If treats as
      ' false, so the rule passes. A nine-character text fails.
      If descricaoTermo?.Length < 10 Then
        Return False
      End If
    End If
    Return True
  End Function

  Private Function ValidarAno(ano As Integer) As Boolean
    ' A term year equal to Exercicio is accepted.
    If ano > Exercicio Then
      Return False
    Else
      Return True
    End If
  End Function

End Class

' Validates a bank reconciliation model with FluentValidation, one field group at a time. The
' constructor binds the validator to a single model. Each public ValidarX method registers its
' group's rules with RuleFor, then validates the bound model and stores the result that Erros
' turns into text. Registered rules stay on the instance, so later calls re-run every rule added
' before: calling ValidarValor after ValidarDataMovimento also reports date errors, and repeating
' a call adds its rules again.
Imports FluentValidation
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils

Public Class ConciliacaoBancariaValidador
    Inherits AbstractValidator(Of ConciliacaoBancariaViewModel)

    Private glfConciliacao As ConciliacaoBancariaViewModel

    Public Property ValidationResult As FluentValidation.Results.ValidationResult

#Region "   Propriedades"

    ''' <summary>
    ''' Returns each error message separated by a blank line (two newlines), or an empty string when
    ''' nothing has been validated yet or the last result was valid.
    ''' </summary>
    Public ReadOnly Property Erros As String
        Get
            If Not (Me.ValidationResult Is Nothing) AndAlso Not Me.ValidationResult.IsValid Then
                Return String.Join(Environment.NewLine + Environment.NewLine,
                            Me.ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray())
            End If
            Return String.Empty
        End Get
    End Property

#End Region

#Region "    Construtor"

    ''' <summary>
    ''' The model passed here is the one every ValidarX method validates and whose DataExpiracao is
    ''' formatted into messages; it is not replaced later.
    ''' </summary>
    Public Sub New(parConciliacao As ConciliacaoBancariaViewModel)
        MyBase.New()
        glfConciliacao = parConciliacao
    End Sub

#End Region

#Region "    Validar Por Campo"

    Public Function ValidarDataConciliacao() As Boolean
        ValidarDataConciliacaoEhValida()
        Me.ValidationResult = Me.Validate(glfConciliacao)
        Return Me.ValidationResult.IsValid
    End Function

    ''' <summary>
    ''' Registers the current-date rules as well as the previous-date ones, so both groups are
    ''' checked together.
    ''' </summary>
    Public Function ValidarDataConciliacaoAnterior() As Boolean
        ValidarDataConciliacaoEhValida()
        ValidarDataAnteriorEhValida()
        Me.ValidationResult = Me.Validate(glfConciliacao)
        Return Me.ValidationResult.IsValid
    End Function

    Public Function ValidarDataMovimento() As Boolean
        ValidarDataMovimentoEhValida()
        Me.ValidationResult = Me.Validate(glfConciliacao)
        Return Me.ValidationResult.IsValid
    End Function

    Public Function ValidarTipoDocumento() As Boolean
        ValidarTipoDocumentoEhValido()
        Me.ValidationResult = Me.Validate(glfConciliacao)
        Return Me.ValidationResult.IsValid
    End Function

    Public Function ValidarNumeroDocumento() As Boolean
        ValidarNumeroDocumentoEhValido()
        Me.ValidationResult = Me.Validate(glfConciliacao)
        Return Me.ValidationResult.IsValid
    End Function

    Public Function ValidarComplementoHistorico() As Boolean
        ValidarComplementoHistoricoEhValido()
        Me.ValidationResult = Me.Validate(glfConciliacao)
        Return Me.ValidationResult.IsValid
    End Function

    Public Function ValidarValor() As Boolean
        ValidarValorEhValido()
        Me.ValidationResult = Me.Validate(glfConciliacao)
        Return Me.ValidationResult.IsValid
    End Function

#End Region

#Region "    Validações específicas"

    ''' <summary>
    ''' Message texts and the Date.Now and ParametrosSistema.Exercicio bounds are evaluated when the
    ''' rules are registered, not when Validate runs; a later Validate on the same instance still
    ''' compares against that earlier moment and shows that date.
    ''' </summary>
    Private Sub ValidarDataConciliacaoEhValida()

        RuleFor(Function(x) x.DataConciliacao) _
            .LessThanOrEqualTo(Function(x) x.DataExpiracao) _
            .WithMessage(String.Format("Data de Conciliação é maior que a Data de Expiração [{0:dd/MM/yyyy}].", glfConciliacao.DataExpiracao))

        ' Date.MinValue is the default of an unset Date, so an empty date fails this rule.
        RuleFor(Function(x) x.DataConciliacao) _
            .GreaterThan(Date.MinValue) _
            .WithMessage("Data de Conciliação não foi preenchida.")

        RuleFor(Function(x) x.DataConciliacao.Year) _
            .Equal(ParametrosSistema.Exercicio) _
            .WithMessage("O ano da conciliação é diferente do ano do exercício do sistema.")

        ' Cross-field rule: for example, DataMovimento 10/03 with DataConciliacao 09/03 fails,
        ' while equal dates pass.
        RuleFor(Function(x) x.DataConciliacao) _
            .GreaterThanOrEqualTo(Function(x) x.DataMovimento) _
            .WithMessage("Data de Conciliação não deve ser menor que a Data de Movimento.")

        RuleFor(Function(x) x.DataConciliacao) _
            .LessThanOrEqualTo(Date.Now) _
            .WithMessage(String.Format("Data de Conciliação é maior que a Data Atual [{0:dd/MM/yyyy}].", Date.Now))

    End Sub

    Private Sub ValidarDataAnteriorEhValida()

        RuleFor(Function(x) x.DataConciliacaoAnterior) _
            .LessThanOrEqualTo(Function(x) x.DataExpiracao) _
            .WithMessage(String.Format("Data de Conciliação Anterior é maior que Data de Expiração [{0:dd/MM/yyyy}].", glfConciliacao.DataExpiracao))

        RuleFor(Function(x) x.DataConciliacaoAnterior) _
            .GreaterThan(Date.MinValue) _
            .WithMessage("Data de Conciliação Anterior não foi preenchida.")

        ' Strictly earlier: a previous date equal to DataConciliacao fails, while one day before
        ' passes.
        RuleFor(Function(x) x.DataConciliacaoAnterior) _
            .LessThan(Function(x) x.DataConciliacao) _
            .WithMessage("Data de Conciliação Anterior deve ser menor que a Data de Conciliação.")

        ' Uses the same message as the current-date year rule, so if both fail, Erros shows the
        ' same text twice.
        RuleFor(Function(x) x.DataConciliacaoAnterior.Year) _
            .Equal(ParametrosSistema.Exercicio) _
            .WithMessage("O ano da conciliação é diferente do ano do exercício do sistema.")

    End Sub

    Private Sub ValidarDataMovimentoEhValida()

        RuleFor(Function(x) x.DataMovimento) _
            .LessThanOrEqualTo(Function(x) x.DataExpiracao) _
            .WithMessage(String.Format("Data do Movimento é maior que Data de Expiração [{0:dd/MM/yyyy}].", glfConciliacao.DataExpiracao))

        RuleFor(Function(x) x.DataMovimento) _
            .GreaterThan(Date.MinValue) _
            .WithMessage("Data do Movimento não foi preenchida.")

        ' Mirrors the rule on DataConciliacao from the other side; if both groups are registered,
        ' one ordering problem produces two messages.
        RuleFor(Function(x) x.DataMovimento) _
            .LessThanOrEqualTo(Function(x) x.DataConciliacao) _
            .WithMessage("Data do Movimento não deve ser maior que a Data de Conciliação.")

        ' Fixed lower bound on the year, independent of ParametrosSistema.Exercicio.
        RuleFor(Function(x) x.DataMovimento.Year) _
            .GreaterThanOrEqualTo(2000) _
            .WithMessage("O ano do Movimento deve ser maior que 2000.")

        RuleFor(Function(x) x.DataMovimento) _
            .LessThanOrEqualTo(Date.Now) _
            .WithMessage(String.Format("Data do Movimento é maior que a Data Atual [{0:dd/MM/yyyy}].", Date.Now))

    End Sub

    Private Sub ValidarTipoDocumentoEhValido()

        ' Zero or less is treated as no selection.
        RuleFor(Function(x) x.TipoDocumento) _
            .GreaterThan(0) _
            .WithMessage("Selecione o tipo do documento.")

    End Sub

    Private Sub ValidarNumeroDocumentoEhValido()

        RuleFor(Function(x) x.NumeroDocumento) _
            .GreaterThan(0) _
            .WithMessage("O número do documento deve ser preenchido")

    End Sub

    Private Sub ValidarComplementoHistoricoEhValido()

        ' Checks length only, so three spaces would satisfy it.
        RuleFor(Function(x) x.ComplementoHistorico) _
            .MinimumLength(3) _
            .WithMessage("O histórico deve possuir no mínimo 3 caracteres.")

    End Sub

    Private Sub ValidarValorEhValido()

        ' Zero and negative amounts are both rejected.
        RuleFor(Function(x) x.Valor) _
            .GreaterThan(0) _
            .WithMessage("O valor deve ser preenchido")

    End Sub

#End Region

End Class

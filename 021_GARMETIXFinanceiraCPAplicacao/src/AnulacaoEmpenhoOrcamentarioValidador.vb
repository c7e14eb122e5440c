' Validates an annulment view model with FluentValidation: the Empenho must be present, and the
' date-order rules are grouped into named rule sets that the caller picks when validating.
Imports FluentValidation

Public Class AnulacaoEmpenhoOrcamentarioValidador
    Inherits AbstractValidator(Of AnulacaoEmpenhoOrcamentarioViewModel)

    Public Sub New()

        RuleFor(Function(x) x.EmpenhoViewModel) _
            .NotNull() _
            .WithMessage("Empenho não informado.")

        RuleSet("DataMovimento",
                Sub()
                    RuleFor(Function(x) x.DataMovimento).LessThanOrEqualTo(Function(x) x.DataExpiracao).WithMessage("Data do Movimento maior que Data Expiração.")
                    ' Same check as in the default set, but it applies only when Anulacao is True.
                    RuleFor(Function(x) x.EmpenhoViewModel.dtEmissaoEmpenho).LessThanOrEqualTo(Function(x) x.DataMovimento).When(Function(x) x.Anulacao = True).WithMessage("Data de Emissão do Empenho é maior que a data do Movimento.")

                End Sub)

        RuleSet("CdUnidadeGestora",
                Sub()
                End Sub)

        ' FluentValidation runs the set named "default" when no rule set is requested. These rules
        ' run there together with the NotNull rule declared outside any set.
        RuleSet("default",
                Sub()
                    RuleFor(Function(x) x.DataMovimento).LessThanOrEqualTo(Function(x) x.DataExpiracao).WithMessage("Data do Movimento maior que Data Expiração.")
                    RuleFor(Function(x) x.EmpenhoViewModel.dtEmissaoEmpenho).LessThanOrEqualTo(Function(x) x.DataMovimento).WithMessage("Data de Emissão do Empenho é maior que a data do Movimento.")
                End Sub)

    End Sub

End Class

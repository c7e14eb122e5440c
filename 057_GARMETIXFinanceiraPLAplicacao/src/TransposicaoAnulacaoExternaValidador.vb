' Validates an external transposition or annulment with FluentValidation rule sets. One set holds
' the movement-date checks and one the managing-unit checks. A default set repeats both, so
' validation without a named rule set applies all five rules. The default copies are separate
' rules, so editing a named set leaves them unchanged.
Imports FluentValidation.Results
Imports FluentValidation

Public Class TransposicaoAnulacaoExternaValidador
    Inherits FluentValidation.AbstractValidator(Of TransposicaoAnulacaoExternaViewModel)

    Public Sub New()
        RuleSet("DataMovimento",
           Sub()
               RuleFor(Function(x) x.DataMovimento) _
               .LessThanOrEqualTo(Function(x) x.DataExpiracao) _
               .WithMessage("Data do Movimento maior que Data Expiração!")

               ' Only the years are compared, so a movement date in the same year as the
               ' accounting date passes even if its month differs. The next rule then rejects it
               ' if it falls before that date.
               RuleFor(Function(x) Year(x.DataMovimento)) _
               .Equal(Function(x) Year(x.DataMovimentoContabil)) _
               .WithMessage("Ano de movimento diferente do exercício!")

               RuleFor(Function(x) x.DataMovimento) _
               .GreaterThanOrEqualTo(Function(x) x.DataMovimentoContabil) _
               .WithMessage("Data anterior!")

           End Sub)
        RuleSet("CdUnidadeGestora",
            Sub()

                ' Val reads the leading number of the code, so a code of 7999 passes and 8000
                ' fails.
                RuleFor(Function(x) Val(x.CdUnidadeGestora)).LessThan(8000) _
                .WithMessage("Unidade Gestora inválida!")

                ' A PermissaoUG of 9999 skips this check. Any other value must equal the code
                ' exactly.
                RuleFor(Function(x) Val(x.CdUnidadeGestora)).Equal(Function(x) x.PermissaoUG) _
                .When(Function(x) x.PermissaoUG <> 9999) _
                .WithMessage("Unidade Gestora não Autorizada para este Usuário!")

            End Sub)
        RuleSet("default",
           Sub()
               RuleFor(Function(x) x.DataMovimento) _
               .LessThanOrEqualTo(Function(x) x.DataExpiracao) _
               .WithMessage("Data do Movimento maior que Data Expiração!")

               RuleFor(Function(x) Year(x.DataMovimento)) _
               .Equal(Function(x) Year(x.DataMovimentoContabil)) _
               .WithMessage("Ano de movimento diferente do exercício!")

               RuleFor(Function(x) x.DataMovimento) _
               .GreaterThanOrEqualTo(Function(x) x.DataMovimentoContabil) _
               .WithMessage("Data anterior!")

               RuleFor(Function(x) Val(x.CdUnidadeGestora)).LessThan(8000) _
               .WithMessage("Unidade Gestora inválida!")

               RuleFor(Function(x) Val(x.CdUnidadeGestora)).Equal(Function(x) x.PermissaoUG) _
               .When(Function(x) x.PermissaoUG <> 9999) _
               .WithMessage("Unidade Gestora não Autorizada para este Usuário!")

           End Sub)
    End Sub

End Class

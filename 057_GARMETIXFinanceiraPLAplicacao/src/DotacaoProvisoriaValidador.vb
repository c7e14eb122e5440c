' Checks a DotacaoProvisoriaViewModel with FluentValidation in three rule sets: one for the
' movement date, one for the managing unit, and "default", which repeats both. A caller can
' validate just the field being edited by naming its rule set, or every rule at once through the
' default set.
Imports FluentValidation
Imports GARMETIX.Financeira.Utils

Public Class DotacaoProvisoriaValidador
    Inherits AbstractValidator(Of DotacaoProvisoriaViewModel)

    Public Sub New()
        ' The movement must not pass the expiry date, must fall in the same year as the accounting
        ' date, and must be in month 1; a movement in month 2 fails the last rule.
        RuleSet("DataMovimento", Sub()
                                     RuleFor(Function(x) x.DataMovimento).LessThanOrEqualTo(Function(x) x.DataExpiracao).WithMessage("Data do Movimento maior que Data Expiração!")
                                     RuleFor(Function(x) Year(x.DataMovimento)).Equal(Function(x) Year(x.DataMovimentoContabil)).WithMessage("Ano de movimento diferente do exercício!")
                                     RuleFor(Function(x) Month(x.DataMovimento)).Equal(1).WithMessage("Atenção. Esse tipo de movimentação só pode ser realizado no mês de janeiro. Data não permitida.")

                                 End Sub)

        RuleSet("CdUnidadeGestora", Sub()
                                        ' Val reads the leading number in the code, so "7999"
                                        ' passes and "8000" fails.
                                        RuleFor(Function(x) Val(x.CdUnidadeGestora)).LessThan(8000).WithMessage("Unidade Gestora inválida!")
                                        ' A PermissaoUG of 9999 switches off the per-user check;
                                        ' any other value must equal the unit code exactly.
                                        RuleFor(Function(x) Val(x.CdUnidadeGestora)).Equal(Function(x) x.PermissaoUG).When(Function(x) x.PermissaoUG <> 9999).WithMessage("Unidade Gestora não Autorizada para este Usuário!")
                                        ' The institution type has to be 1 only when the record's
                                        ' accounting form differs from the system-wide setting.
                                        RuleFor(Function(x) x.TipoInstituicao).Equal(1).When(Function(x) x.IdFormaContabilizacao <> ParametrosSistema.FormaContabilizacao).WithMessage("Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!")
                                    End Sub)

        ' Copies of the two sets above, run when no rule set is named. Edits to one copy must be
        ' repeated in the other, or full and per-field validation will disagree.
        RuleSet("default", Sub()
                               RuleFor(Function(x) x.DataMovimento).LessThanOrEqualTo(Function(x) x.DataExpiracao).WithMessage("Data do Movimento maior que Data Expiração!")
                               RuleFor(Function(x) Year(x.DataMovimento)).Equal(Function(x) Year(x.DataMovimentoContabil)).WithMessage("Ano de movimento diferente do exercício!")
                               RuleFor(Function(x) Month(x.DataMovimento)).Equal(1).WithMessage("Atenção. Esse tipo de movimentação só pode ser realizado no mês de janeiro. Data não permitida.")
                               RuleFor(Function(x) Val(x.CdUnidadeGestora)).LessThan(8000).WithMessage("Unidade Gestora inválida!")
                               RuleFor(Function(x) Val(x.CdUnidadeGestora)).Equal(Function(x) x.PermissaoUG).When(Function(x) x.PermissaoUG <> 9999).WithMessage("Unidade Gestora não Autorizada para este Usuário!")
                               RuleFor(Function(x) x.TipoInstituicao).Equal(1).When(Function(x) x.IdFormaContabilizacao <> ParametrosSistema.FormaContabilizacao).WithMessage("Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!")
                           End Sub)
    End Sub

End Class

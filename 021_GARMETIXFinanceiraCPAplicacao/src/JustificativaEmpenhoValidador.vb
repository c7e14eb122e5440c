' Validates a commitment justification view model with FluentValidation, in named rule sets so a
' caller can check the justification type and the justification text apart or together. The type
' must be non-zero when the expense nature demands a justification and the matching bid or
' contract number is blank after trimming. The text must be filled in when OutrosCasos is set and
' the type is the one paired with that Indicador.
Imports FluentValidation

Public Class JustificativaEmpenhoValidador
    Inherits AbstractValidator(Of JustificativaEmpenhoViewModel)

    Sub New()
        ' Indicador 2 is paired with nrLicitacao and Indicador 1 with nrContrato. Both chained
        ' When conditions must hold for a rule to run.
        RuleSet("IdTipoJustificativa",
            Sub()
                ' Example: NaturezaDespesaObrigaJustificativa true, Indicador 2, nrLicitacao "  "
                ' trimmed to empty and IdTipoJustificativa 0 fails with this message.
                RuleFor(Function(x) x.IdTipoJustificativa).NotEqual(0).When(Function(x) x.NaturezaDespesaObrigaJustificativa).When(Function(x) String.IsNullOrEmpty(x.nrLicitacao.Trim()) And x.Indicador = 2).WithMessage("Justificativa tem conteúdo obrigatório.")
                RuleFor(Function(x) x.IdTipoJustificativa).NotEqual(0).When(Function(x) x.NaturezaDespesaObrigaJustificativa).When(Function(x) String.IsNullOrEmpty(x.nrContrato.Trim()) And x.Indicador = 1).WithMessage("Justificativa tem conteúdo obrigatório.")
            End Sub)

        RuleSet("Justificativa",
            Sub()
                ' Type 8 applies under Indicador 2 and type 7 under Indicador 1. With any other
                ' type the text is not checked.
                RuleFor(Function(x) x.Justificativa).NotEqual(String.Empty).When(Function(x) (x.Indicador = 2) AndAlso (x.IdTipoJustificativa = 8) AndAlso (x.OutrosCasos)).WithMessage("Outros Casos tem conteúdo obrigatório.")
                RuleFor(Function(x) x.Justificativa).NotEqual(String.Empty).When(Function(x) (x.Indicador = 1) AndAlso (x.IdTipoJustificativa = 7) AndAlso (x.OutrosCasos)).WithMessage("Outros Casos tem conteúdo obrigatório.")
            End Sub)

        ' Repeats all four rules, so validating without naming a set checks both type and text.
        RuleSet("default",
              Sub()
                  RuleFor(Function(x) x.IdTipoJustificativa).NotEqual(0).When(Function(x) x.NaturezaDespesaObrigaJustificativa).When(Function(x) String.IsNullOrEmpty(x.nrLicitacao.Trim()) And x.Indicador = 2).WithMessage("Justificativa tem conteúdo obrigatório.")
                  RuleFor(Function(x) x.IdTipoJustificativa).NotEqual(0).When(Function(x) x.NaturezaDespesaObrigaJustificativa).When(Function(x) String.IsNullOrEmpty(x.nrContrato.Trim()) And x.Indicador = 1).WithMessage("Justificativa tem conteúdo obrigatório.")
                  RuleFor(Function(x) x.Justificativa).NotEqual(String.Empty).When(Function(x) (x.Indicador = 2) AndAlso (x.IdTipoJustificativa = 8) AndAlso (x.OutrosCasos)).WithMessage("Outros Casos tem conteúdo obrigatório.")
                  RuleFor(Function(x) x.Justificativa).NotEqual(String.Empty).When(Function(x) (x.Indicador = 1) AndAlso (x.IdTipoJustificativa = 7) AndAlso (x.OutrosCasos)).WithMessage("Outros Casos tem conteúdo obrigatório.")
              End Sub)
    End Sub

End Class

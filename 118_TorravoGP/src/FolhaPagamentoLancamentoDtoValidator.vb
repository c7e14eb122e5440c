' Validates one payroll posting: the component code is required, the indicator is limited to "P"
' (earning) or "D" (deduction), and the amount must be positive.
Imports FluentValidation

Public Class FolhaPagamentoLancamentoDtoValidator
    Inherits AbstractValidator(Of FolhaPagamentoLancamentoJSonDto)

    Public Sub New()
        RuleFor(Function(p) p.CodigoComponente).NotEmpty().WithMessage("Código do componente não informado.")
        RuleFor(Function(p) p.IndicativoProventoDesconto).NotEmpty().WithMessage("Indicativo de Provento ou Desconto não informado.").
            Must(Function(v) v = "P" OrElse v = "D").WithMessage("Indicador de Verba deve ser apenas 'P'(Provento) ou 'D'(Desconto).")
        ' Zero and negatives both fail, e.g. 0.00 or -5.00 report the value as not informed.
        RuleFor(Function(p) p.ValorComponente).GreaterThan(0D).WithMessage("Valor para o componente da folha de pagamento não informado.")
    End Sub
End Class

' Checks each payroll component item before it is sent, using FluentValidation rules that each
' carry their own message.
Imports FluentValidation

Public Class ComponentesFolhaPagamentoDtoValidator
    Inherits AbstractValidator(Of ComponentesFolhaPagamentoJSonDto)

    Sub New()
        RuleFor(Function(p) p.Codigo).NotEmpty.WithMessage("Código do componente da folha de pagamento conforme codificação da unidade gestora não informado.")
        ' GreaterThan(0) treats zero, the default of an unset integer, as not informed.
        RuleFor(Function(p) p.AnoMes).GreaterThan(0).WithMessage("Ano e mês criação/atualização do componente não informado.")
        RuleFor(Function(p) p.Natureza).GreaterThan(0).WithMessage("Natureza de Provento ou Desconto do componente não informada.")
        RuleFor(Function(p) p.Descricao).NotEmpty.WithMessage("Descrição do componente da folha de pagamento não informada.")
        RuleFor(Function(p) p.BaseLegal).NotEmpty.WithMessage("Descrição do texto legal que embasa a vigência do componente salarial não informada.")
        ' NotEmpty rejects null or blank first, then Must accepts only the exact strings "E" or
        ' "P", so a lowercase "p" fails.
        RuleFor(Function(p) p.IndicadorPermanenteEventual).NotEmpty.Must(Function(v) v = "E" OrElse v = "P").WithMessage("Indicador de Componente deve ser apenas 'P'(Permanente) ou 'E'(Eventual).")
    End Sub
End Class

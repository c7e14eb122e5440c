' Validates one payroll entry. Identification and budget-unit fields must be filled, and bank data
' is required only when the bank indicator is "S". Each Lancamentos entry is checked by
' FolhaPagamentoLancamentoDtoValidator, and an empty list fails. Messages embed the CPF or
' CdMatricula/SqContrato so a failing entry can be located.
Imports FluentValidation

Public Class FolhaPagamentoItemDtoValidator
    Inherits AbstractValidator(Of FolhaPagamentoJSonItemDto)

    Public Sub New()
        RuleFor(Function(p) p.NumeroMatricula).NotEmpty().WithMessage(Function(c, p) $"C.P.F.: {c.NumeroCPF} - Número da matrícula na Unidade não informado.")
        ' A CPF of eleven zeros is rejected with the same message as an empty one, so both count
        ' as not informed.
        RuleFor(Function(p) p.NumeroCPF).NotEmpty().WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Código de identificação do contribuinte na Receita Federal não informado.").
            NotEqual("00000000000").WithMessage(Function(c, p) $"Matrícula/Contrato: {c.CdMatricula}/{c.SqContrato} - Código de identificação do contribuinte na Receita Federal não informado.")

        ' Only "S" or "N" pass; with "N" the three bank-data rules below are skipped.
        RuleFor(Function(p) p.IndicativoContaBancaria).NotEmpty().WithMessage("Indicativo Conta Bancária não informado.").
            Must(Function(v) v = "S" OrElse v = "N").WithMessage("Informar 'S' caso o agente público receba seus proventos através da rede bancária caso contrário 'N'.")

        ' With "S", CodigoBanco 0 fails; with "N", the same 0 passes because When skips the rule.
        RuleFor(Function(p) p.CodigoBanco).GreaterThan(0).WithMessage("Código do Banco não informado.").When(Function(w) w.IndicativoContaBancaria = "S")
        RuleFor(Function(p) p.CodigoAgencia).GreaterThan(0).WithMessage("Código da Agência Bancária não informada.").When(Function(w) w.IndicativoContaBancaria = "S")
        RuleFor(Function(p) p.CodigoConta).NotEmpty().WithMessage("Código da Conta Bancária não informada.").When(Function(w) w.IndicativoContaBancaria = "S")

        RuleFor(Function(p) p.CodigoUnidadeOrcamentaria).NotEmpty().WithMessage("Código da Unidade Orçamentária pagadora do Provento não informada.")

        ' Each posting is validated separately, so a failure is reported once per offending
        ' posting.
        RuleForEach(Function(p) p.Lancamentos).SetValidator(New FolhaPagamentoLancamentoDtoValidator())
        RuleFor(Function(p) p.Lancamentos).Must(Function(lista) lista.Count > 0).WithMessage(Function(c, p) $"Matrícula: {c.CdMatricula}/{c.SqContrato} - Não existem lançamentos informados para o funcionário.")
    End Sub

End Class

' Validates a payroll submission root: each entry in Items goes through
' FolhaPagamentoItemDtoValidator, and an empty Items list is rejected.
Imports FluentValidation

Public Class FolhaPagamentoDtoValidator
    Inherits EventoDtoValidator(Of FolhaPagamentoJSonRootDto)

    Public Sub New()

        RuleForEach(Function(p) p.Items).SetValidator(New FolhaPagamentoItemDtoValidator())

        RuleFor(Function(p) p.Items).Must(Function(lista) lista.Count > 0).WithMessage("Não existem folhas de pagamentos informadas.")
    End Sub

End Class

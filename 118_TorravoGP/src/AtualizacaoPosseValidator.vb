' Validates a possession-change root before sending: notice text present, a positive record count,
' and each alteration checked by its own validator.
Imports FluentValidation
Public Class AtualizacaoPosseValidator
    Inherits EventoDtoValidator(Of AlteracaoPosseJsonRootDto)
    Public Sub New()
        MyBase.New()
        RuleFor(Function(p As AlteracaoPosseJsonRootDto) p.NumeroEdital).NotEmpty().WithMessage("Númerodo do Edital não informado.")
        RuleFor(Function(p As AlteracaoPosseJsonRootDto) p.QuantidadeRegistros).GreaterThan(0).WithMessage("Não há registros.")
        RuleForEach(Function(p As AlteracaoPosseJsonRootDto) p.Alteracaoes).SetValidator(New AlteracaoPosseAlteracaoDtoValidator)
        ' An empty list passes the per-item rule with nothing to check, so this rule catches it.
        RuleFor(Function(p As AlteracaoPosseJsonRootDto) p.Alteracaoes).Must(Function(lista As List(Of AltercaoPosseJsonAlteracaoDto)) lista.Count > 0).WithMessage("Não existem alterações informadas.")
    End Sub
End Class

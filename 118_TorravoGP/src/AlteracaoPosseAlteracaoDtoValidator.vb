' Validates an AltercaoPosseJsonAlteracaoDto with FluentValidation: each rule rejects a field left
' at its type's default value and reports a Portuguese message. Rules run independently, so one
' call can return several failures.
Imports FluentValidation

Public Class AlteracaoPosseAlteracaoDtoValidator
    Inherits AbstractValidator(Of AltercaoPosseJsonAlteracaoDto)

    Public Sub New()
        RuleFor(Function(p) p.CodigoCargo).NotEmpty().WithMessage("Código do cargo não informado.")
        ' Unset Date fields hold Date.MinValue, so GreaterThan(Date.MinValue) treats an unassigned
        ' date as missing.
        RuleFor(Function(p) p.DataInicioVigencia).GreaterThan(Date.MinValue).WithMessage("Data do início da vigência do concurso não informada.")
        RuleFor(Function(p) p.DataOcorrenciaAlteracao).GreaterThan(Date.MinValue).WithMessage("Data da ocorrência da alteração da posse não informada.")
        ' DataPosse is required only when TipoAlteracaoPosse equals 7. AllValidators attaches that
        ' condition to the check and its message.
        RuleFor(Function(p) p.DataPosse).GreaterThan(Date.MinValue).WithMessage("Data da posse não informada.").When(Function(p) p.TipoAlteracaoPosse = 7, ApplyConditionTo.AllValidators)
        ' Zero is the Integer default, so GreaterThan(0) rejects both unset and negative values.
        RuleFor(Function(p) p.NumeroEspecialidade).GreaterThan(0).WithMessage("Número da especialidade não informado.")
        RuleFor(Function(p) p.NumeroInscricao).GreaterThan(0).WithMessage("Número da inscrição do concurso não informado.")
        RuleFor(Function(p) p.TipoAlteracaoPosse).GreaterThan(0).WithMessage("Tipo de alteração de posse não informado.")
        RuleFor(Function(p) p.TipoQuadro).GreaterThan(0).WithMessage("Tipo do quadro do concurso não informado.")
    End Sub

End Class

' Declares validation rules for a cargo/função update root object, added to those
' EventoDtoValidator sets up, since its constructor runs first. The legal text number and type are
' required.
Imports FluentValidation

Public Class AtualizacaoCargoFuncaoValidator
    Inherits EventoDtoValidator(Of AtualizacaoCargoFuncaoJSonRootDto)

    Public Sub New()

        RuleFor(Function(p) p.NumeroTextoJuridico).NotEmpty.
            WithMessage("Número Texto Jurídico não informado.")
        RuleFor(Function(p) p.TipoTextoJuridico).GreaterThan(0).
            WithMessage("Tipo do Texto Jurídico não informado.")

        RuleForEach(Function(p) p.AtualizacaoCargoDTO).SetValidator(New AtualizacaoCargoFuncaoAtualizacaoCargoDtoValidator)
        ' With UtilizarEndPointComplemento True, documents are neither checked nor required.
        RuleForEach(Function(p) p.Documentos).SetValidator(New AtualizacaoCargoFuncaoDocumentosDtoValidator).
            When(Function(p) Not p.UtilizarEndPointComplemento)
        RuleFor(Function(p) p.Documentos).
            Must(Function(lista) lista.Count > 0).
            WithMessage("Não existem documentos informados.").
            When(Function(p) Not p.UtilizarEndPointComplemento)

    End Sub

End Class

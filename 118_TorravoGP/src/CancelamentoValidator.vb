' Requires both the record key and the justification of a CancelamentoDto to be present.
Imports FluentValidation

Public Class CancelamentoValidator
    Inherits AbstractValidator(Of CancelamentoDto)

    Public Sub New()
        ' NotEmpty rejects Nothing, empty and whitespace-only strings; NotNull covers Nothing as
        ' well, with the same message.
        RuleFor(Function(p) p.CodigoRegistro).NotEmpty().WithMessage("Chave do registro a ser cancelando não informada.").NotNull().WithMessage("Chave do registro a ser cancelando não informada.")
        RuleFor(Function(p) p.Justificativa).NotEmpty().WithMessage("Justificativa do registro a ser cancelando não informada.").NotNull().WithMessage("Justificativa do registro a ser cancelando não informada.")
    End Sub
End Class

' Validates one document attached to a concurso/processo seletivo: the content, nature code and
' name must be present, and the extension must be PDF.
Imports FluentValidation

Public Class ConcursoProcessoSeletivoDocumentoDtoValidator
    Inherits AbstractValidator(Of ConcursoProcessoSeletivoJSonDocumentoDto)

    Public Sub New()
        RuleFor(Function(p) p.Arquivo).NotEmpty.WithMessage("Arquivo não informado.")
        RuleFor(Function(p) p.CodigoNaturezaArquivo).GreaterThan(0).WithMessage("Código da Natureza do arquivo não informado.")
        RuleFor(Function(p) p.NomeArquivo).NotEmpty.WithMessage("Nome do arquivo não informado.")
        ' Compares the bare extension and ignores case, so "PDF" passes but ".pdf" fails.
        RuleFor(Function(p) p.ExtensaoArquivo).Equal("pdf", StringComparer.InvariantCultureIgnoreCase) _
            .WithMessage("O arquivo deve estar no formato PDF.")
    End Sub
End Class

' Validates one document attached to a position update, requiring file content, a positive nature
' code, a file name and a PDF extension.
Imports FluentValidation

Public Class AtualizacaoCargoFuncaoDocumentosDtoValidator
   Inherits AbstractValidator(Of AtualizacaoCargoFuncaoJSonDocumentoDto)

   Public Sub New()
      RuleFor(Function(p) p.Arquivo).
         NotEmpty().
         WithMessage("Arquivo não informado.")
      RuleFor(Function(p) p.CodigoNaturezaArquivo).
         GreaterThan(0).
         WithMessage("Código da Natureza do arquivo não informado.")

      RuleFor(Function(p) p.NomeArquivo).
            NotEmpty().
            WithMessage("Nome do arquivo não informado.")

      ' The comparison is against the bare text "pdf" and ignores case, so "PDF" passes but ".pdf"
      ' fails.
      RuleFor(Function(p) p.ExtensaoArquivo).
            Equal("pdf", StringComparer.InvariantCultureIgnoreCase).
            WithMessage("O arquivo deve estar no formato PDF.")

   End Sub
End Class

' Checks one public-agent identification item with FluentValidation. Each rule in the constructor
' tests one field and, on failure, builds a message that names the record, using the person's name
' for the matrícula rule and the CdMatricula/SqContrato pair for the rest. Rules run
' independently, so one item can produce several messages.
Imports FluentValidation

Public Class IdentificacaoAgentePublicoItemDtoValidator
    Inherits AbstractValidator(Of IdentificacaoAgentePublicoJSonItemDto)

    Public Sub New()
        ' The message uses the name instead of the matrícula/contract pair, since the matrícula
        ' number is the field found missing.
        RuleFor(Function(p) p.NumeroMatricula).NotEmpty() _
            .WithMessage(Function(c,
                        p) String.Format("Funcionário: {0} - Número da matrícula na Unidade não informado.", c.NomeServidor))
        RuleFor(Function(p) p.NomeServidor).NotEmpty() _
            .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Nome completo da pessoa não informado.", c.CdMatricula, c.SqContrato))
        ' A date left at its default DateTime.MinValue counts as not provided; any later date
        ' passes.
        RuleFor(Function(p) p.DataNascimento).GreaterThan(DateTime.MinValue) _
            .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Data de nascimento da pessoa não informada.", c.CdMatricula, c.SqContrato))
        RuleFor(Function(p) p.NomeMae).NotEmpty() _
            .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Nome completo da mãe não informado.", c.CdMatricula, c.SqContrato))
        RuleFor(Function(p) p.NumeroCPF).NotEmpty() _
            .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Código de identificação do contribuinte na Receita Federal não informado.", c.CdMatricula, c.SqContrato))
        RuleFor(Function(p) p.NumeroRegistroGeral).NotEmpty() _
            .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Número da Carteira de identidade não informado.", c.CdMatricula, c.SqContrato))
        RuleFor(Function(p) p.NumeroTituloEleitoral).NotEmpty() _
            .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Número do Título Eleitoral não informado.", c.CdMatricula, c.SqContrato))
        ' The reservist number is required only when CodigoSexo equals 1; for any other code this
        ' rule is skipped.
        RuleFor(Function(p) p.NumeroCertificadoReservista).NotEmpty() _
        .WithMessage(Function(c,
                        p) String.Format("Matrícula/Contrato: {0}/{1} - Número do certificado de reservista ou da Dispensa de Incorporação não informado.", c.CdMatricula, c.SqContrato)) _
        .When(Function(w) w.CodigoSexo = 1)
        ' Zero or negative codes count as not provided.
        RuleFor(Function(p) p.CodigoSexo).GreaterThan(0) _
            .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Código do sexo da pessoa não informado.", c.CdMatricula, c.SqContrato))
        RuleFor(Function(p) p.CodigoNacionalidade).GreaterThan(0) _
           .WithMessage(Function(c, p) String.Format("Matrícula/Contrato: {0}/{1} - Tipo de Nacionalidade não informada.", c.CdMatricula, c.SqContrato))

    End Sub
End Class

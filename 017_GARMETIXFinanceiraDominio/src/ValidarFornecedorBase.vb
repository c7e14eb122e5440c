' Defines the shared FluentValidation rules for a PPAFornecedor record, which the state-specific
' validators build on. A subclass implements ObterRegras, and ObterRegrasBase registers the common
' rules: length limits, required fields, document-number checks chosen by idTipoFornecedor, and
' one rule gated by ParametrosMovimento.UsaAudesp. Rules only take effect once registered, so
' ObterRegras has to run before Validate.
Imports FluentValidation

Public MustInherit Class ValidarFornecedorBase
    Inherits AbstractValidator(Of PPAFornecedor)


    ''' <summary>
    ''' The AUDESP rule's condition reads this when validation runs, so it must be set before
    ''' Validate, as the two-argument constructor does.
    ''' </summary>
    Public Property ParametrosMovimento As ParametrosMovimento

    Public Shadows MustOverride Sub ObterRegras()

    Public Sub New()

    End Sub

    Public Sub New(parExercicio As Integer, parametrosMovimento As ParametrosMovimento)
        Me.ParametrosMovimento = parametrosMovimento
    End Sub

    ''' <summary>
    ''' Each call registers every rule below again on this validator, so a second call makes each
    ''' rule run and report twice.
    ''' </summary>
    Public Sub ObterRegrasBase()

        ' Zero passes and only negative codes fail.
        RuleFor(Function(x) x.cdUnidadeGestora) _
            .GreaterThanOrEqualTo(0) _
            .WithMessage("A unidade gestora é obrigatória.")


        RuleFor(Function(x) x.cdFornecedor) _
            .NotEmpty() _
            .WithMessage("O código é obrigatório.")

        RuleFor(Function(x) x.nmFornecedor) _
            .NotEmpty() _
            .WithMessage("O nome do fornecedor é obrigatório.") _
            .MaximumLength(50) _
            .WithMessage("O nome pode ter no máximo 50 caracteres")

        RuleFor(Function(x) x.nmFantasia) _
            .MaximumLength(30) _
            .WithMessage("O nome fantasia pode ter no máximo 30 caracteres")

        ' A number is demanded only for type 1 and type 2 suppliers, and other types may leave it
        ' out.
        RuleFor(Function(x) x.nrCgcCpf.ToString()) _
            .NotEmpty().When(Function(x) x.idTipoFornecedor = 1 OrElse x.idTipoFornecedor = 2) _
            .WithMessage("O CPF/CNPJ é obrigatório")

        ' The number is left-padded with zeros to 14 digits before the CNPJ check, so
        ' 1234567000189 becomes 01234567000189. Type 2 is the legal-entity type named in the CBO
        ' messages below.
        RuleFor(Function(x) x.nrCgcCpf.ToString("00000000000000")) _
            .ValidarNumeroCnpj() _
            .When(Function(x) x.idTipoFornecedor = 2)

        ' Type 1 numbers are padded to the 11 CPF digits instead.
        RuleFor(Function(x) x.nrCgcCpf.ToString("00000000000")) _
            .ValidarNumeroCpf() _
            .When(Function(x) x.idTipoFornecedor = 1)

        RuleFor(Function(x) x.nrInscricaoEstadual) _
          .MaximumLength(25) _
          .WithMessage("O número de inscrição estadual pode ter no máximo 25 caracteres")

        RuleFor(Function(x) x.nrInscricaoMunicipal) _
         .MaximumLength(16) _
         .WithMessage("O número de inscrição municipal pode ter no máximo 16 caracteres")


        RuleFor(Function(x) x.nrTelefone) _
         .MaximumLength(16) _
         .WithMessage("O número de telefone pode ter no máximo 16 caracteres")

        RuleFor(Function(x) x.nrFaxTelex) _
         .MaximumLength(16) _
         .WithMessage("O número de fax/telex pode ter no máximo 16 caracteres")

        RuleFor(Function(x) x.edInternet) _
         .MaximumLength(60) _
         .WithMessage("O endereço eletrônico pode ter no máximo 60 caracteres")

        ' The rule applies only when the field is filled, so a blank address passes while the
        ' length limit above still holds.
        RuleFor(Function(x) x.edInternet) _
        .EmailAddress() _
        .When(Function(x) Not String.IsNullOrWhiteSpace(x.edInternet)) _
        .WithMessage("O formato do endereço eletrônico está incorreto. Deve ser um e-mail válido")

        RuleFor(Function(x) x.nmContato) _
         .MaximumLength(20) _
         .WithMessage("O nome do contato pode ter no máximo 20 caracteres")

        RuleFor(Function(x) x.cdGrupoCboCargo) _
             .Empty() _
             .When(Function(x) x.idTipoFornecedor = 2) _
             .WithMessage("O código de grupo CBO do cargo não deve ser informado para fornecedores do tipo PESSOA JURÍDICA")

        RuleFor(Function(x) x.cdCboCargo) _
             .Empty() _
             .When(Function(x) x.idTipoFornecedor = 2) _
             .WithMessage("O código CBO do cargo não deve ser informado para fornecedores do tipo PESSOA JURÍDICA")

        ' cdNaturezaCredito must stay empty unless the movement parameters say AUDESP is in use,
        ' and then this rule sets no constraint.
        RuleFor(Function(x) x.cdNaturezaCredito) _
            .Empty() _
            .When(Function(x) Not ParametrosMovimento.UsaAudesp) _
            .WithMessage("O código da natureza de crédito não deve ser fornecido para bases que não usam AUDESP")


        ' Bounds are compared as strings, and blank values skip the rule.
        RuleFor(Function(x) x.idTipoFornecimento) _
         .InclusiveBetween("C", "F") _
         .When(Function(x) Not String.IsNullOrWhiteSpace(x.idTipoFornecimento)) _
         .WithMessage("O tipo de fornecimento deve ser 'C' ou 'F'")

        ' This rule has no condition, so 0 or any value outside 1 to 2 fails.
        RuleFor(Function(x) x.idAptoReceberRecursosAntecipados) _
             .InclusiveBetween(1, 2) _
             .WithMessage("Valor para o campo 'Apto a receber recursos antecipados' deve ser 1 para 'não' ou 2 para 'sim'")

        RuleFor(Function(x) x.nrLogradouro) _
            .MaximumLength(8) _
            .WithMessage("O número do logradouro pode ter no máximo 8 caracteres.")

        RuleFor(Function(x) x.LocalExtra.Logradouro) _
            .MaximumLength(40) _
            .WithMessage("O logradouro pode ter no máximo 40 caracteres.")

        RuleFor(Function(x) x.LocalExtra.Bairro) _
            .MaximumLength(30) _
            .WithMessage("O bairro pode ter no máximo 30 caracteres.")

        RuleFor(Function(x) x.LocalExtra.Cidade) _
            .MaximumLength(45) _
            .WithMessage("A cidade pode ter no máximo 45 caracteres.")

        RuleFor(Function(x) x.LocalExtra.UF) _
            .MaximumLength(2) _
            .WithMessage("A UF pode ter no máximo 2 caracteres.")

        ' Types 6 and 7 must hold exactly the fixed number 99999999999, written as a Decimal
        ' literal.
        RuleFor(Function(x) x.nrCgcCpf) _
            .Equal(99999999999D) _
            .When(Function(x) x.idTipoFornecedor = 7 OrElse x.idTipoFornecedor = 6) _
            .WithMessage("Para fornecedores estrangeiros o CPF/CNPJ deve ser '99999999999'.")
    End Sub

End Class

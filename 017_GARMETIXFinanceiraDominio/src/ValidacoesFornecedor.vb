' Two FluentValidation validators for supplier records, each built on ValidarFornecedorBase and
' passing the exercise year and movement parameters to the base unchanged. Each override of
' ObterRegras first registers the shared rules through ObterRegrasBase and then adds its own, so
' base rules come first. Both forbid a filled idTipoInstituicaoCredora. ValidarFornecedorES
' accepts only Fisica, Juridica and Estrangeiro and also requires a phone and an address.
' ValidarFornecedorPadrao accepts a wider list of types.
Imports GARMETIX.Financeira.Dominio.Core.Interfaces
Imports GARMETIX.Financeira.Dominio.Core.Classes
Imports FluentValidation

Public Class ValidarFornecedorES
    Inherits ValidarFornecedorBase


    Public Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Public Overrides Sub ObterRegras()

        ObterRegrasBase()

        ' Only Fisica, Juridica and Estrangeiro pass; any other idTipoFornecedor fails with this
        ' single message.
        Me.RuleFor(Function(x) x).Must(Function(x) x.idTipoFornecedor = Enumeradores.TipoFornecedor.Fisica _
            OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Juridica _
            OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Estrangeiro) _
                        .WithMessage("Tipo de Fornecedor inválido.")

        ' This check runs only for Estrangeiro: nrCgcCpf must equal exactly 99999999999999, so a
        ' real CPF or CNPJ is rejected for these suppliers.
        Me.RuleFor(Function(x) x.nrCgcCpf).Equal(99999999999999D).When(Function(x) x.idTipoFornecedor = Enumeradores.TipoFornecedor.Estrangeiro).WithMessage("Para fornecedores estrangeiros o CPF/CNPJ deve ser '99999999999999'.")


        Me.RuleFor(Function(x) x.nrTelefone).NotEmpty _
            .WithMessage("O Número de Telefone é obrigatório.")

        ' This rule has no condition, so a filled idTipoInstituicaoCredora fails for every
        ' supplier type.
        Me.RuleFor(Function(x) x.idTipoInstituicaoCredora).Empty _
            .WithMessage("Tipo de Instituição Credora somente deve ser utilizado para bases de SC e RO.")

        ' This rule and the five after it apply only when cdLogradouro is 0. With any other code,
        ' the number, Bairro, CEP, Cidade, Logradouro and UF may all be empty.
        Me.RuleFor(Function(x) x.nrLogradouro).NotEmpty _
        .When(Function(x) x.cdLogradouro = 0) _
        .WithMessage("O Número do Logradouro é obrigatório.")

        Me.RuleFor(Function(x) x.LocalExtra.Bairro).NotEmpty _
        .When(Function(x) x.cdLogradouro = 0) _
        .WithMessage("O Bairro é obrigatório.")


        Me.RuleFor(Function(x) x.LocalExtra.CEP).NotEmpty _
           .When(Function(x) x.cdLogradouro = 0) _
           .WithMessage("O CEP é obrigatório.")

        Me.RuleFor(Function(x) x.LocalExtra.Cidade).NotEmpty _
       .When(Function(x) x.cdLogradouro = 0) _
       .WithMessage("A Cidade é obrigatória.")

        Me.RuleFor(Function(x) x.LocalExtra.Logradouro).NotEmpty _
     .When(Function(x) x.cdLogradouro = 0) _
     .WithMessage("O Logradouro é obrigatório.")

        Me.RuleFor(Function(x) x.LocalExtra.UF).NotEmpty _
     .When(Function(x) x.cdLogradouro = 0) _
     .WithMessage("A UF é obrigatória.")

    End Sub

End Class

Public Class ValidarFornecedorPadrao
    Inherits ValidarFornecedorBase

    Public Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Public Overrides Sub ObterRegras()

        ObterRegrasBase()

        ' Any idTipoFornecedor of 14 or more also passes. For example, 20 is accepted, while a
        ' value below 14 that is not one of the seven named types fails.
        Me.RuleFor(Function(x) x).Must(Function(x) x.idTipoFornecedor = Enumeradores.TipoFornecedor.Fisica _
           OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Juridica _
           OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Estrangeiro _
           OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Consignatario _
           OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Concessionario _
           OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Servidor _
           OrElse x.idTipoFornecedor = Enumeradores.TipoFornecedor.Permissionario _
           OrElse x.idTipoFornecedor >= 14) _
           .WithMessage("Tipo de Fornecedor inválido.")

        Me.RuleFor(Function(x) x.idTipoInstituicaoCredora).Empty _
           .WithMessage("Tipo de Instituição Credora somente deve ser utilizado para bases de SC e RO.")


    End Sub


End Class

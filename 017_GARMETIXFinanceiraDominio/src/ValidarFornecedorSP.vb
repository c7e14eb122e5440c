' Runs the shared supplier rules, then a wider type check and an all-or-nothing address check.
' When cdLogradouro is 0, leaving every address part blank passes, but filling any one part makes
' the other four required. nrLogradouro is not checked here.
Imports FluentValidation

Public Class ValidarFornecedorSP
    Inherits ValidarFornecedorBase

    Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Public Overrides Sub ObterRegras()

        ObterRegrasBase()

        'tipo de fornecedor
        RuleFor(Function(x) x).Must(Function(x) x.idTipoFornecedor = 1 OrElse x.idTipoFornecedor = 2 OrElse x.idTipoFornecedor = 3 OrElse x.idTipoFornecedor = 7 OrElse x.idTipoFornecedor = 6 OrElse x.idTipoFornecedor = 4 OrElse x.idTipoFornecedor = 5 OrElse x.idTipoFornecedor >= 14).WithMessage("Tipo de Fornecedor inválido.")
        'endereço bairro
        RuleFor(Function(x) x.LocalExtra.Bairro).NotEmpty().When(Function(x) x.cdLogradouro = 0 AndAlso (Not String.IsNullOrWhiteSpace(x.LocalExtra.Logradouro) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.Cidade) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.UF) OrElse (x.LocalExtra.CEP > 0))).WithMessage("O Bairro é um campo obrigatório.")
        'endereço cep
        RuleFor(Function(x) x.LocalExtra.CEP).GreaterThan(0).When(Function(x) x.cdLogradouro = 0 AndAlso (Not String.IsNullOrWhiteSpace(x.LocalExtra.Logradouro) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.Cidade) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.UF) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.Bairro))).WithMessage("O CEP é um campo obrigatório.")
        'endereço cidade
        RuleFor(Function(x) x.LocalExtra.Cidade).NotEmpty().When(Function(x) x.cdLogradouro = 0 AndAlso (Not String.IsNullOrWhiteSpace(x.LocalExtra.Logradouro) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.Bairro) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.UF) OrElse (x.LocalExtra.CEP > 0))).WithMessage("A Cidade é um campo obrigatório.")
        'endereço logradouro
        RuleFor(Function(x) x.LocalExtra.Logradouro).NotEmpty().When(Function(x) x.cdLogradouro = 0 AndAlso (Not String.IsNullOrWhiteSpace(x.LocalExtra.Bairro) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.Cidade) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.UF) OrElse (x.LocalExtra.CEP > 0))).WithMessage("O Logradouro é um campo obrigatório.")
        ' endereço UF
        RuleFor(Function(x) x.LocalExtra.UF).NotEmpty().When(Function(x) x.cdLogradouro = 0 AndAlso (Not String.IsNullOrWhiteSpace(x.LocalExtra.Logradouro) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.Cidade) OrElse Not String.IsNullOrWhiteSpace(x.LocalExtra.Bairro) OrElse x.LocalExtra.CEP > 0)).WithMessage("A UF é um campo obrigatório.")

    End Sub

End Class

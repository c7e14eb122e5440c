' Builds supplier validation rules by running the shared rules from ValidarFornecedorBase first
' and then adding a type check and address checks. The constructor passes parExercicio and
' parametroMovimento to the base unchanged.
Imports FluentValidation

Public Class ValidarFornecedorRO
    Inherits ValidarFornecedorBase


    Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Public Overrides Sub ObterRegras()

        ' Shared rules are registered before the local ones, so their failures are reported first.
        ObterRegrasBase()
        'tipo de fornecedor
        RuleFor(Function(x) x).Must(Function(x) x.idTipoFornecedor = 1 OrElse x.idTipoFornecedor = 2 OrElse x.idTipoFornecedor = 3 OrElse x.idTipoFornecedor = 7 OrElse x.idTipoFornecedor = 6 OrElse x.idTipoFornecedor = 4 OrElse x.idTipoFornecedor = 5).WithMessage("Tipo de Fornecedor inválido.")
        'endereço numero logradouro
        RuleFor(Function(x) x.nrLogradouro).NotEmpty().When(Function(x) x.cdLogradouro = 0).WithMessage("O Número do Logradouro é obrigatório.")
        'endereço bairro
        RuleFor(Function(x) x.LocalExtra.Bairro).NotEmpty().When(Function(x) x.cdLogradouro = 0).WithMessage("O Bairro é obrigatório.")
        'endereço cep
        RuleFor(Function(x) x.LocalExtra.CEP).NotEmpty().When(Function(x) x.cdLogradouro = 0).WithMessage("O CEP é obrigatório.")
        'endereço cidade
        RuleFor(Function(x) x.LocalExtra.Cidade).NotEmpty().When(Function(x) x.cdLogradouro = 0).WithMessage("A Cidade é obrigatória.")
        'endereço logradouro
        RuleFor(Function(x) x.LocalExtra.Logradouro).NotEmpty().When(Function(x) x.cdLogradouro = 0).WithMessage("O Logradouro é obrigatório.")
        ' endereço UF
        RuleFor(Function(x) x.LocalExtra.UF).NotEmpty().When(Function(x) x.cdLogradouro = 0).WithMessage("A UF é obrigatória.")


    End Sub

End Class

' Validates a supplier record through FluentValidation: the constructor forwards parExercicio and
' parametroMovimento to ValidarFornecedorBase, and ObterRegras registers the base rules before its
' own. Its own rules restrict the supplier type and forbid a credit-institution type. They demand
' the street number plus the full LocalExtra address, each only when cdLogradouro is 0.
Imports FluentValidation

Public Class ValidarFornecedorPR
    Inherits ValidarFornecedorBase

    Public Sub New(ByVal parExercicio As Integer, ByVal parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Public Overrides Sub ObterRegras()
        ' Called first so the base rules are evaluated and reported before these.
        ObterRegrasBase()
        ' Checks the whole record: the OrElse chain accepts exactly 1 through 7. For example, 7
        ' passes, while 0 or 8 fails with "Tipo de Fornecedor inválido.".
        RuleFor(Function(x) x).Must(Function(x) _
                                                x.idTipoFornecedor = 1 OrElse _
                                                x.idTipoFornecedor = 2 OrElse _
                                                x.idTipoFornecedor = 3 OrElse _
                                                x.idTipoFornecedor = 7 OrElse _
                                                x.idTipoFornecedor = 6 OrElse _
                                                x.idTipoFornecedor = 4 OrElse _
                                                x.idTipoFornecedor = 5 _
                                                ).WithMessage("Tipo de Fornecedor inválido.")

        ' Empty passes only for null or the type's default value, so any assigned value fails.
        RuleFor(Function(x) x.idTipoInstituicaoCredora).Empty() _
                                            .WithMessage("Tipo de Instituição Credora somente deve ser utilizado para bases de SC e RO")

        ' Conditional here: with cdLogradouro 0 an empty nrLogradouro fails, and with any other
        ' value no street number is needed.
        RuleFor(Function(x) x.nrLogradouro).NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("O Número do Logradouro é obrigatório.")

        ' The remaining address rules use the same guard, and each When covers only the NotEmpty
        ' chained before it.
        RuleFor(Function(x) x.LocalExtra.Bairro) _
                                    .NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("O Bairro é obrigatório.")

        RuleFor(Function(x) x.LocalExtra.CEP) _
                                    .NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("O CEP é obrigatório.")

        RuleFor(Function(x) x.LocalExtra.Cidade) _
                                    .NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("A Cidade é obrigatória.")

        RuleFor(Function(x) x.LocalExtra.Logradouro) _
                                    .NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("O Logradouro é obrigatório.")

        RuleFor(Function(x) x.LocalExtra.UF) _
                                    .NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("A UF é obrigatória.")

    End Sub
End Class

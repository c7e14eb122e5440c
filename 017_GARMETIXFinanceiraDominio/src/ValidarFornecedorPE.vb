' Validates a supplier record through FluentValidation: the constructor forwards its arguments to
' ValidarFornecedorBase, and ObterRegras adds rules after the base ones. Besides limiting the
' supplier type to 1 through 7 and requiring an empty credit-institution type, it demands only
' Cidade and UF from LocalExtra, and only when cdLogradouro is 0. No street number, Bairro, CEP or
' Logradouro rule is added here.
Imports FluentValidation

Public Class ValidarFornecedorPE
    Inherits ValidarFornecedorBase

    Public Sub New(ByVal parExercicio As Integer, ByVal parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Overrides Sub ObterRegras()
        ' Base rules are registered first, so their failures are listed before these.
        ObterRegrasBase()

        RuleFor(Function(x) x).Must(Function(x) _
                                                x.idTipoFornecedor = 1 _
                                                OrElse x.idTipoFornecedor = 2 _
                                                OrElse x.idTipoFornecedor = 3 _
                                                OrElse x.idTipoFornecedor = 7 _
                                                OrElse x.idTipoFornecedor = 6 _
                                                OrElse x.idTipoFornecedor = 4 _
                                                OrElse x.idTipoFornecedor = 5 _
                                                ) _
                                        .WithMessage("Tipo de Fornecedor inválido.")

        RuleFor(Function(x) x.idTipoInstituicaoCredora).Empty() _
                                            .WithMessage("Tipo de Instituição Credora somente deve ser utilizado para bases de SC e RO.")


        ' With cdLogradouro 0, an empty Cidade fails; any other cdLogradouro skips this check and
        ' the UF check.
        RuleFor(Function(x) x.LocalExtra.Cidade) _
                                    .NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("A Cidade é obrigatória.")

        RuleFor(Function(x) x.LocalExtra.UF) _
                                    .NotEmpty() _
                                    .When(Function(x) x.cdLogradouro = 0) _
                                    .WithMessage("A UF é obrigatória.")

    End Sub
End Class

' Validates a supplier record through FluentValidation: the constructor passes parExercicio and
' parametroMovimento to ValidarFornecedorBase, and ObterRegras registers the base rules before its
' own. Its own rules restrict the supplier type and forbid a credit-institution type. They always
' demand a street number, and demand the LocalExtra address only when cdLogradouro is 0.
Imports FluentValidation

Public Class ValidarFornecedorMG
    Inherits ValidarFornecedorBase


    Public Sub New(ByVal parExercicio As Integer, ByVal parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Public Overrides Sub ObterRegras()
        ' Called first, so the base rules run and report their failures ahead of those added here.
        ObterRegrasBase()

        ' Checks the whole record: the OrElse chain accepts exactly 1 through 7 in any order, so 0
        ' or 8 fails with "Tipo de Fornecedor inválido.".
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

        ' Empty passes only for null or the type's default value, so any assigned value fails.
        RuleFor(Function(x) x.idTipoInstituicaoCredora).Empty() _
                                            .WithMessage("Tipo de Instituição Credora somente deve ser utilizado para bases de SC e RO")


        ' Has no When, so the street number is required whatever cdLogradouro holds.
        RuleFor(Function(x) x.nrLogradouro).NotEmpty() _
                                            .WithMessage("O Número do Logradouro é obrigatório.")

        ' When guards the validator before it in the chain. With cdLogradouro 0, an empty Bairro
        ' fails; any other value skips the check, as in the four rules below.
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

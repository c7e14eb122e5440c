' Runs the shared rules from ValidarFornecedorBase, then narrows the supplier type. It adds no
' address rules.
Imports FluentValidation

Public Class ValidarFornecedorSC
    Inherits ValidarFornecedorBase


    Sub New(parExercicio As Integer, parametroMovimento As ParametrosMovimento)
        MyBase.New(parExercicio, parametroMovimento)
    End Sub

    Public Overrides Sub ObterRegras()

        ObterRegrasBase()

        'tipo de Fornecedor
        RuleFor(Function(x) x).Must(Function(x) x.idTipoFornecedor = 1 OrElse x.idTipoFornecedor = 2 OrElse x.idTipoFornecedor = 7 OrElse x.idTipoFornecedor = 6).WithMessage("Tipo de Fornecedor inválido.")

    End Sub

End Class

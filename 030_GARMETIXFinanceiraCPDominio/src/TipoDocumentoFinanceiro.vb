' Represents a financial document type with a code and a description and validates it. EhValido
' registers the code, Id and description rules through Validar and returns IsValid from the stored
' Validate result.
Imports FluentValidation

Public Class TipoDocumentoFinanceiro
    Inherits Financeira.Dominio.Core.EntidadeBase(Of TipoDocumentoFinanceiro)

    Public Property Codigo As Integer
    Public Property Descricao As String

#Region "Validações"

    Private Sub ValidarCodigo()
        RuleFor(Function(x) x.Codigo).NotEqual(0).WithMessage("O Código é obrigatório.")

        ' Id is not declared in this class and comes from the base class; zero in either Id or
        ' Codigo fails.
        RuleFor(Function(x) x.Id).NotEqual(0).WithMessage("O ID é obrigatório.")

    End Sub

    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).NotNull().NotEmpty().WithMessage("Não foi informado a descrição.")
        RuleFor(Function(x) x.Descricao).MaximumLength(100).WithMessage("A descrição deve ter tamanho máximo de 100 caracteres.")
    End Sub

    Private Sub Validar()
        ValidarCodigo()
        ValidarDescricao()

        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

#End Region

End Class

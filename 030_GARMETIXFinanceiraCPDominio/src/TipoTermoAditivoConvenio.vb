' Holds an agreement amendment type's code and description. EhValido registers rules through
' Validar and validates this instance, storing the outcome in ValidationResult.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoTermoAditivoConvenio
    Inherits EntidadeBase(Of TipoTermoAditivoConvenio)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Codigo As Short

    Public Property Descricao As String


    Private Sub ValidarCodigo()
        RuleFor(Function(x) x.Codigo).NotEqual(CShort(0)).
      WithMessage("O Código é obrigatório.")

        ' Id comes from the base class. Both it and Codigo must be nonzero, and each fails with
        ' its own message.
        RuleFor(Function(x) x.Id).NotEqual(0).
      WithMessage("O ID é obrigatório.")
    End Sub

    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).NotEmpty().
        WithMessage("Não foi informado a descrição.")

        RuleFor(Function(x) x.Descricao).MaximumLength(50).
        WithMessage("A descrição deve ter tamanho máximo de 50 caracteres.")
    End Sub

    Private Sub Validar()
        ValidarCodigo()
        ValidarDescricao()
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid()
    End Function

End Class

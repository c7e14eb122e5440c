' Holds an integration appropriation's code and description and validates them. EhValido runs
' Validar, which registers the rules, then calls Validate on this instance and keeps the result in
' ValidationResult.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Public Class IntegracaoGPApropriacao
    Inherits EntidadeBase(Of IntegracaoGPApropriacao)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property Codigo As Integer

    Public Property Descricao As String

    Private Sub ValidarCodigo()
        RuleFor(Function(x) x.Codigo).NotEqual(0).
      WithMessage("O Código é obrigatório.")
    End Sub

    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).NotNull.NotEmpty().
        WithMessage("Não foi informado a descrição.")

        RuleFor(Function(x) x.Descricao).MaximumLength(50).
        WithMessage("A descrição deve ter tamanho máximo de 50 caracteres.")
    End Sub

    Private Sub Validar()
        ValidarCodigo()
        ValidarDescricao()
        ' The rules must be registered before this call, or the result reflects none of them.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid()
    End Function

End Class

' Holds a transport-means type with a short code and a description, serialized as ID and
' DESCRICAO. EhValido registers the code and description rules through Validar and validates this
' instance into ValidationResult.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoMeioTransporte
    Inherits EntidadeBase(Of TipoMeioTransporte)

    Public Sub New()
        MyBase.New()
    End Sub

    <DataMember(Name:="ID")>
    Public Property Codigo As Short

    <DataMember(Name:="DESCRICAO")>
    Public Property Descricao As String

    Private Sub ValidarCodigo()
        RuleFor(Function(x) x.Codigo).NotEqual(CShort(0)).
      WithMessage("O Código é obrigatório.")
    End Sub

    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).NotEmpty().
        WithMessage("Não foi informado a descrição.")

        ' MaximumLength skips null values, so a null description fails only the NotEmpty rule
        ' above.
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

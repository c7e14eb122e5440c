' Describes a revenue nature by its id, code and description, serialized under the names given in
' the DataMember attributes. EhValido registers the three rules and then runs them, so callers
' read any errors from ValidationResult afterwards.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class NaturezaReceita
    Inherits EntidadeBase(Of NaturezaReceita)

    Sub New()

    End Sub
#Region "Propriedades"
    <DataMember(Name:="idNaturezaReceita")>
    Public Property IdNaturezaReceita As Int32


    <DataMember(Name:="cdNaturezaReceita")>
    Public Property Codigo As String


    <DataMember(Name:="dsNaturezaReceita")>
    Public Property Descricao As String
#End Region

#Region "Validações"
    Private Sub ValidarIdPpaNaturezaReceita()
        ' The check passes for zero and any positive id and fails only for negative ids.
        RuleFor(Function(x) x.IdNaturezaReceita).GreaterThanOrEqualTo(0).WithMessage("O id da natureza de receita precisa ser maior que zero")
    End Sub
    Private Sub ValidarCodigo()
        ' FluentValidation's NotEmpty fails on a null, empty or whitespace-only string, so a code
        ' of spaces alone is rejected.
        RuleFor(Function(x) x.Codigo).NotEmpty().WithMessage("O código da natureza de receita é obrigatório.")
    End Sub
    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao).NotEmpty().WithMessage("A descrição da natureza de receita é obrigatório.")
    End Sub
    Private Sub Validar()
        ValidarIdPpaNaturezaReceita()
        ValidarCodigo()
        ValidarDescricao()
        ' All the rules must be registered before Validate runs, since Validate checks only the
        ' rules present at that moment; the result is kept in the inherited ValidationResult.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return Me.ValidationResult.IsValid
    End Function
#End Region

End Class

' Links a revenue nature id to a resource source code over a date range, with serialized names
' from the DataMember attributes. EhValido registers the rules in order and then validates the
' instance once. Any failures are left in ValidationResult.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class NaturezaReceitaRestricaoFonteRecurso
    Inherits EntidadeBase(Of NaturezaReceitaRestricaoFonteRecurso)

    Sub New()

    End Sub
#Region "Propriedades"
    <DataMember(Name:="ID_PPANATUREZARECEITA")>
    Public Property IdNaturezaReceita As Int32

    <DataMember(Name:="CD_FONTE_RECURSO")>
    Public Property CodigoFonteRecurso As Short


    <DataMember(Name:="DT_INICIO")>
    Public Property DataInicio As Date


    <DataMember(Name:="DT_FIM")>
    Public Property DataFim As Date
#End Region

#Region "Validações"
    Private Sub ValidarIdPpaNaturezaReceita()
        RuleFor(Function(x) x.IdNaturezaReceita).GreaterThanOrEqualTo(0).WithMessage("O id da natureza de receita do PPA precisa ser maior que zero")
    End Sub
    Private Sub ValidarcdFonteRecurso()
        ' The zero is cast to Short so that it matches the property's type, and a code left at its
        ' default of 0 counts as missing.
        RuleFor(Function(x) x.CodigoFonteRecurso).NotEqual(CType(0, Short)).WithMessage("O código da fonte de recursos é obrigatório.")
    End Sub
    Private Sub ValidardtInicio()
        ' An unassigned Date holds Date.MinValue, so this rule catches a start date that was never
        ' set.
        RuleFor(Function(x) x.DataInicio).NotEqual(Date.MinValue).WithMessage("A data de início é obrigatória.")
    End Sub
    Private Sub ValidardtFim()
        RuleFor(Function(x) x.DataFim).NotEqual(Date.MinValue).WithMessage("A data de fim é obrigatória.")
        ' The two dates of the same instance are compared. Equal start and end dates pass, so a
        ' one-day range is valid.
        RuleFor(Function(x) x.DataInicio).LessThanOrEqualTo(Function(x) x.DataFim).WithMessage("A data de início precisa ser menor que a data fim")
    End Sub
    Private Sub Validar()
        ValidarIdPpaNaturezaReceita()
        ValidarcdFonteRecurso()
        ValidardtInicio()
        ValidardtFim()
        ' Validation runs only here, after every rule has been added.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return Me.ValidationResult.IsValid
    End Function
#End Region

End Class

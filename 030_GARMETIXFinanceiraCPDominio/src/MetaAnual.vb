' Annual target value per managing unit, exercise and line number. EhValido registers three
' FluentValidation rules, runs Validate on the instance, stores the result in the base
' ValidationResult and returns IsValid. Valor is not checked.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class MetaAnual
    Inherits EntidadeBase(Of MetaAnual)

#Region "Propriedades"

    <DataMember(Name:="UNIDADE_GESTORA")>
    Public Property UnidadeGestora As Integer
    <DataMember(Name:="EXERCICIO")>
    Public Property Exercicio As Integer
    <DataMember(Name:="NUM_LINHA")>
    Public Property NumeroLinha As Integer
    <DataMember(Name:="VALOR")>
    Public Property Valor As Decimal

#End Region

#Region "Validações"

    Public Sub ValidarExecicio()
        ' The default 0 fails this rule, so an unset exercise is reported.
        MyBase.RuleFor(Function(x) x.Exercicio).GreaterThan(0).WithMessage("O Exercício não foi informado.")
    End Sub

    Public Sub ValidaUnidadeGestora()
        ' Unlike exercise and line number, zero passes here: UnidadeGestora 0 is accepted, while
        ' -1 fails with this message.
        MyBase.RuleFor(Function(x) x.UnidadeGestora).GreaterThanOrEqualTo(0).WithMessage("A unidade gestora não foi informada.")
    End Sub

    Public Sub ValidarNumLinha()
        MyBase.RuleFor(Function(x) x.NumeroLinha).GreaterThan(0).WithMessage("O número da linha não foi informado.")
    End Sub

    Private Sub Validar()
        Me.ValidarExecicio()
        Me.ValidarNumLinha()
        Me.ValidaUnidadeGestora()
        MyBase.ValidationResult = MyBase.Validate(Me)
    End Sub
    Public Overrides Function EhValido() As Boolean
        Me.Validar()
        Return MyBase.ValidationResult.IsValid
    End Function

#End Region

End Class

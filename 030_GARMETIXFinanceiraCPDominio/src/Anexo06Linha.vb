' Entity for one line of annex 06, holding exercise, line number, description, type and an
' analytic flag under upper-case serialized names. EhValido registers FluentValidation rules
' through the base class, runs Validate on the instance and returns the stored result. Descricao
' has no rule.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class Anexo06Linha
    Inherits EntidadeBase(Of Anexo06Linha)

#Region "Propriedades"

    ''' <summary>
    ''' Left at its default 0, this fails the exercise rule, which requires a value greater than
    ''' zero.
    ''' </summary>
    <DataMember(Name:="EXERCICIO")>
    Public Property Exercicio As Integer
    <DataMember(Name:="NUM_LINHA")>
    Public Property NumeroLinha As Integer
    <DataMember(Name:="DESCRICAO")>
    Public Property Descricao As String
    <DataMember(Name:="TIPO")>
    Public Property Tipo As String
    <DataMember(Name:="ANALITICA")>
    Public Property Analitica As String

#End Region

#Region "Validações"

    Public Sub ValidarExecicio()
        MyBase.RuleFor(Function(x) x.Exercicio).GreaterThan(0).WithMessage("O Exercício não foi informado.")
    End Sub

    Public Sub ValidarAnalitica()
        MyBase.RuleFor(Function(x) x.Analitica).NotNull().NotEmpty().WithMessage("Não foi informado se a linha é analítica ou não.")
    End Sub

    Public Sub ValidarNumLinha()
        MyBase.RuleFor(Function(x) x.NumeroLinha).GreaterThan(0).WithMessage("O número da linha não foi informado.")
    End Sub

    Public Sub ValidarTipo()
        MyBase.RuleFor(Function(x) x.Tipo).NotNull().NotEmpty().WithMessage("O número da linha não foi informado.")
    End Sub

    Private Sub Validar()
        Me.ValidarExecicio()
        Me.ValidarAnalitica()
        Me.ValidarNumLinha()
        Me.ValidarTipo()
        ' Validate runs after the RuleFor calls above, so the result covers those rules.
        ' ValidationResult keeps the result for EhValido and any later reader.
        MyBase.ValidationResult = MyBase.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Me.Validar()
        Return MyBase.ValidationResult.IsValid
    End Function

#End Region

End Class

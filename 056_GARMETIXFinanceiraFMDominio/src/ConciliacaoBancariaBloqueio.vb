' Holds a reconciliation block for one financial product: a date, separate day and month fields,
' and a product code, all checked with FluentValidation rules. EhValido is the entry point. It
' calls Validar, which adds each group of rules and then runs them against the instance itself.
' The outcome is stored in ValidationResult, and its IsValid flag is returned.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class ConciliacaoBancariaBloqueio
    Inherits EntidadeBase(Of ConciliacaoBancariaBloqueio)

    Public Sub New()
    End Sub

#Region "Propriedades"

    <DataMember(Name:="DATA_BLOQUEIO")>
    Public Property DataBloqueio() As DateTime

    <DataMember(Name:="DIA_BLOQUEIO")>
    Public Property DiaBloqueio() As Short

    <DataMember(Name:="MES_BLOQUEIO")>
    Public Property MesBloqueio() As Short

    <DataMember(Name:="ID_PRODUTO_FINANCEIRO")>
    Public Property CodigoProdutoFinanceiro() As Short

#End Region

#Region "Validações"

    ''' <summary>
    ''' DateTime is a value type, so an unset DataBloqueio holds Date.MinValue. It then fails both
    ''' NotEmpty and NotEqual and produces two messages.
    ''' </summary>
    Private Sub ValidarData()
        RuleFor(Function(x) x.DataBloqueio).NotNull().WithMessage("'Data de Bloqueio' não preenchido.")
        RuleFor(Function(x) x.DataBloqueio).NotEmpty().WithMessage("'Data de Bloqueio' não preenchido.")
        RuleFor(Function(x) x.DataBloqueio).NotEqual(Date.MinValue).WithMessage("'Data de Bloqueio' inválida.")
    End Sub

    Private Sub ValidarDia()
        RuleFor(Function(x) x.DiaBloqueio).NotNull().WithMessage("'Dia' não preenchido.")
        RuleFor(Function(x) x.DiaBloqueio).NotEmpty().WithMessage("'Dia' não preenchido.")
        ' Zero fails NotEmpty, and the upper bound lets 31 pass but rejects 32. No rule ties the
        ' day to MesBloqueio, so 31 passes for any month.
        RuleFor(Function(x) x.DiaBloqueio).LessThanOrEqualTo(CShort(31)).WithMessage("'Dia de Bloqueio' inválido.")
    End Sub

    Private Sub ValidarMes()
        RuleFor(Function(x) x.MesBloqueio).NotNull().WithMessage("'Mês' não preenchido.")
        RuleFor(Function(x) x.MesBloqueio).NotEmpty().WithMessage("'Mês' não preenchido.")
        RuleFor(Function(x) x.MesBloqueio).LessThanOrEqualTo(CShort(12)).WithMessage("'Mês' de Bloqueio inválido.")
    End Sub

    Private Sub ValidarProdutoFinanceiro()
        RuleFor(Function(x) x.CodigoProdutoFinanceiro).NotNull().WithMessage("'Produto financeiro' não informado.")
        RuleFor(Function(x) x.CodigoProdutoFinanceiro).NotEmpty().WithMessage("'Produto financeiro' não informado.")
        ' A code of 0 fails both NotEmpty and GreaterThan, giving two messages, while a code of -3
        ' fails only this rule.
        RuleFor(Function(x) x.CodigoProdutoFinanceiro).GreaterThan(CShort(0)).WithMessage("'Produto financeiro' inválido.")
    End Sub

    Private Sub Validar()
        ValidarData()
        ValidarDia()
        ValidarMes()
        ValidarProdutoFinanceiro()

        ' Validate checks the instance against the rules added so far, so every group must be
        ' added before this call.
        ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()

        Return ValidationResult.IsValid
    End Function

#End Region

End Class

' Holds one bank-account movement record: bank, agency, account, ledger account, financial
' product, funding source, movement date and amount, with a serialized key for most fields. It
' checks itself with FluentValidation rules. EhValido calls Validar, which registers the date,
' product, ledger-account and bank rules in that order, then runs Validate(Me) and stores the
' outcome in ValidationResult, whose IsValid is returned.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class PainelDisponibilidadeFinanceira
    Inherits EntidadeBase(Of PainelDisponibilidadeFinanceira)

    ''' <summary>
    ''' Each DataMember Name sets the key used when the property is serialized; ContaBancaria,
    ''' Situacao and SaldoTotal have no such key.
    ''' </summary>
    <DataMember(Name:="cdBanco")>
    Public Property CodigoBanco As Integer
    <DataMember(Name:="Banco")>
    Public Property Banco As String

    <DataMember(Name:="BancoCompleto")>
    Public Property BancoCompleto As String


    Public Property ContaBancaria As String

    <DataMember(Name:="cdContaCorrente")>
    Public Property ContaCorrente As String

    <DataMember(Name:="dgContaCorrente")>
    Public Property DigitoContaCorrente As String

    <DataMember(Name:="cdContaContabil")>
    Public Property ContaContabil As Integer


    <DataMember(Name:="vlMovimento")>
    Public Property Valor As Decimal
    Public Property Situacao As String

    <DataMember(Name:="tipo")>
    Public Property CodigoTipoProdutoFinanceiro As Integer


    Public Property SaldoTotal As Decimal

    <DataMember(Name:="fonteRecurso")>
    Public Property FonteRecurso As String

    <DataMember(Name:="cdfonteRecurso")>
    Public Property CodigoFonteRecurso As Integer

    <DataMember(Name:="nmAplicacao")>
    Public Property NomeAplicacao As String

    <DataMember(Name:="cdAplicacao")>
    Public Property CodigoAplicacao As Integer

    <DataMember(Name:="cdAgencia")>
    Public Property CodigoAgencia As Integer

    <DataMember(Name:="BancoAtivo")>
    Public Property BancoAtivo As String

    <DataMember(Name:="cdTipoMovimento")>
    Public Property CodigoTipoMovimento As Integer

    <DataMember(Name:="dtMovimento")>
    Public Property DataMovimento As Date
    <DataMember(Name:="cdProdutoFinanceiro")>
    Public Property CodigoProdutoFinanceiro As Integer
    <DataMember(Name:="descProdutoFinanceiro")>
    Public Property DescricaoProdutoFinanceiro As String
    <DataMember(Name:="dsConta")>
    Public Property DescricaoContaContabil As String
    <DataMember(Name:="idContaBancaria")>
    Public Property IdContaBancaria As Integer

    Private Sub ValidarDataMovimento()

        ' An unassigned Date holds Date.MinValue, so a movement date that was never set fails this
        ' rule.
        RuleFor(Function(x) x.DataMovimento).NotEqual(Date.MinValue).WithMessage("'Data Movimento' inválida.")

    End Sub

    Private Sub ValidarProdutoFinanceiro()
        ' For an Integer, NotEmpty fails on the default 0 and GreaterThan(0) fails on 0 or below,
        ' so 0 produces both the "não informado" and "inválido" messages, while -5 produces only
        ' "inválido".
        RuleFor(Function(x) x.CodigoProdutoFinanceiro).NotNull().WithMessage("'Produto financeiro' não informado.")
        RuleFor(Function(x) x.CodigoProdutoFinanceiro).NotEmpty().WithMessage("'Produto financeiro' não informado.")
        RuleFor(Function(x) x.CodigoProdutoFinanceiro).GreaterThan(0).WithMessage("'Produto financeiro' inválido.")
    End Sub

    Private Sub ValidarCodigoContaContabil()
        ' Same three-rule pattern as the product code, so a ledger account of 0 reports both
        ' messages.
        RuleFor(Function(x) x.ContaContabil).NotNull().WithMessage("'Conta contábil' não informada.")
        RuleFor(Function(x) x.ContaContabil).NotEmpty().WithMessage("'Conta contábil' não informada.")
        RuleFor(Function(x) x.ContaContabil).GreaterThan(0).WithMessage("'Conta contábil' inválida.")

    End Sub

    Private Sub ValidarCodigoBanco()
        ' A bank code of 0 fails both NotEmpty and GreaterThan, giving two messages.
        RuleFor(Function(x) x.CodigoBanco).NotNull().WithMessage("'Codigo Banco' não informado.")
        RuleFor(Function(x) x.CodigoBanco).NotEmpty().WithMessage("'Codigo Banco' não informada.")
        RuleFor(Function(x) x.CodigoBanco).GreaterThan(0).WithMessage("'Codigo Banco' inválido.")
    End Sub

    Private Sub Validar()
        ValidarDataMovimento()
        ValidarProdutoFinanceiro()
        ValidarCodigoContaContabil()
        ValidarCodigoBanco()
        ' Validate runs only after all four rule groups are registered, so ValidationResult covers
        ' every rule.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        ' Validar must run before IsValid is read, because it refreshes ValidationResult.
        Me.Validar()
        Return ValidationResult.IsValid
    End Function
End Class

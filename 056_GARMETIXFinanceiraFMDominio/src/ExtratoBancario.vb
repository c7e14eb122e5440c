' Validates an imported bank statement: its covered period, import date, user, financial product,
' ledger account and management unit. The final balance, user name and movement dates have no
' rules. Each Validar* method registers rules with RuleFor. Validar adds all seven groups, runs
' Validate on this instance and keeps the outcome in ValidationResult. EhValido returns that
' outcome as a Boolean, and the Portuguese messages stay available in ValidationResult.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization
Imports FluentValidation

Public Class ExtratoBancario
    Inherits EntidadeBase(Of ExtratoBancario)

#Region " Propriedades "

    <DataMember(Name:="DATA_INICIAL")>
    Public Property DataInicial() As Date

    <DataMember(Name:="DATA_FINAL")>
    Public Property DataFinal() As Date

    <DataMember(Name:="DATA_IMPORTACAO")>
    Public Property DataImportacao() As Date

    ''' <summary>
    ''' No rule covers this balance, so any value passes validation, including zero or a negative
    ''' amount.
    ''' </summary>
    <DataMember(Name:="VALOR_SALDO_FINAL")>
    Public Property ValorSaldoFinal() As Decimal

    <DataMember(Name:="CD_USUARIO")>
    Public Property CodigoUsuario() As Int32

    <DataMember(Name:="ID_PRODUTO_FINANCEIRO")>
    Public Property IdProdutoFinanceiro() As Int32

    <DataMember(Name:="NOME_USUARIO")>
    Public Property NomeUsuario As String

    <DataMember(Name:="DATA_INICIAL_MOVIMENTACAO")>
    Public Property DataInicialMovimentacao() As Date

    <DataMember(Name:="DATA_FINAL_MOVIMENTACAO")>
    Public Property DataFinalMovimentacao() As Date

    <DataMember(Name:="CODIGO_CONTA_CONTABIL")>
    Public Property CodigoContaContabil() As Int32

    <DataMember(Name:="CODIGO_UNIDADE_GESTORA")>
    Public Property CodigoUnidadeGestora() As Int16

#End Region

#Region " Validações da Entidade "

    Private Sub ValidarDataInicial()
        RuleFor(Function(x) x.DataInicial).NotNull().WithMessage("'Data Inicial' não preenchido.")
        RuleFor(Function(x) x.DataInicial).NotEmpty().WithMessage("'Data Inicial' não preenchido.")
        RuleFor(Function(x) x.DataInicial).NotEqual(Date.MinValue).WithMessage("'Data Inicial' inválida.")
    End Sub

    ''' <summary>
    ''' DataFinal has no MinValue rule, so only NotEmpty rejects the default date. The comparison
    ''' reads DataInicial from the same instance. An end one day before the start fails, while equal
    ''' values pass, so a one-day period is allowed. If both dates are unset, the comparison passes
    ''' but NotEmpty still fails.
    ''' </summary>
    Private Sub ValidarDataFinal()
        RuleFor(Function(x) x.DataFinal).NotNull().WithMessage("'Data Final' não preenchido.")
        RuleFor(Function(x) x.DataFinal).NotEmpty().WithMessage("'Data Final' não preenchido.")
        RuleFor(Function(x) x.DataFinal).GreaterThanOrEqualTo(Function(x) x.DataInicial).WithMessage("'Data Final' menor que 'Data Inicial'.")
    End Sub

    Private Sub ValidarDataImportacao()
        RuleFor(Function(x) x.DataImportacao).NotNull().WithMessage("'Data de Importação' não preenchido.")
        RuleFor(Function(x) x.DataImportacao).NotEmpty().WithMessage("'Data de Importação' não preenchido.")
        RuleFor(Function(x) x.DataImportacao).NotEqual(Date.MinValue).WithMessage("'Data de Importação' inválido.")
    End Sub

    Private Sub ValidarUsuario()
        RuleFor(Function(x) x.CodigoUsuario).NotNull().WithMessage("'Usuário' não preenchido.")
        RuleFor(Function(x) x.CodigoUsuario).NotEmpty().WithMessage("'Usuário' não preenchido.")
        RuleFor(Function(x) x.CodigoUsuario).GreaterThan(0).WithMessage("'Usuário' inválido.")
    End Sub

    Private Sub ValidarProdutoFinanceiro()
        RuleFor(Function(x) x.IdProdutoFinanceiro).NotNull().WithMessage("'Produto financeiro' não informado.")
        RuleFor(Function(x) x.IdProdutoFinanceiro).NotEmpty().WithMessage("'Produto financeiro' não informado.")
        RuleFor(Function(x) x.IdProdutoFinanceiro).GreaterThan(0).WithMessage("'Produto financeiro' inválido.")
    End Sub

    Private Sub ValidarCodigoContaContabil()
        RuleFor(Function(x) x.CodigoContaContabil).NotNull().WithMessage("'Conta contábil' não informada.")
        RuleFor(Function(x) x.CodigoContaContabil).NotEmpty().WithMessage("'Conta contábil' não informada.")
        RuleFor(Function(x) x.CodigoContaContabil).GreaterThan(0).WithMessage("'Conta contábil' inválida.")
    End Sub

    ''' <summary>
    ''' Unlike the other codes, zero is accepted here because there is no NotEmpty rule. A value of
    ''' 0 passes and -1 fails with the invalid message. NotNull cannot fail on a non-nullable Int16.
    ''' </summary>
    Private Sub ValidarCodigoUnidadeGestora()
        RuleFor(Function(x) x.CodigoUnidadeGestora).NotNull().WithMessage("'Unidade Gestora' não informada.")
        RuleFor(Function(x) x.CodigoUnidadeGestora).GreaterThanOrEqualTo(0S).WithMessage("'Unidade Gestora' inválida.")
    End Sub

    Private Sub Validar()
        ValidarDataInicial()
        ValidarDataFinal()
        ValidarDataImportacao()
        ValidarUsuario()
        ValidarProdutoFinanceiro()
        ValidarCodigoContaContabil()
        ValidarCodigoUnidadeGestora()

        ' All registered rules run together at this point, so the DataFinal comparison uses the
        ' DataInicial value current at this call.
        ValidationResult = Validate(Me)
    End Sub

    ''' <summary>
    ''' Validar runs again on every call, so the returned flag reflects the property values at the
    ''' time of the call.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

#End Region

End Class

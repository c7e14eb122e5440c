' Option Strict On makes this file reject implicit narrowing conversions and late binding. The
' class holds one panel row: bank and account identification, product and funding source codes,
' per-type totals, debits, credits and balances. Clone returns a new instance with each of its 33
' properties assigned one by one. All of them are value types or Strings, so the copy can be
' changed without touching the source.
Option Strict On

Public Class PainelDisponibilidadeFinanceiraViewModel
    Implements ICloneable


    Public Property Banco As String
    Public Property BancoCompleto As String
    Public Property CodigoBanco As Integer
    Public Property ContaBancaria As String
    Public Property ContaCorrente As String
    Public Property ContaContabil As Integer

    Public Property Valor As Decimal

    Public Property Situacao As String

    Public Property CodigoTipoProdutoFinanceiro As Integer
    Public Property SaldoTotal As Decimal
    Public Property SaldoTotalAnterior As Decimal

    Public Property FonteRecurso As String
    Public Property NomeAplicacao As String
    Public Property CodigoAgencia As Integer

    ''' <summary>
    ''' The per-kind totals are independent fields, and nothing in this class derives one from
    ''' another, so whoever fills the row must set each one.
    ''' </summary>
    Public Property TotalTipoMovimento As Decimal
    Public Property TotalTipoPoupanca As Decimal
    Public Property TotalTipoCDB As Decimal
    Public Property TotalTipoTitulosPublico As Decimal
    Public Property TotalTipoFundosInvestimento As Decimal
    Public Property TotalTipoOutrasAplicacoes As Decimal

    ''' <summary>
    ''' Debits, credits and the accounting balance are stored as given rather than computed here.
    ''' </summary>
    Public Property TotalDebitos As Decimal
    Public Property TotalCreditos As Decimal
    Public Property SaldoContabil As Decimal

    Public Property CodigoAplicacao As Integer
    Public Property CodigoFonteRecurso As Integer

    Public Property BancoAtivo As String

    Public Property CodigoTipoMovimento As Integer
    Public Property DataMovimento As Date

    Public Property CodigoProdutoFinanceiro As Integer
    Public Property DescricaoProdutoFinanceiro As String
    Public Property DescricaoContaContabil As String
    Public Property DigitoContaCorrente As String
    Public Property IdContaBancaria As Integer


    ''' <summary>
    ''' Under Option Strict On, callers must cast the Object result with DirectCast or CType before
    ''' they can use the row's properties.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim copy = New PainelDisponibilidadeFinanceiraViewModel()
        ' The assignments are grouped like the declarations. A new property needs a matching line
        ' here, or the copy leaves it at its default, for example 0 for an Integer or Nothing for
        ' a String.
        With copy
            .Banco = Banco
            .BancoCompleto = BancoCompleto
            .CodigoBanco = CodigoBanco
            .ContaBancaria = ContaBancaria
            .ContaCorrente = ContaCorrente
            .ContaContabil = ContaContabil
            .Valor = Valor
            .Situacao = Situacao

            .CodigoTipoProdutoFinanceiro = CodigoTipoProdutoFinanceiro
            .SaldoTotal = SaldoTotal
            .SaldoTotalAnterior = SaldoTotalAnterior

            .FonteRecurso = FonteRecurso
            .CodigoFonteRecurso = CodigoFonteRecurso
            .NomeAplicacao = NomeAplicacao
            .CodigoAplicacao = CodigoAplicacao
            .CodigoAgencia = CodigoAgencia

            .TotalTipoMovimento = TotalTipoMovimento
            .TotalTipoPoupanca = TotalTipoPoupanca
            .TotalTipoCDB = TotalTipoCDB
            .TotalTipoTitulosPublico = TotalTipoTitulosPublico
            .TotalTipoFundosInvestimento = TotalTipoFundosInvestimento
            .TotalTipoOutrasAplicacoes = TotalTipoOutrasAplicacoes

            .TotalDebitos = TotalDebitos
            .TotalCreditos = TotalCreditos
            .SaldoContabil = SaldoContabil
            .BancoAtivo = BancoAtivo
            .CodigoTipoMovimento = CodigoTipoMovimento
            .DataMovimento = DataMovimento
            .CodigoProdutoFinanceiro = CodigoProdutoFinanceiro
            .DescricaoProdutoFinanceiro = DescricaoProdutoFinanceiro
            .DescricaoContaContabil = DescricaoContaContabil
            .DigitoContaCorrente = DigitoContaCorrente
            .IdContaBancaria = IdContaBancaria
        End With

        Return copy
    End Function

End Class

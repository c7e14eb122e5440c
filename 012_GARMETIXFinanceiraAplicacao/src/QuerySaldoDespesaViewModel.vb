' Groups the Decimal figures returned by an expense balance query into one object. It computes
' nothing, and every figure stays 0 until a caller or mapper assigns it, so an unfilled field
' looks like a true zero balance.
Imports System.ComponentModel.DataAnnotations
Imports SULib.Extensao

Public Class QuerySaldoDespesaViewModel

    Public Property SomaSaldoDotacao As Decimal
    Public Property Orcado As Decimal
    Public Property Suplementado As Decimal
    Public Property CreditoExtraOrd As Decimal
    Public Property CreditoEspecial As Decimal
    Public Property SaldoOrcado As Decimal
    Public Property Saldo As Decimal
    Public Property SaldoBloqueado As Decimal
    Public Property SaldoEmLiquidacaoDisponivel As Decimal
    Public Property SaldoLiquidadoDisponivel As Decimal
    Public Property SaldoPagoMenosEstorno As Decimal
    Public Property SaldoReservaDeDotacaoMenosEstorno As Decimal
    Public Property SaldoEmpenhadoLiquido As Decimal


End Class

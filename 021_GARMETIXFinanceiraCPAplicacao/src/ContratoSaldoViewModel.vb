''' <summary>
''' Serializable data holder for five decimal balance amounts: previous, credit, debit, current and
''' vlSaldoALiquidar; it contains no logic.
''' </summary>
<Serializable>
Public Class ContratoSaldoViewModel

    Public Property vlSaldoAnterior As Decimal

    Public Property vlCredito As Decimal

    Public Property vlDebito As Decimal

    Public Property vlSaldoAtual As Decimal

    Public Property vlSaldoALiquidar As Decimal

End Class

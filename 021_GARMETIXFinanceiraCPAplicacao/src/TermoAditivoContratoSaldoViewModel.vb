''' <summary>
''' Serializable holder of four decimal balances, matching ContratoSaldoViewModel except that it has
''' no vlSaldoALiquidar.
''' </summary>
<Serializable>
Public Class TermoAditivoContratoSaldoViewModel

    Public Property vlSaldoAnterior As Decimal

    Public Property vlCredito As Decimal

    Public Property vlDebito As Decimal

    Public Property vlSaldoAtual As Decimal

End Class

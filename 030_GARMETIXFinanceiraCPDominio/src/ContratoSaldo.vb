''' <summary>
''' Holds a contract's balance figures as plain decimals with no logic linking them.
''' </summary>
Public class ContratoSaldo


    Public Property vlSaldoAnterior As Decimal
    Public Property vlCredito As Decimal
    Public Property vlDebito As Decimal
    Public Property vlSaldoAtual As Decimal
	Public Property vlSaldoALiquidar As Decimal
End Class

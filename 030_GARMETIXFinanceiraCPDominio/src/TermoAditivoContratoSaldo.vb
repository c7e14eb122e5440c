''' <summary>
''' Holds a contract amendment's balance figures as plain decimals with no logic linking them.
''' </summary>
Public class TermoAditivoContratoSaldo


    Public Property vlSaldoAnterior As Decimal
    Public Property vlCredito As Decimal
    Public Property vlDebito As Decimal
    Public Property vlSaldoAtual As Decimal

End Class

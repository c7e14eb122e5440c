''' <summary>
''' Balance for one lotação, keyed by an Integer code where TypLotacao uses a String.
''' </summary>
Public Structure TypSaldoPorLotacao
    Dim cdLotacao As Integer
    Dim vlSaldoLotacao As Double
End Structure

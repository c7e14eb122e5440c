''' <summary>
''' Computes a projected balance from a value, a current balance and a balance nature, and chooses
''' the nature that a projected balance should carry.
''' </summary>
Public Interface ISaldoProjetado

    Function CalcularValor(ByVal parValor As Double, _
                           ByVal parValorSaldo As Double, _
                           ByVal parNaturezaSaldo As enuNaturezaSaldo) As Double

    Function DefinirNatureza(ByVal parValorSaldoProjetado As Double, _
                             ByVal parNaturezaConta As enuNaturezaSaldo) As enuNaturezaSaldo

End Interface

Public Enum TipoOperacaoLiquidacao

    ''' <summary>
    ''' enuIndefinido is -1, so an unset field reads as enuLiquidacao, not as undefined.
    ''' </summary>
    enuIndefinido = -1
    enuLiquidacao = 0
    enuEstorno = 1

    ' Names used by the liquidation documents' data and application layers.
    Liquidacao = enuLiquidacao
    LiquidaConta = enuLiquidacao
    Estorno = enuEstorno
    EstornaConta = enuEstorno
    ' CP's liquidation document form: issue and reversal (its cboEstorno).
    EmissaoLiquidacao = enuLiquidacao
    EstornoLiquidacao = enuEstorno
    Estornolquidacao = enuEstorno
End Enum

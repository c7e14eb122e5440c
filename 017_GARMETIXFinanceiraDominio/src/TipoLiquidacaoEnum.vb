Public Enum TipoLiquidacaoEnum

    ''' <summary>
    ''' enuIndefinido is -1, so an unset field reads as enuOrcamentario. enuIndefinido must be
    ''' assigned explicitly.
    ''' </summary>
    enuIndefinido = -1
    enuOrcamentario = 0
    enuRestos = 1
    enuExtraOrcamentario = 2

    ' Kinds of liquidation named by the liquidation documents' layers: the ordinary and the restos
    ' ones point at the types above; subempenho, accountability and advance continue from 3.
    Liquidacao = enuOrcamentario
    LiquidacaoRestos = enuRestos
    LiquidacaoSubempenho = 3
    PrestacaoContas = 4
    AdiantamentoPrestar = 5
    ' Other names callers give these members
    Restos = enuRestos
End Enum

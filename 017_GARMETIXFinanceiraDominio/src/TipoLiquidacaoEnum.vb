Public Enum TipoLiquidacaoEnum

    ''' <summary>
    ''' enuIndefinido is -1, so an unset field reads as enuOrcamentario. enuIndefinido must be
    ''' assigned explicitly.
    ''' </summary>
    enuIndefinido = -1
    enuOrcamentario = 0
    enuRestos = 1
    enuExtraOrcamentario = 2

End Enum

''' <summary>
''' Financial transfer programming step: the PI, an addition, or a reduction.
''' </summary>
Public Enum enuTipoProgramacaoTransfFinanceira
    enuTipoProgramacaoTransfFin_PI = 1
    enuTipoProgramacaoTransfFin_Adicao = 2
    enuTipoProgramacaoTransfFin_Reducao = 3
End Enum

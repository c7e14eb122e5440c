''' <summary>
''' Deadline operation codes 5 (DILATACAO) and 6 (REDUCAO); every value below 5 is unnamed.
''' </summary>
Public Enum enuTipoOperacaoPrazo
    DILATACAO = 5
    REDUCAO = 6
End Enum

''' <summary>
''' Value change codes 1 to 3 for TCEMG, stored as a 16-bit Short instead of an Integer.
''' </summary>
Public Enum enuTipoOperacaoValorTCEMG As Short
    ACRESCIMO = 1
    DECRESCIMO = 2
    SEM_ALTERACAO = 3
End Enum

''' <summary>
''' TCERS value operation codes, with gaps: 1, 12 to 14, 16 and 18.
''' </summary>
Public Enum enuTipoOperacaoValorTCERS
    ACRESCIMO_QUANTITATIVO = 1
    REEQUILIBRIO_ECONOMICO = 12
    REAJUSTAMENTO_PRECOS = 13
    RENOVACAO_CONTRATUAL = 14
    REDUCAO_QUANTITATIVO = 16
    REPACTUACAO = 18
End Enum

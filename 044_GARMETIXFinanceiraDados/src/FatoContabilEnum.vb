''' <summary>
''' Fatos contábeis (CONTABILIZACAO_FILA.FATO_CONTABIL) que ordenam a fila de contabilização. O
''' código é o que o nome traz (82 e 83 os dá o comentário de quem os usa); os que o nome não
''' traz seguem do 84.
''' </summary>
Public Enum FatoContabilEnum As Integer
    EMPENHO = 84
    LIQ_11 = 11
    LIQ_24 = 24
    LIQ_26 = 26
    LIQ_57 = 57
    REEMBOLSO_PARCELAMENTO_D_OU_GP = 82
    ENCARGO_TRANSIT_DIRE_INDIR_D_OU_GP = 83
    PAG_PREV = 85
    PAG_038 = 38
    PAG_INDEVIDO_INSS = 86
    PAG_TRANSIT_DIRE_INDIR = 87
    ARRECADACAO_549 = 549
    ARR_DIVBEN_563 = 563
    ARR_DIVBEN_564 = 564
    ARR_DIVBEN_565 = 565
End Enum

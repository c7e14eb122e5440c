''' <summary>
''' These are stored module codes with gaps. List order is not value order: 22 follows 50.
''' </summary>
Public Enum enumModulo
    MODULO_NENHUM = 0
    MODULO_CPWIN = 1
    MODULO_CPWIN7 = 8
    MODULO_ORCETIL = 10
    MODULO_IAWIN = 11
    MODULO_STWIN = 12
    MODULO_RFFIW = 13
    MODULO_CPWINADM = 14
    MODULO_PLLDO = 18
    MODULO_PLLOA = 19
    MODULO_PLPPA = 20
    MODULO_ADM_DESPESA = 50
    MODULO_ATUALIZACAO_EXERCICIOS = 22
    ' The CP module under the name of the module lists (modFuncoesGerais.28).
    MODULO_CP = MODULO_CPWIN

End Enum

Public Enum enumQuadrosAnexo12
    ''' <summary>
    ''' Zero is the default of any unset variable of this enum type.
    ''' </summary>
    QUADRO_NAOADICIONA = 0
    QUADRO_RECEITAS = 1
    QUADRO_SALDOS_EXERCICIOS_ANTERIORES = 2
    QUADRO_DESPESAS = 3
    QUADRO_RESTOS = 4
    QUADRO_RESTOS_NAOPROCESSADOS = 5
    QUADRO_RESTOS_PROCESSADOS_NPLIQUIDADOS = 6
End Enum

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
    ' CP's modAnexo12 names (.17, .24): the revenue, prior-year balances and expense tables, none
    qNENHUM = QUADRO_NAOADICIONA
    eQuadroNenhum = QUADRO_NAOADICIONA
    eQuadroReceita = QUADRO_RECEITAS
    eQuadroReceitaExercicioAnterior = QUADRO_SALDOS_EXERCICIOS_ANTERIORES
    eQuadroDespesa = QUADRO_DESPESAS
End Enum

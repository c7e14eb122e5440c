''' <summary>
''' Four subject group codes numbered 1 to 4, so an unset variable (zero) names no group.
''' </summary>
Public Enum enuTipoGruposAssunto
    enuTGANaturezaReceita = 1
    enuTGANaturezaDespesa = 2
    enutGAPlanoContas = 3
    enuTGAImplantacaoSaldos = 4
End Enum

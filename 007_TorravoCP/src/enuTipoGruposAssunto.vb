''' <summary>
''' Subject-group kind: revenue nature, expense nature, chart of accounts or balance setup, 1 to 4.
''' </summary>
Public Enum enuTipoGruposAssunto
    enuTGANaturezaReceita = 1
    enuTGANaturezaDespesa = 2
    enutGAPlanoContas = 3
    enuTGAImplantacaoSaldos = 4
End Enum

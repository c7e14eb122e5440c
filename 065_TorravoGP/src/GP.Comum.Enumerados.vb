''' <summary>
''' Numbers the integration movement kinds explicitly from 1 to 12. No member has 7, so a stored 7
''' reads back without a name.
''' </summary>
Public Enum enuTipoMovimentoIntegracaoGP

    EmpenhoOrcamentario = 1
    EmpenhoPatronalOrcamentario = 2
    EmpenhoExtraOrcamentario = 3
    Descontos = 4
    ReceitasOrcamentariasRetencao = 5
    LiquidoFolha = 6
    EmpenhoPatronalExtraOrcamentario = 8
    RetencaoReceitaExtraDocumentoExtra = 9
    RetencaoReceitaOrcamentariaDocumentoExtra = 10
    EmpenhoPatronalOrcamentarioES = 11
    DescontosES = 12

End Enum

''' <summary>
''' Destination codes for annexes 13 to 17 plus 999 for the others, and source codes in which each
''' group member is its base source plus 100.
''' </summary>
Public Enum enuDestinoClassificacao
    enudestinoANEXO13 = 13
    enudestinoANEXO14 = 14
    enudestinoANEXO15 = 15
    enudestinoANEXO16 = 16
    enudestinoANEXO17 = 17
    enudestinoOUTROS = 999
End Enum
Public Enum enuFonteClassificacao
    enufonteSISTEMA = 9
    enufonteRECEITA = 1
    enufontEDESPESA = 2
    enufonteCONTABILIDADE = 3
    enufonteRESTOSAPAGAR = 4
    enufonteSQL = 5
    enufonteRegra = 50

    ''' <summary>
    ''' enufonteGrupoSistema reuses 9, the value of enufonteSISTEMA, so 9 names both; elsewhere
    ''' RECEITA 1 becomes GrupoReceita 101.
    ''' </summary>
    enufonteGrupoSistema = 9
    enufonteGrupoReceita = 101
    enufonteGrupoDespesa = 102
    enufonteGrupoContabilidade = 103
    enufonteGrupoRestosAPagar = 104
    enufonteGrupoSQL = 105

End Enum

''' <summary>
''' Management-unit (UG) scopes for a query, coded 1 to 15 with no gaps. Todas is 5, in the middle,
''' so a code's size says nothing about how wide its set is.
''' </summary>
Public Enum enuTipoGrupoUnidadeGestora
    SomenteUG = 1
    SomenteGrupo = 2
    MenosDireta = 3
    MenosConsolidado = 4
    Todas = 5
    SomenteUGeConsolidadoeCentralizado = 6
    TodasCentralizadas = 7
    SomenteUGCentralizadas = 8
    SomenteAutonomas = 9
    ComPermissaoImportacaoMSC = 10
    SomenteUGeConsolidadoSemAutonoma = 11
    SomenteUGeConsolidado = 12
    PrestacaoDeConta = 13
    SomenteDescentralizadas = 14
    Reinf = 15

End Enum

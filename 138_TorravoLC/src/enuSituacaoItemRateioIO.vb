Public Enum enuSituacaoItemRateioIO
    SemRateio = 1
    RateioPendenteGravacao = 2    
    RateioPendenteExclusao = 3
    ComRateioGravado = 4    
    RateioDivergenteAdjudicacao = 5
    ''' <summary>
    ''' Bloqueado, BloqueadoReqAnterior and BloqueadoExercicioPosterior hold 6 to 8.
    ''' </summary>
    Bloqueado = 6
    BloqueadoReqAnterior = 7
    BloqueadoExercicioPosterior = 8    
End Enum

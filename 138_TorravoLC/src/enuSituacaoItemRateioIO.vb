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
    ' The names the split form and its query give the same states (by the texts the form shows).
    NaoRateado = SemRateio
    Digitado = RateioPendenteGravacao
    Excluido = RateioPendenteExclusao
    RateioAlterado = RateioPendenteExclusao
    Gravado = ComRateioGravado
    RateioEmitido = ComRateioGravado
    Divergente = RateioDivergenteAdjudicacao
    ItemJaMovimentado = Bloqueado
    BloqueadoReqEmpAnterior = BloqueadoReqAnterior
    RateioEmitidoAnteriormente = BloqueadoReqAnterior
    BloqueadoRequisicao = BloqueadoExercicioPosterior
    MovimentacaoSaldoNegativoExercicioPosterior = BloqueadoExercicioPosterior
End Enum

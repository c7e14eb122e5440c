''' <summary>
''' How an exam's vacancies are distributed (tipoDistribuicaoVagas): 1 is by unit of lotação, the one kind
''' for which ConcursoProcessoSeletivoEspecialidadeDtoValidator asks no local de distribuição.
''' </summary>
Public Enum DominioTipoDistribuicaoVagas
    UnidadeDeLotacao = 1
End Enum

''' <summary>
''' Approval states, one set per approval type. The budget uses 0 to 3, where 3 (approved by the
''' legislature) comes before 2 (approve and post). The schedule and the programming reuse 0 to 2.
''' </summary>
Public Enum enumSituacaoAprovacao

    enuOrcamentoPropostaInicial = 0
    enuOrcamentoRevisadaOrgaoMunicipal = 1
    enuOrcamentoAprovadaLegislativo = 3
    enuOrcamentoAprovaContabiliza = 2

    enuCronogramaElaboracao = 0
    enuCronogramaAprovaPublica = 1
    enuCronogramaContabiliza = 2

    enuProgramacaoElaboracao = 0
    enuProgramacaoAprovaPublica = 1
    enuProgramacaoContabiliza = 2

End Enum

''' <summary>
''' The CP process types that funTipoProcessoLicitatorioCP gives an LC process, under the names it
''' uses; each is the code of enuTipoProcessoCP (modCPLIBINT) with the same meaning: a waiver by
''' limit (electronic or not), a waiver by justification or for a public consortium, an
''' inexigibility with its credentialing, public call and carona, and the bidding modalities
''' (those of Lei 14.133 apart).
''' </summary>
Friend Enum enuTipoProcessoLicitatorioCP As Short
    Licitacao = modCPLIBINT.enuTipoProcessoCP.DISPENSA_LIMITE
    Eletronica = modCPLIBINT.enuTipoProcessoCP.DISPENSA_LIMITE_ELETRONICA
    Licitacao44 = modCPLIBINT.enuTipoProcessoCP.DISPENSA_JUSTIFICATIVA
    LicitacaoConsorcioPublico = modCPLIBINT.enuTipoProcessoCP.CONSORCIO
    Credenciamento = modCPLIBINT.enuTipoProcessoCP.inexigibilidade
    Credenciamento11 = modCPLIBINT.enuTipoProcessoCP.INEXIGIBILIDADE_CREDENCIAMENTO
    CredenciamentoComEnquadramento = modCPLIBINT.enuTipoProcessoCP.CHAMAMENTO_PUBLICO_CREDENCIAMENTO_ESTADO_RS_2018
    Credenciamento11ComEnquadramento = modCPLIBINT.enuTipoProcessoCP.CARONA
    ConcorrenciaNormal = modCPLIBINT.enuTipoProcessoCP.CONCORRENCIA
    Tomada = modCPLIBINT.enuTipoProcessoCP.TOMADA_PRECOS
    Convite = modCPLIBINT.enuTipoProcessoCP.CONVITE
    ConcursoLilao = modCPLIBINT.enuTipoProcessoCP.CONCURSO
    LeilaoRemate = modCPLIBINT.enuTipoProcessoCP.LEILAO
    PregaoPresencial = modCPLIBINT.enuTipoProcessoCP.PREGAO
    RegistroPreco = modCPLIBINT.enuTipoProcessoCP.PREGAO_RP
    PregaoEletronico_Outrasmodalidades = modCPLIBINT.enuTipoProcessoCP.PREGAO_ELETRONICO
    RegistroPreco_eletronica = modCPLIBINT.enuTipoProcessoCP.PREGAO_RP_ELETRONICO
    Concorrencia = modCPLIBINT.enuTipoProcessoCP.CONCORRENCIA_LEI_14133_PRESENCIAL
    ConcorrenciaEletronica = modCPLIBINT.enuTipoProcessoCP.CONCORRENCIA_LEI_14133_ELETRONICA
    PregaoPresencialNovo = modCPLIBINT.enuTipoProcessoCP.PREGAO_LEI_14133_PRESENCIAL
    PregaoEletronico = modCPLIBINT.enuTipoProcessoCP.PREGAO_LEI_14133_ELETRONICA
End Enum

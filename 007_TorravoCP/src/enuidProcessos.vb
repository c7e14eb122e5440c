''' <summary>
''' Values are stored process codes spread from 0 to 5600, not a sequence. A new member needs a
''' number not already used here.
''' </summary>
Public Enum enuidProcessos


    enuExcluir = 5500
    enuConsultar = 5501
    enuPropriedades = 5502

    'Solicita(envia) para aprovação e avaliação do legislativo (Não me recordo se foi Aprovação ou Avaliação)
    enuEnviarLegislativo = 1200

    'Aprovação do Legislativo
    enuAprovar = 1

    'Arquivamento do projeto de lei pelo legislativo
    enuArquivarLegislativo = 3100

    'Arquivamento do projeto de lei pelo executivo
    enuArquivarExecutivo = 3200

    enuReabrir = 5504

    'Rejeição do projeto de lei pelo legislativo
    enuRevisar = 3

    enuConcluir = 5503

    'Envio do PL da LOA/LDO/PPA (estado atual em inclusão de emenda) para o Legislativo
    enuEmInclusaoEmendas = 1300

    'PROCESSOS DO EXECUTIVO (OBSOLETOS?)
    enuEmElaboracao = 0
    enuAlteraFundamentoLegal = 5600
    ' Other names callers give these members (139: frmHistoricoAlteracoesLegais' captions,
    ' frmAcompAlteracoesLegais' buttons and its subExecutarProcesso)
    prcEnviaLegislativo = enuEnviarLegislativo
    prcAprovacao = enuAprovar
    prcArquivamentoLegislativo = enuArquivarLegislativo
    prcArquivamentoExecutivo = enuArquivarExecutivo
    prcReabertura = enuReabrir
    prcRevisao = enuRevisar
    prcConcluirProcesso = enuConcluir
    cpProcessoEnviarLegislativo = enuEnviarLegislativo
    cpProcessoAprovar = enuAprovar
    cpProcessoReabrir = enuReabrir
    cpProcessoRevisar = enuRevisar
    cpProcessoConcluir = enuConcluir
    cpProcessoExcluirAlteracao = enuExcluir
    cpProcessoConsultarAlteracao = enuConsultar
    cpEnviaLegislativo = enuEnviarLegislativo
    cpAprova = enuAprovar
    cpReabreAlteracao = enuReabrir
    cpAnalistaRevisa = enuRevisar
    cpConclui = enuConcluir
    cpPropriedades = enuPropriedades
End Enum

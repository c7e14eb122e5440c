''' <summary>
''' The kinds funProximoProcesso (modLCLIB.29) numbers by: the platform of the database, the
''' message styles, the kind of register and the modality of a bidding or of a market survey. Each
''' stands for the value LC keeps for it elsewhere.
''' </summary>
Public Module ModEnum

    Public Enum tpPlataforma
        tpPlataformaSQLServer = 2
        Access = 1
        SQL_Server = 2
        Oracle_ODBC = 3
    End Enum

    Public Enum SUMsgBoxStyle
        msOK = MsgBoxStyle.OkOnly
        msCritical = MsgBoxStyle.Critical
        msExclamation = MsgBoxStyle.Exclamation
    End Enum

    ''' <summary>
    ''' 0 is the survey (pesquisa) sequence, as funProximoProcesso reads it; the others are the
    ''' process types (enuTipoProcesso) and the informal survey, which takes the reservation
    ''' sequence.
    ''' </summary>
    Public Enum TipoCadastro
        tpModalidadeDispensa = modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_LIMITE
        tpDispensa = modEnuProcessoLC.enuTipoProcesso.DISPENSA_POR_JUSTIFICATIVA
        tpModalidadeInexigibilidade = modEnuProcessoLC.enuTipoProcesso.inexigibilidade
        tpLicitacao = modEnuProcessoLC.enuTipoProcesso.Licitatorio
        tpPesquisaInformal = 5
    End Enum

    Public Enum TipoPesquisaMercado
        pmInexigibilidade = modEnuProcessoLC.enuTipoModalidade.NENHUMA
        pmChamamentoPublico = modEnuProcessoLC.enuTipoModalidade.CHAMAMENTO_CREDENCIAMENTO
    End Enum

    ''' <summary>The bidding modalities (enuTipoModalidade); the three not in it follow it.</summary>
    Public Enum TipoLicitacao
        tpConcorrencia = modEnuProcessoLC.enuTipoModalidade.CONCORRENCIA
        tpTomadaPrecos = modEnuProcessoLC.enuTipoModalidade.TOMADA_PRECO
        tpConvite = modEnuProcessoLC.enuTipoModalidade.CONVITE
        tpConcurso = modEnuProcessoLC.enuTipoModalidade.CONCURSO
        tpLeilao = modEnuProcessoLC.enuTipoModalidade.LEILAO
        tpPregao = modEnuProcessoLC.enuTipoModalidade.PREGAO
        tpConcorrenciaInternacional = 9
        tpRDC = 10
        tpCartaConvite = 11
    End Enum

End Module

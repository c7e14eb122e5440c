''' <summary>
''' Builds a select that returns every process column plus its complement's fields and the modality
''' description. The complement is left-joined. The modality must match eight process attributes,
''' two of them read through COALESCE. A process with no matching modality drops out, and a process
''' that matches several modalities is repeated.
''' </summary>
Public Class clsView_VW_PROCESSO_LICITATORIO : Inherits Global.[AS].Comum.clsViewBase

    Protected Overrides Sub AdicionaSQL(query As Global.[AS].Comum.clsQuery)

        ' P.* is expanded by the database, so columns added to PROCESSOLICITATORIO appear in the
        ' view without any change to this code.
        query.Append("SELECT P.*")
        query.Append("     , PC.FK_CARACTERISTICA_OBJETO")
        query.Append("     , PC.FL_PERMITE_SUBCONTRATACAO")
        query.Append("     , PC.FK_TIPO_FUNDAMENTACAO")
        query.Append("     , PC.NR_ARTIGO")
        query.Append("     , PC.DS_INCISO")
        query.Append("     , PC.DS_LEI")
        query.Append("     , PC.FL_PERMITE_CONSORCIO")
        query.Append("     , PC.TP_FORNECIMENTO")
        query.Append("     , PC.NR_ADESAO")
        query.Append("     , PC.DT_ADESAO")
        query.Append("     , PC.NR_LICITACAO_ORIGINAL")
        query.Append("     , PC.DT_ANO_LICITACAO_ORIGINAL")
        query.Append("     , PC.NR_ATA_RP_ORIGINAL")
        query.Append("     , PC.DT_ATA_RP_ORIGINAL")
        query.Append("     , PC.TP_ATUACAO")
        query.Append("     , PC.CNPJ_ORGAO_GERENCIADOR")
        query.Append("     , PC.FL_ORCAMENTO_SIGILOSO")
        query.Append("     , PC.TP_NIVEL_JULGAMENTO")
        query.Append("     , PC.NR_PROCESSO_ORIGEM_CONSORCIO")
        query.Append("     , PC.DT_ANO_PROCESSO_ORIGEM_CONSORCIO")
        query.Append("     , PC.CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO")
        query.Append("     , PC.CD_CONSORCIO_PUBLICO")
        query.Append("     , PC.DS_JUSTIFICATIVA_CONTRATACAO")
        query.Append("     , PC.FK_OBJETO_LICITACAO_TCE")
        query.Append("     , PC.NR_VALIDADE_ATA")
        query.Append("     , PC.BL_GERA_DESPESA")
        query.Append("     , PC.DS_OBSERVACAO")
        query.Append("     , PC.ID_TipoProcesso")
        query.Append("     , PC.ID_ORDENADOR_RATIFICADOR")
        query.Append("     , PC.ID_ORDENADOR_RESPONSAVEL")
        query.Append("     , PC.TIPO_ORDENADOR_RATIFICADOR")
        query.Append("     , PC.TIPO_ORDENADOR_RESPONSAVEL")
        query.Append("     , PC.ID_RAMO_OBRA_ENGENHARIA_TCE")
        query.Append("     , PC.ID_PROCESSO_LICITATORIO")
        query.Append("     , PC.ID_CONTRATO")
        query.Append("     , PC.PERMITE_COTA")
        query.Append("     , PC.IN_ELETRONICA")
        query.Append("     , PC.FK_TP_OBRA_EXIG_SUB_CON")
        query.Append("     , PC.FK_TP_PRIORIDADE")
        query.Append("     , PC.VALOR_PERC_COTA")
        query.Append("	   , M.DS_MODALIDADE")
        query.Append(" FROM PROCESSOLICITATORIO P ")
        ' The LEFT JOIN keeps processes that have no complement row, leaving every PC column null.
        ' It must come before the modality join, which reads PC.IN_ELETRONICA.
        query.Append(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = P.PKID ")
        ' Apart from the two COALESCE conditions, the conditions compare columns directly, so a
        ' null on either side fails the equality and removes the process.
        query.Append(" INNER JOIN MODALIDADE M ON M.CD_TIPO_PROCESSO = P.cdTipoProcesso ")
        query.Append("                        AND M.CD_TIPO_MODALIDADE = P.cdTipoModalidade ")
        query.Append("                        AND M.FL_CREDENCIAMENTO = P.inCredenciamento ")
        query.Append("                        AND M.FL_REGISTRO_PRECO = P.inRegistroPreco ")
        query.Append("                        AND M.FL_PREGAO_ELETRONICO = P.inPregaoEletronico ")
        ' A null idConcessao is compared as 0, so such a process matches a modality whose
        ' FL_CONCESSAO is 0.
        query.Append("                        AND M.FL_CONCESSAO = COALESCE(P.idConcessao, 0) ")
        ' Without a complement row, IN_ELETRONICA is null and becomes 0, so the process pairs with
        ' a modality whose FL_ELETRONICA is 0 instead of being excluded.
        query.Append("                        AND M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        query.Append("                        AND M.ID_LEI_LICITACAO = P.ID_LEI_LICITACAO ")
    End Sub

End Class

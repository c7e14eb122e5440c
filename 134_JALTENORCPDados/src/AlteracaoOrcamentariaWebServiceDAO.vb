' Reads, for one legal basis id (IdFundamentoLegal), the data of a budget change: its header, the
' grouped movement values, attached files, resource-source totals, projects/activities and budget
' units that are new, and publicity entries. Each public method builds SQL text in an
' AutoStringBuilder, formats the id into it, and passes it to modSUSQL.supEnumeraSQL with
' FileOption.BackupAndRestore. Queries over legal-text tables go to parDataBasePA, and queries
' over DATAVIEW_SALDO_DESPESA go to parDataBaseMvto. The class has no fields, so the methods share
' no state and can be called in any order. The project/activity and unit queries both use
' CondicaoRegistroEsfingeTransmitido to filter rows of the prefixed view.
Imports JALTENOR.CP.Dominio
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira
Imports Torravo.CP

Public Class AlteracaoOrcamentariaWebServiceDAO
    Implements IAlteracaoOrcamentariaWebServiceDAO

    Public Sub Dispose() Implements IAlteracaoOrcamentariaWebServiceDAO.Dispose
        ' The class holds no fields, so there is nothing to release here; Dispose only suppresses
        ' finalization.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns a single header row for the legal basis, or the default value when nothing matches.
    ''' </summary>
    Public Function ObterDadosAlteracaoOrcamentariaPrincipal(IdFundamentoLegal As Integer, parDataBasePA As DAODatabase) As AlteracaoOrcamentariaEnvioDTO Implements IAlteracaoOrcamentariaWebServiceDAO.ObterDadosAlteracaoOrcamentariaPrincipal
        Dim sql As AutoStringBuilder

        ' The year column is not read from any table but taken from
        ' Utils.ParametrosSistema.Exercicio when the call runs, so every row carries the current
        ' system exercise.
        sql = CType(String.Format("  SELECT {0} AS ANO_ORCAMENTO, ", Utils.ParametrosSistema.Exercicio), AutoStringBuilder)
        sql &= "         FL.TIPO                       AS TIPO_TEXTO_JURIDICO, "
        sql &= "         TJ.NATUREZA                   AS NATUREZA_TEXTO_JURIDICO, "
        sql &= "         FL.NR_FUNDAMENTO_LEGAL        AS NUMERO_TEXTO_JURIDICO, "
        sql &= "         EFL.DESCRICAO                 AS DESCRICAO_EMENTA, "
        sql &= "         TJ.INDICADOR_TEXTO_ORIGINAL   AS INDICATIVO_LEI_ORIGINAL, "
        sql &= "         FLLei.NR_FUNDAMENTO_LEGAL     AS NUMERO_LEI_AUTORIZATIVA, "
        sql &= "         FLLei.DT_PUBLICACAO           AS DATA_LEI_AUTORIZATIVA "
        sql &= "    FROM FUNDAMENTO_LEGAL FL "
        ' The INNER JOIN means a legal basis with no matching ementa yields no row at all, and
        ' FirstOrDefault then returns the default.
        sql &= "   INNER JOIN EMENTA_FUNDAMENTO_LEGAL EFL ON EFL.CD_EMENTA = FL.ID_EMENTA_FUNDAMENTO_LEGAL "
        ' Both joins are LEFT, so a basis without an authorizing law or without a TEXTO_JURIDICO
        ' row still comes back, with those columns null.
        sql &= "    LEFT JOIN FUNDAMENTO_LEGAL FLLei ON FLLei.ID = FL.ID_LEI_AUTORIZATIVA "
        sql &= "    LEFT JOIN TEXTO_JURIDICO TJ ON TJ.ID_FUNDAMENTO_LEGAL = FL.ID "
        sql &= String.Format("  WHERE FL.ID = {0} ", IdFundamentoLegal)

        ' If several TEXTO_JURIDICO rows match the basis, only the first row returned is kept.
        Return modSUSQL.supEnumeraSQL(Of AlteracaoOrcamentariaEnvioDTO)(CStr(sql), Enumerators.FileOption.BackupAndRestore, parDataBasePA).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns one row per dotation key touched by this legal basis, with the net movement value of
    ''' that group.
    ''' </summary>
    Public Function ObterDadosAlteracaoOrcamentaria(IdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As List(Of AlteracaoOrcamentariaDTO) Implements IAlteracaoOrcamentariaWebServiceDAO.ObterDadosAlteracaoOrcamentaria
        Dim sql As AutoStringBuilder

        ' When a group's reduction sum is nonzero, the type is replaced by '04'. For example, with
        ' reduction 0, suplementar 1000, especial 200 and extraordinario 0, the type stays
        ' DD.idTipoDotacao and VALOR_MOVIMENTO is 1200. With a reduction sum of 500, the type
        ' becomes '04' and the value is 500, and the credit columns are ignored.
        sql = CType("   SELECT CASE WHEN SUM(DSD.vlReducaoOrcamentariaMenosEstorno) != 0 THEN '04' ELSE DD.idTipoDotacao END AS ID_TIPO_DOTACAO, ", AutoStringBuilder)
        sql &= "         DD.cdOrgao            AS CODIGO_ORGAO, "
        sql &= "         DD.cdUnidade          AS CODIGO_UNIDADE, "
        sql &= "         DD.cdDestino          AS CODIGO_DESTINO, "
        sql &= "         DD.cdProjetoAtividade AS CODIGO_PROJETO_ATIVIDADE, "
        sql &= "         DD.cdNaturezaDespesa  AS CODIGO_NATUREZA_DESPESA, "
        sql &= "         QFR.cdFonteRecursoTC  AS CODIGO_FONTE_RECURSO_TC, "
        'Se possuir redução orçamentária então quer dizer que o movimento é um cancelamento e foi feito como 04-Redução de meta, e não pode ter crédito, considerando esse sinal
        sql &= "         CASE WHEN SUM(DSD.vlReducaoOrcamentariaMenosEstorno) != 0 THEN SUM(DSD.vlReducaoOrcamentariaMenosEstorno) "
        sql &= "              ELSE SUM(DSD.vlCreditoSuplementarMenosEstorno + DSD.vlCreditoEspecialMenosEstorno + DSD.vlCreditoExtraordinarioMenosEstorno) END AS VALOR_MOVIMENTO "
        sql &= "    FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= "   INNER JOIN DATAVIEW_DESPESA DD ON DSD.cdUnidadeGestora = DD.cdUnidadeGestora AND DSD.cdDespesa = DD.cdDespesa "
        sql &= "    LEFT JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = DD.cdFonteRecurso "
        sql &= "    LEFT JOIN CodigoAplicacao CA ON DD.cdAplicacao = CA.cdAplicacao "
        sql &= String.Format("  WHERE DSD.ID_FUNDAMENTO_LEGAL = {0} ", IdFundamentoLegal)
        ' Groups on the original idTipoDotacao, so the '04' substitution above is decided
        ' separately per original type. A null cdFonteRecursoTC from the LEFT JOIN forms its own
        ' group.
        sql &= "  GROUP BY DD.idTipoDotacao, DD.cdOrgao, DD.cdUnidade, DD.cdDestino, DD.cdProjetoAtividade, DD.cdNaturezaDespesa, QFR.cdFonteRecursoTC "

        Return modSUSQL.supEnumeraSQL(Of AlteracaoOrcamentariaDTO)(CStr(sql), Enumerators.FileOption.BackupAndRestore, parDataBaseMvto).ToList()
    End Function

    ''' <summary>
    ''' Returns one entry per file attached to any legal text of the basis. Texts without files add
    ''' nothing, so the list is empty when there are none.
    ''' </summary>
    Public Function ObterDadosArquivo(IdFundamentoLegal As Integer, parDataBasePA As DAODatabase) As List(Of ArquivoDTO) Implements IAlteracaoOrcamentariaWebServiceDAO.ObterDadosArquivo
        Dim sql As AutoStringBuilder

        sql = CType("   SELECT AA.ID, TJA.NOME, AA.ARQUIVO ", AutoStringBuilder)
        sql &= "    FROM TEXTO_JURIDICO TJ "
        sql &= "   INNER JOIN TEXTO_JURIDICO_ARQUIVO TJA ON TJA.ID_TEXTO_JURIDICO = TJ.ID "
        sql &= "   INNER JOIN ARQUIVO_ANEXADO AA ON AA.ID = TJA.ID_ARQUIVO_ANEXADO "
        sql &= String.Format("  WHERE TJ.ID_FUNDAMENTO_LEGAL = {0} ", IdFundamentoLegal)

        Return modSUSQL.supEnumeraSQL(Of ArquivoDTO)(CStr(sql), Enumerators.FileOption.BackupAndRestore, parDataBasePA).ToList()
    End Function

    Public Function ObterDadosFonteRecurso(IdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As List(Of FonteRecursoDTO) Implements IAlteracaoOrcamentariaWebServiceDAO.ObterDadosFonteRecurso
        Dim sql As AutoStringBuilder

        ' The inner query labels each movement row 7 or 8 and computes its credit total. The outer
        ' query sums those totals per ementa and label and orders them by ementa.
        sql = CType("  SELECT MOV.cdEmenta AS CODIGO_EMENTA,  ", AutoStringBuilder)
        sql &= "        MOV.idTipo AS ID_TIPO, "
        sql &= "        sum(MOV.valor) AS VALOR_FONTE_RECURSO "
        sql &= "   FROM ( SELECT DSD.cdementa, "
        ' The label is 7 when the expense appears in RelGastosEducacao with idTipo 8, idNivel 1 or
        ' 2 and idTipoEnsino 1 or 2. Otherwise COALESCE falls back to 8. For example, an education
        ' expense with suplementar 300 adds 300 to its ementa's type-7 total.
        sql &= "                 COALESCE((SELECT 7 FROM RelGastosEducacao WHERE cdReduzido = DSD.cdDespesa AND idTipo = 8 AND idNivel IN (1,2) AND idTipoEnsino IN (1,2)), 8) AS idTipo, "
        sql &= "                 DSD.vlCreditoSuplementarMenosEstorno + DSD.vlCreditoEspecialMenosEstorno + DSD.vlCreditoExtraordinarioMenosEstorno AS Valor "
        sql &= "            FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= String.Format("          WHERE DSD.ID_FUNDAMENTO_LEGAL = {0} ) MOV ", IdFundamentoLegal)
        sql &= "  GROUP BY MOV.cdEmenta, MOV.idTipo "
        sql &= "  ORDER BY MOV.cdEmenta"

        Return modSUSQL.supEnumeraSQL(Of FonteRecursoDTO)(CStr(sql), Enumerators.FileOption.BackupAndRestore, parDataBaseMvto).ToList()
    End Function

    ''' <summary>
    ''' Lists the function/program/destino/project combinations moved by this basis whose destino
    ''' and project were neither used by another already transmitted basis nor had a nonzero
    ''' budgeted value. The check is a LEFT JOIN with IS NULL.
    ''' </summary>
    Public Function ObterDadosProjetoAtividade(IdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As List(Of ProjetoAtividadeDTO) Implements IAlteracaoOrcamentariaWebServiceDAO.ObterDadosProjetoAtividade
        Dim sql As AutoStringBuilder

        sql = CType(" SELECT NOVAATV.CODIGO_FUNCAO, NOVAATV.CODIGO_PROGRAMA, NOVAATV.CODIGO_DESTINO, NOVAATV.CODIGO_PROJETO_ATIVIDADE, ", AutoStringBuilder)
        sql &= "       PA.dsProjetoAtividade AS DESCRICAO_PROJETO_ATIVIDADE, "
        sql &= "       PA.dsObjetivo AS DESCRICAO_OBJETIVO "
        sql &= "  FROM "
        sql &= " (SELECT DD.cdFuncao AS CODIGO_FUNCAO, "
        sql &= "         DD.cdPrograma AS CODIGO_PROGRAMA, "
        sql &= "         DD.cdDestino AS CODIGO_DESTINO, "
        sql &= "         DD.cdProjetoAtividade AS CODIGO_PROJETO_ATIVIDADE "
        sql &= "    FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= "   INNER JOIN DATAVIEW_DESPESA DD ON DSD.cdUnidadeGestora = DD.cdUnidadeGestora AND DSD.cdDespesa = DD.cdDespesa "
        sql &= String.Format("  WHERE DSD.ID_FUNDAMENTO_LEGAL = {0} ", IdFundamentoLegal)
        sql &= "   GROUP BY DD.cdFuncao, DD.cdPrograma, DD.cdDestino, DD.cdProjetoAtividade "
        sql &= "        ) NOVAATV "
        sql &= " LEFT JOIN "
        sql &= " (SELECT DD.cdDestino AS CODIGO_DESTINO, "
        sql &= "         DD.cdProjetoAtividade AS CODIGO_PROJETO_ATIVIDADE "
        sql &= "    FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= "   INNER JOIN DATAVIEW_DESPESA DD ON DSD.cdUnidadeGestora = DD.cdUnidadeGestora AND DSD.cdDespesa = DD.cdDespesa "
        ' The database name is prefixed with modConstantesGerais.glbPrefixoSql, so this three-part
        ' name depends on that global value.
        sql &= String.Format("  INNER JOIN {0}TALNETRA.dbo.VW_FENRETEC_REGESFINGE_ULT_OCORRE RUO ON RUO.ID_FUNDAMENTO_LEGAL = DSD.ID_FUNDAMENTO_LEGAL ", modConstantesGerais.glbPrefixoSql)
        ' Excludes the current basis and ids of 0 or below, so the basis being sent cannot mark
        ' its own projects as old.
        sql &= String.Format("  WHERE DSD.ID_FUNDAMENTO_LEGAL > 0 AND DSD.ID_FUNDAMENTO_LEGAL <> {0} ", IdFundamentoLegal)
        sql &= String.Format("    AND {0}", CondicaoRegistroEsfingeTransmitido("RUO"))
        sql &= "   GROUP BY DD.cdFuncao, DD.cdPrograma, DD.cdDestino, DD.cdProjetoAtividade "
        ' The match uses only destino and project, so a combination that differs in function or
        ' program is still excluded. Duplicate rows in this subquery cannot repeat output rows,
        ' because only unmatched rows survive the final WHERE.
        sql &= "        ) VELHAATV ON VELHAATV.CODIGO_DESTINO = NOVAATV.CODIGO_DESTINO AND VELHAATV.CODIGO_PROJETO_ATIVIDADE = NOVAATV.CODIGO_PROJETO_ATIVIDADE "
        sql &= " LEFT JOIN "
        sql &= " (SELECT DD.cdDestino AS CODIGO_DESTINO, "
        sql &= "         DD.cdProjetoAtividade AS CODIGO_PROJETO_ATIVIDADE "
        sql &= "    FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= "   INNER JOIN DATAVIEW_DESPESA DD ON DSD.cdUnidadeGestora = DD.cdUnidadeGestora AND DSD.cdDespesa = DD.cdDespesa "
        ' This subquery has no legal-basis filter, so a nonzero budgeted value in any row of the
        ' view marks the project as existing.
        sql &= "    WHERE vlOrcadoMenosEstorno != 0 "
        sql &= "   GROUP BY DD.cdFuncao, DD.cdPrograma, DD.cdDestino, DD.cdProjetoAtividade "
        sql &= "        ) ORCATV ON ORCATV.CODIGO_DESTINO = NOVAATV.CODIGO_DESTINO AND ORCATV.CODIGO_PROJETO_ATIVIDADE = NOVAATV.CODIGO_PROJETO_ATIVIDADE "
        ' This is an INNER JOIN, so a combination with no ProjetoAtividade row having
        ' cdSubprojetoSubatividade 0 is dropped from the result.
        sql &= " INNER JOIN ProjetoAtividade PA ON PA.cdProjetoAtividade = NOVAATV.CODIGO_PROJETO_ATIVIDADE "
        sql &= " WHERE PA.cdSubprojetoSubatividade = 0 AND (VELHAATV.CODIGO_DESTINO IS NULL AND ORCATV.CODIGO_DESTINO IS NULL) "
        Return modSUSQL.supEnumeraSQL(Of ProjetoAtividadeDTO)(CStr(sql), Enumerators.FileOption.BackupAndRestore, parDataBaseMvto).ToList()
    End Function

    Public Function ObterDadosPublicidade(IdFundamentoLegal As Integer, parDataBasePA As DAODatabase) As List(Of PublicidadeDTO) Implements IAlteracaoOrcamentariaWebServiceDAO.ObterDadosPublicidade
        Dim sql As AutoStringBuilder

        sql = CType("   SELECT TJP.DATA_PUBLICACAO AS DATA_PUBLICACAO, ", AutoStringBuilder)
        sql &= "         TJP.NUMERO_SEQUENCIAL AS NUMERO_SEQUENCIAL,"
        sql &= "         TJP.TIPO_MEIO_COMUNICACAO AS TIPO_MEIO_COMUNICACAO,"
        sql &= "         TJP.NOME_VEICULO_COMUNICACAO AS NOME_VEICULO_COMUNICACAO"
        sql &= "    FROM TEXTO_JURIDICO TJ "
        sql &= "   INNER JOIN TEXTO_JURIDICO_PUBLICIDADE TJP ON TJP.ID_TEXTO_JURIDICO = TJ.ID "
        sql &= String.Format("  WHERE TJ.ID_FUNDAMENTO_LEGAL = {0} ", IdFundamentoLegal)

        Return modSUSQL.supEnumeraSQL(Of PublicidadeDTO)(CStr(sql), Enumerators.FileOption.BackupAndRestore, parDataBasePA).ToList()
    End Function

    ''' <summary>
    ''' Uses the same pattern as ObterDadosProjetoAtividade, applied to órgão/unidade pairs: only
    ''' pairs moved by this basis that no other transmitted basis used and that had no nonzero
    ''' budgeted value are returned.
    ''' </summary>
    Public Function ObterDadosUnidadeOrcamentaria(IdFundamentoLegal As Integer, parDataBaseMvto As DAODatabase) As List(Of UnidadeOrcamentariaDTO) Implements IAlteracaoOrcamentariaWebServiceDAO.ObterDadosUnidadeOrcamentaria
        Dim sql As AutoStringBuilder

        sql = CType("  SELECT NOVAUG.CODIGO_ORGAO, NOVAUG.CODIGO_UNIDADE, NOVAUG.DESCRICAO_ORGAO_UNIDADE, NOVAUG.CODIGO_UNIDADE_GESTORA_TCE ", AutoStringBuilder)
        sql &= "   FROM "
        sql &= " (SELECT DD.cdOrgao AS CODIGO_ORGAO, "
        sql &= "         DD.cdUnidade AS CODIGO_UNIDADE, "
        sql &= "         OU.dsOrgaoUnidade AS DESCRICAO_ORGAO_UNIDADE, "
        sql &= "         UG.cdUnidadeGestoraTCE AS CODIGO_UNIDADE_GESTORA_TCE "
        sql &= "    FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= "   INNER JOIN DATAVIEW_DESPESA DD ON DSD.cdUnidadeGestora = DD.cdUnidadeGestora AND DSD.cdDespesa = DD.cdDespesa "
        sql &= "   INNER JOIN UnidadeGestora UG ON UG.cdUnidadeGestora = DD.cdUnidadeGestora "
        sql &= "   INNER JOIN OrgaoUnidade OU ON OU.cdOrgao = DD.cdOrgao AND OU.cdUnidade = DD.cdUnidade "
        sql &= String.Format("  WHERE DSD.ID_FUNDAMENTO_LEGAL = {0} ", IdFundamentoLegal)
        ' Grouping also by description and TCE code means one órgão/unidade pair that spans
        ' unidades gestoras with different TCE codes yields one row per code.
        sql &= "   GROUP BY DD.cdOrgao, DD.cdUnidade, OU.dsOrgaoUnidade, UG.cdUnidadeGestoraTCE "
        sql &= "        ) NOVAUG "
        sql &= " LEFT JOIN "
        sql &= " (SELECT DD.cdOrgao AS CODIGO_ORGAO, "
        sql &= "         DD.cdUnidade AS CODIGO_UNIDADE "
        sql &= "    FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= "   INNER JOIN DATAVIEW_DESPESA DD ON DSD.cdUnidadeGestora = DD.cdUnidadeGestora AND DSD.cdDespesa = DD.cdDespesa "
        sql &= String.Format("  INNER JOIN {0}TALNETRA.dbo.VW_FENRETEC_REGESFINGE_ULT_OCORRE RUO ON RUO.ID_FUNDAMENTO_LEGAL = DSD.ID_FUNDAMENTO_LEGAL ", modConstantesGerais.glbPrefixoSql)
        sql &= String.Format("  WHERE DSD.ID_FUNDAMENTO_LEGAL > 0 AND DSD.ID_FUNDAMENTO_LEGAL <> {0} ", IdFundamentoLegal)
        sql &= String.Format("    AND {0}", CondicaoRegistroEsfingeTransmitido("RUO"))
        sql &= "   GROUP BY DD.cdOrgao, DD.cdUnidade "
        sql &= "        ) VELHAUG ON VELHAUG.CODIGO_ORGAO = NOVAUG.CODIGO_ORGAO AND VELHAUG.CODIGO_UNIDADE = NOVAUG.CODIGO_UNIDADE "
        sql &= " LEFT JOIN "
        sql &= " (SELECT DD.cdOrgao AS CODIGO_ORGAO, "
        sql &= "         DD.cdUnidade AS CODIGO_UNIDADE "
        sql &= "    FROM DATAVIEW_SALDO_DESPESA DSD "
        sql &= "   INNER JOIN DATAVIEW_DESPESA DD ON DSD.cdUnidadeGestora = DD.cdUnidadeGestora AND DSD.cdDespesa = DD.cdDespesa "
        sql &= "    WHERE vlOrcadoMenosEstorno != 0 "
        sql &= "    GROUP BY DD.cdOrgao, DD.cdUnidade "
        sql &= "        ) ORCUG ON ORCUG.CODIGO_ORGAO = NOVAUG.CODIGO_ORGAO AND ORCUG.CODIGO_UNIDADE = NOVAUG.CODIGO_UNIDADE "
        ' Testing CODIGO_ORGAO alone is enough, because a matched row of either subquery always
        ' has a non-null key from the equality join.
        sql &= " WHERE VELHAUG.CODIGO_ORGAO IS NULL AND ORCUG.CODIGO_ORGAO IS NULL "
        Return modSUSQL.supEnumeraSQL(Of UnidadeOrcamentariaDTO)(CStr(sql), Enumerators.FileOption.BackupAndRestore, parDataBaseMvto).ToList()
    End Function

    ''' <summary>
    ''' Builds a parenthesized condition on the given alias. A row passes when its operation type is
    ''' 1 and its situation is 2 or 3, when its type is 2 and its situation is 1, 2 or 4, or when
    ''' its situation is 3 or 4 whatever the type. For example, type 1 with situation 4 passes
    ''' through the last branch, and type 1 with situation 1 fails. NomeTabela is inserted verbatim,
    ''' so it must be the alias used in the caller's FROM clause.
    ''' </summary>
    Private Function CondicaoRegistroEsfingeTransmitido(ByVal NomeTabela As String) As String
        Dim sql As AutoStringBuilder

        ' The outer parentheses matter because callers append this with AND. Without them, AND
        ' would bind tighter than the ORs, and the situation 3 or 4 branch would bypass the
        ' legal-basis filters.
        sql = CType("  ( ", AutoStringBuilder)
        sql &= String.Format(" ({0}.CODIGO_TIPO_OPERACAO = 1 AND {1}.CODIGO_SITUACAO_TRANSMISSAO IN (2, 3)) OR ", NomeTabela, NomeTabela)
        sql &= String.Format(" ({0}.CODIGO_TIPO_OPERACAO = 2 AND {1}.CODIGO_SITUACAO_TRANSMISSAO IN (1, 2, 4)) OR ", NomeTabela, NomeTabela)
        sql &= String.Format("  {0}.CODIGO_SITUACAO_TRANSMISSAO IN (3, 4) ", NomeTabela)
        sql &= "    ) "

        Return CStr(sql)
    End Function

End Class

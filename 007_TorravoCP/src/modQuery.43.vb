' Rebuilds a set of views in the movement database, each by dropping it and then running a CREATE
' VIEW whose SQL is assembled from the PPA database prefix plus the movement year, the fiscal year
' or the last day of the fiscal year. Two helpers run the SQL: supCreateRecordset reads the shared
' glbSQL, and supExecutaSQL takes the text directly. Each drop's result is discarded, so a view
' that doesn't exist yet doesn't stop its create, and only the create's outcome becomes the
' Boolean result. Several functions return True without touching anything when a table or column
' they need is absent. DATAVIEW_MOVIMENTO_CC_MSC joins DATAVIEW_Plano_Conta_Relacionada, so that
' view must already exist.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modQuery

    ''' <summary>
    ''' For each cdContaCorrenteTCE the view keeps the row with the latest dtAlteracao in or before
    ''' the movement year, and only if that row has idSituacao = 0. The subquery ignores idSituacao,
    ''' so with rows from 2021 (situation 0) and 2023 (situation 1), movement year 2023 drops the
    ''' account entirely, while 2022 keeps the 2021 row.
    ''' </summary>
    Private Function fun_DATAVIEW_PPACC_TCE() As Boolean

        Dim vbOK As Boolean

        vbOK = False

        glbSQL = "DROP VIEW DATAVIEW_PPACC_TCE"

        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC)

        glbSQL = "CREATE VIEW DATAVIEW_PPACC_TCE AS "
        glbSQL = glbSQL & " SELECT * FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE PPACC_TCE"
        glbSQL = glbSQL & " WHERE Year(PPACC_TCE.dtAlteracao) <= " & Year(VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND PPACC_TCE.idSituacao = 0 AND PPACC_TCE.dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPACC_TCE PPACC_TCE_ALTERACAO"
        glbSQL = glbSQL & " WHERE PPACC_TCE.cdContaCorrenteTCE = PPACC_TCE_ALTERACAO.cdContaCorrenteTCE AND Year(PPACC_TCE_ALTERACAO.dtAlteracao) <= " & Year(VariaveisGlobais.glbDtMovimento) & ")"

        ' Bitwise Not equals 0 only when the call returns True (or -1 as an integer), so any other
        ' result leaves vbOK False.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC)) = 0 Then

            vbOK = True

        End If

        Return vbOK

    End Function

    Private Function fun_DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA() As Boolean

        ' A missing vigência table in the PA database counts as success, so no view is built and
        ' callers see True.
        If Not fugExisteTabela("TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA", glbDataBasePAODBC) Then

            Return True

        End If

        supExecutaSQL("DROP VIEW DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA", 128, glbDatabaseMvtoODBC)

        ' BETWEEN is inclusive, so a vigência of 2019 to 2022 still applies when glbExercicio is
        ' 2022. If several vigências cover the same year, their rows all appear.
        If Not supExecutaSQL(
            "CREATE VIEW DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA AS " _
            & " SELECT TESD.ID_TIPO_ENSINO_SUBGRUPO, TESD.ID_SUBGRUPO, TESD.ID_TIPO_ENSINO " _
            & String.Format("  FROM {0}PPA.dbo.TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA TESDV ", glbPrefixoPPA) _
            & String.Format(" INNER JOIN {0}PPA.dbo.TIPO_ENSINO_SUBGRUPO_DESPESA TESD ON TESD.ID_VIGENCIA = TESDV.ID", glbPrefixoPPA) _
            & String.Format(" WHERE {0} BETWEEN TESDV.ANO_INICIAL AND TESDV.ANO_FINAL ", glbExercicio), 512, glbDatabaseMvtoODBC
            ) Then

            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' Uses the same vigência guard and year filter as the previous view, adding group and subgroup
    ''' descriptions and ordering columns.
    ''' </summary>
    Private Function fun_DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA() As Boolean

        If Not fugExisteTabela("TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA", glbDataBasePAODBC) Then

            Return True

        End If

        supExecutaSQL("DROP VIEW DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA", 128, glbDatabaseMvtoODBC)

        ' The inner joins drop links whose subgroup or group is missing. The LEFT JOIN keeps links
        ' with no teaching type, leaving the TE columns null.
        If Not supExecutaSQL("CREATE VIEW DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA AS " _
            & " SELECT GDE.ID_GRUPO, GDE.DS_GRUPO, GDE.ORDEM_GRUPO, GDE.TMP_idTipo, " _
            & "        SDE.ID_SUBGRUPO, SDE.DS_SUBGRUPO, SDE.ORDEM_SUBGRUPO, SDE.TMP_idNivel, " _
            & "        TE.ID_TIPO_ENSINO, TE.DS_TIPO_ENSINO, TE.ORDEM_TIPO_ENSINO, TE.TMP_idTipoEnsino, " _
            & "        TESD.ID_TIPO_ENSINO_SUBGRUPO, TESD.ID_VIGENCIA" _
            & String.Format("  FROM {0}PPA.dbo.TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA TESDV ", glbPrefixoPPA) _
            & String.Format(" INNER JOIN {0}PPA.dbo.TIPO_ENSINO_SUBGRUPO_DESPESA TESD ON TESD.ID_VIGENCIA = TESDV.ID", glbPrefixoPPA) _
            & String.Format(" INNER JOIN {0}PPA.dbo.SUBGRUPO_DESPESA_EDUCACAO SDE ON SDE.ID_SUBGRUPO = TESD.ID_SUBGRUPO", glbPrefixoPPA) _
            & String.Format(" INNER JOIN {0}PPA.dbo.GRUPO_DESPESA_EDUCACAO GDE ON GDE.ID_GRUPO = SDE.ID_GRUPO", glbPrefixoPPA) _
            & String.Format("  LEFT JOIN {0}PPA.dbo.TIPO_ENSINO TE ON TE.ID_TIPO_ENSINO = TESD.ID_TIPO_ENSINO", glbPrefixoPPA) _
            & String.Format(" WHERE {0} BETWEEN TESDV.ANO_INICIAL AND TESDV.ANO_FINAL ", glbExercicio), 512, glbDatabaseMvtoODBC) Then

            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' vbOK starts False by default and becomes True only when the create succeeds.
    ''' </summary>
    Private Function fun_DATAVIEW_Conta_Contabil_TodaSituacao() As Boolean

        Dim vbOK As Boolean

        glbSQL = "DROP VIEW DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"

        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC)


        glbSQL = "CREATE VIEW DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO AS "

        glbSQL = glbSQL & " SELECT PC.cdUnidadeGestora, "
        glbSQL = glbSQL & " PC.cdNivelContabil,"
        glbSQL = glbSQL & " PC.cdUGCriacao,"
        glbSQL = glbSQL & " PC.cdContaContabilPai,"
        glbSQL = glbSQL & " PC.cdContaContabilOriginal,"
        glbSQL = glbSQL & " PC.idPlanoContaVigencia,"
        glbSQL = glbSQL & " PC.idPlanoContaNivel,"
        glbSQL = glbSQL & " OCORRENCIA.* "
        glbSQL = glbSQL & " FROM "

        ' Takes each account's latest occurrence dated on or before the last day of the fiscal
        ' year, with no filter on situation.
        glbSQL = glbSQL & " (SELECT PCO.* FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PCO"
        glbSQL = glbSQL & " WHERE PCO.dtAlteracao <= " & fugUltimoDiaExercicioSQL
        glbSQL = glbSQL & " AND dtAlteracao = (SELECT Max(dtAlteracao) FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaOcorrencia PO"
        glbSQL = glbSQL & " WHERE PO.cdContaContabil = PCO.cdContaContabil AND PO.dtAlteracao <= " & fugUltimoDiaExercicioSQL & ")"
        glbSQL = glbSQL & " ) OCORRENCIA"

        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC"

        glbSQL = glbSQL & " ON PC.cdContaContabil= OCORRENCIA.cdContaContabil  "

        ' TOP 1 with descending dtReferencia picks the single most recent vigência on or before
        ' that day, so only accounts from that plan remain. If no vigência qualifies, the view is
        ' empty.
        glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 PCV.idPlanoContaVigencia"
        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaVigencia PCV"
        glbSQL = glbSQL & " WHERE PCV.dtReferencia <= " & fugUltimoDiaExercicioSQL
        glbSQL = glbSQL & " ORDER BY dtReferencia DESC) VIGENCIA"

        glbSQL = glbSQL & " ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC)) = 0 Then

            vbOK = True

        End If

        Return vbOK

    End Function

    Private Function fun_DATAVIEW_Movimento_CC_TCE() As Boolean
        Dim vbOK As Boolean

        glbSQL = "DROP VIEW DATAVIEW_MOVIMENTO_CC_CTC"

        Call supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC)


        glbSQL = "CREATE VIEW DATAVIEW_MOVIMENTO_CC_CTC AS "

        glbSQL = glbSQL & " SELECT movCC.* "

        ' CASE takes the first match, so types 460 to 463 always get month 0 even when
        ' idBcteFinanceiro is set. Otherwise M, P and F map to 12, 13 and 14, and any other row
        ' uses the calendar month of dtMovimento.
        glbSQL = glbSQL & "       ,CASE "
        glbSQL = glbSQL & "           WHEN movCC.cdTipoMovimento IN (460, 461, 462, 463)THEN 0 "
        glbSQL = glbSQL & "           WHEN movCC.idBcteFinanceiro = 'M' THEN 12 "
        glbSQL = glbSQL & "           WHEN movCC.idBcteFinanceiro = 'P' THEN 13 "
        glbSQL = glbSQL & "           WHEN movCC.idBcteFinanceiro = 'F' THEN 14 "
        glbSQL = glbSQL & "           Else Month (dtMovimento) "
        glbSQL = glbSQL & "        END As dtMesMovimento "

        ' Within the 460 to 465 range kept by the WHERE clause, every type gets D or C, so the
        ' missing ELSE never yields null here.
        glbSQL = glbSQL & "       ,CASE "
        glbSQL = glbSQL & "           WHEN movCC.cdTipoMovimento IN (460, 464, 463) THEN 'D' "
        glbSQL = glbSQL & "           WHEN movCC.cdTipoMovimento IN (461, 465, 462) THEN 'C' "
        glbSQL = glbSQL & "        END As inDebitoCredito "

        ' Debit types are positive and credit types are negated, matching inDebitoCredito. For
        ' example, type 461 with vlMovimento 100 gives -100.
        glbSQL = glbSQL & "       ,CASE "
        glbSQL = glbSQL & "           WHEN movCC.cdTipoMovimento IN (460, 463, 464) THEN movCC.vlMovimento "
        glbSQL = glbSQL & "           ELSE movCC.vlMovimento * - 1 "
        glbSQL = glbSQL & "        END vlMovimentoComSinal "

        glbSQL = glbSQL & " FROM   MovimentoCC_TCE movCC "
        glbSQL = glbSQL & " WHERE  movCC.cdContaContabil > 0 AND movCC.cdTipoMovimento BETWEEN 460 AND 465 "

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC)) = 0 Then

            vbOK = True

        End If

        Return vbOK

    End Function

    ''' <summary>
    ''' Both guards treat an older schema, without either column, as success and skip the view.
    ''' </summary>
    Private Function fun_DATAVIEW_Movimento_CC_MSC() As Boolean

        If Not fugExisteCampoTabela("ID_PLANO_CONTA", "MovimentoCC_TCE", enuBancoFinanceira.Torravo) Then

            Return True

        End If

        If Not fugExisteCampoTabela("PERMITE_IMPORTAR_MSC", "PPAUnidadeGestora", enuBancoFinanceira.PPA) Then

            Return True

        End If

        supExecutaSQL("DROP VIEW DATAVIEW_MOVIMENTO_CC_MSC", 128, glbDatabaseMvtoODBC)

        ' The two branches split on PERMITE_IMPORTAR_MSC: 'N' rows with status 0 or 1 get their
        ' code through the related-plan view, and only when dtMovimento lies inside both the plan
        ' and relationship date ranges. 'S' rows with status 6 read the code straight from
        ' ID_PLANO_CONTA. A unit with any other flag value appears in neither branch.
        If Not supExecutaSQL(
            " CREATE VIEW DATAVIEW_MOVIMENTO_CC_MSC AS " _
            & " SELECT MV.*, PCR.CODIGO_PLANO_CONTA AS CODIGO_PLANO_CONTA_MSC " _
            & "   FROM MovimentoCC_TCE MV " _
            & "   JOIN UnidadeGestora UG ON MV.cdUnidadeGestora = UG.cdUnidadeGestora " _
            & "   JOIN DATAVIEW_Plano_Conta_Relacionada PCR ON PCR.ID_PLANO_CONTA_TORRAVO = MV.cdContaContabil " _
            & "                                            AND MV.dtMovimento BETWEEN PCR.DATA_INICIO_PLANO_CONTA AND PCR.DATA_FINAL_PLANO_CONTA " _
            & "                                            AND MV.dtMovimento BETWEEN PCR.DATA_INICIO_RELACIONAMENTO AND PCR.DATA_FINAL_RELACIONAMENTO " _
            & "  WHERE MV.cdContaCorrenteTCE > 100 " _
            & "    AND MV.idStatus IN (0, 1) " _
            & "    AND UG.PERMITE_IMPORTAR_MSC = 'N' " _
            & "    AND PCR.BASE_ORIGEM = 'N' " _
            & "    AND PCR.ATIVADA = 'S' " _
            & "UNION ALL " _
            & " SELECT MV.*, PC.CODIGO AS CODIGO_PLANO_CONTA_MSC " _
            & "   FROM MovimentoCC_TCE MV " _
            & "   JOIN UnidadeGestora UG ON MV.cdUnidadeGestora = UG.cdUnidadeGestora " _
            & String.Format("  JOIN {0}PPA.dbo.PLANO_CONTA PC ON PC.ID = MV.ID_PLANO_CONTA ", glbPrefixoPPA) _
            & "  WHERE MV.cdContaCorrenteTCE > 100 " _
            & "    AND MV.idStatus = 6 " _
            & "    AND UG.PERMITE_IMPORTAR_MSC = 'S' ", 512, glbDatabaseMvtoODBC) Then

            Return False

        End If

        Return True

    End Function

End Module

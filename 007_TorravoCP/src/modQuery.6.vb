' Installs four inline table-valued SQL functions in the PA database, each by running a DROP and
' then a CREATE through supCreateRecordset with the same database, ODBC and platform globals. The
' SQL text is built into the shared global glbSQL, so each function overwrites whatever a previous
' call left there. The two functions that take a position and an approval flag pick, per item key,
' one version date and return only the item or value rows of versions with that date. The two that
' take only a plan number and version return the newest base rows dated within the plan's final
' year.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modQuery
    Private Function fun_FC_PPADefinicaoProjAtividadeItens() As Boolean
        fun_FC_PPADefinicaoProjAtividadeItens = False

        ' The DROP runs first because CREATE FUNCTION fails if the function already exists; its
        ' result is ignored, so a first install where nothing exists still goes on to the CREATE.
        glbSQL = "DROP FUNCTION FC_PPADefinicaoProjAtividadeItens"
        supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)

        glbSQL = "CREATE FUNCTION FC_PPADefinicaoProjAtividadeItens("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @nrVersao INTEGER,"
        glbSQL += "  @cdPosicaoDados INTEGER,"
        glbSQL += "  @TodasAprovadas BIT"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " As"
        glbSQL += " RETURN"
        glbSQL += " ("
        glbSQL += "  SELECT DISTINCT PPADefinicaoProjAtividadeItens.*, "
        ' Looks up the managing unit from base org-unit rows (cdChavePrimaria 0) at the latest
        ' date whose year is not after the item's exercise year. For example, an item for 2023
        ' with org-unit rows dated 2021 (UG 5) and 2024 (UG 7) gets 5, because the 2024 row is
        ' excluded. A matched row with a null UG gives -1, and no match at all gives NULL. The
        ' subquery must find at most one row at that date, or the scalar subquery raises an error.
        glbSQL += "  (SELECT COALESCE(cdUnidadeGestora, -1)"
        glbSQL += "  FROM PPAOrgaoUnidade PPAOU1"
        glbSQL += "  WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = PPADefinicaoProjAtividadeItens.cdOrgao"
        glbSQL += "     AND PPAOU1.cdUnidade = PPADefinicaoProjAtividadeItens.cdUnidade"
        glbSQL += "     AND PPAOU1.cdDepartamento = PPADefinicaoProjAtividadeItens.cdDepartamento"
        glbSQL += "     AND PPAOU1.dtAlteracao = ("
        glbSQL += "        SELECT MAX(dtAlteracao)"
        glbSQL += "        FROM PPAOrgaoUnidade PPAOU2"
        glbSQL += "        WHERE PPAOU2.cdChavePrimaria = 0 AND PPAOU2.cdOrgao = PPADefinicaoProjAtividadeItens.cdOrgao"
        glbSQL += "        AND PPAOU2.cdUnidade = PPADefinicaoProjAtividadeItens.cdUnidade"
        glbSQL += "        AND PPAOU2.cdDepartamento = PPADefinicaoProjAtividadeItens.cdDepartamento"
        glbSQL += "        AND YEAR(PPAOU2.dtAlteracao) <= PPADefinicaoProjAtividadeItens.dtAnoExercicio)"
        glbSQL += "  ) AS cdUGClassificacaoInstitucional"
        glbSQL += "  FROM ("
        ' FONTE groups the plan's items over the eleven key columns, so each key yields one row
        ' carrying the single version date that the outer joins then match.
        glbSQL += "     SELECT DPAI.cdChavePrimaria,"
        glbSQL += "        (CASE"
        ' Only the 'EspecificaAcumulada' position, combined with a plan status outside 1, 3 and
        ' 1300, takes the date from matching legislative item rows; every other case uses the
        ' newest version date in the group.
        glbSQL += "           WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND "
        glbSQL += "           dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) THEN"
        glbSQL += "              COALESCE("
        glbSQL += "              (SELECT TOP 1 dtAlteracao "
        glbSQL += "              FROM PPADefinicaoProjAtividadeItens PPADPAISS "
        glbSQL += "              INNER JOIN PPAVersao PPAVSS ON (PPADPAISS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPADPAISS.nrVersao = PPAVSS.nrVersao)"
        glbSQL += "              WHERE PPADPAISS.cdChavePrimaria = DPAI.cdChavePrimaria"
        glbSQL += "                 AND PPADPAISS.cdOrgao = DPAI.cdOrgao"
        glbSQL += "                 AND PPADPAISS.cdUnidade = DPAI.cdUnidade"
        glbSQL += "                 AND PPADPAISS.cdDepartamento = DPAI.cdDepartamento"
        glbSQL += "                 AND PPADPAISS.cdPrograma = DPAI.cdPrograma"
        glbSQL += "                 AND PPADPAISS.cdDestino = DPAI.cdDestino"
        glbSQL += "                 AND PPADPAISS.cdProjetoAtividade = DPAI.cdProjetoAtividade"
        glbSQL += "                 AND PPADPAISS.cdSubProjetoSubAtividade = DPAI.cdSubProjetoSubAtividade"
        glbSQL += "                 AND PPADPAISS.cdFuncao = DPAI.cdFuncao"
        glbSQL += "                 AND PPADPAISS.cdSubFuncao = DPAI.cdSubFuncao"
        glbSQL += "                 AND PPADPAISS.dtAnoExercicio = DPAI.dtAnoExercicio"
        glbSQL += "                 AND ((PPAVSS.nrVersao <> @nrVersao"
        glbSQL += "                 AND PPADPAISS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL += "                 OR (PPAVSS.nrVersao = @nrVersao"
        glbSQL += "                 AND PPADPAISS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO')))"
        glbSQL += "                 AND PPADPAISS.cdChavePrimaria = @cdPPA"
        glbSQL += "                 AND PPADPAISS.nrVersao = @nrVersao "
        ' TOP 1 with ORDER BY DESC takes the newest matching date, and COALESCE falls back to the
        ' group's MAX version date when no legislative row matches.
        glbSQL += "              ORDER BY DtAlteracao DESC), MAX(PPAV.dtAlteracao))"
        glbSQL += "           Else"
        glbSQL += "              MAX(PPAV.dtAlteracao)"
        glbSQL += "        END) AS dtAlteracao,"
        glbSQL += "        DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, DPAI.cdPrograma, DPAI.cdDestino,"
        glbSQL += "        DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, DPAI.cdFuncao, DPAI.cdSubFuncao,"
        glbSQL += "        DPAI.dtAnoExercicio"
        glbSQL += "     FROM PPADefinicaoProjAtividadeItens DPAI"
        glbSQL += "     INNER JOIN PPAVersao PPAV ON (DPAI.cdChavePrimaria = PPAV.cdChavePrimaria AND DPAI.nrVersao = PPAV.nrVersao)"
        glbSQL += "     WHERE DPAI.cdchaveprimaria = @cdPPA"
        ' Only versions that FC_ValidaPosicaoPPA accepts for the requested position, approval flag
        ' and current plan status contribute dates to the grouping.
        glbSQL += "        AND   dbo.FC_ValidaPosicaoPPA(PPAV.dtAlteracao, PPAV.idStatusPPA, PPAV.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, @TodasAprovadas, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += "     GROUP BY DPAI.cdChavePrimaria, DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento,"
        glbSQL += "        DPAI.cdPrograma, DPAI.cdDestino,"
        glbSQL += "        DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade,"
        glbSQL += "        DPAI.cdFuncao, DPAI.cdSubFuncao,"
        glbSQL += "        DPAI.dtAnoExercicio"
        glbSQL += "  ) FONTE"
        ' Joining back on the full key brings in all item rows, from any version, that share a key
        ' with a FONTE row.
        glbSQL += "  INNER JOIN PPADefinicaoProjAtividadeItens ON (PPADefinicaoProjAtividadeItens.cdChavePrimaria = FONTE.cdChavePrimaria"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdOrgao = FONTE.cdOrgao"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdUnidade = FONTE.cdUnidade"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdDepartamento = FONTE.cdDepartamento"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdPrograma = FONTE.cdPrograma"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdDestino = FONTE.cdDestino"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdProjetoAtividade = FONTE.cdProjetoAtividade"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdFuncao = FONTE.cdFuncao"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.cdSubFuncao = FONTE.cdSubFuncao"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.dtAnoExercicio = FONTE.dtAnoExercicio)"
        ' Matching the version date to FONTE.dtAlteracao keeps only rows from versions carrying
        ' the chosen date; if two versions share that date, rows from both pass.
        glbSQL += "  INNER JOIN PPAVersao ON (PPADefinicaoProjAtividadeItens.cdChavePrimaria = PPAVersao.cdChavePrimaria"
        glbSQL += "     AND PPADefinicaoProjAtividadeItens.nrVersao = PPAVersao.nrVersao"
        glbSQL += "     AND PPAVersao.dtAlteracao = FONTE.dtAlteracao)"
        ' FC_ValidaCondicaoPPA then filters on record type for the requested position, and
        ' DISTINCT drops rows that are identical in every column.
        glbSQL += "  WHERE dbo.FC_ValidaCondicaoPPA(PPADefinicaoProjAtividadeItens.idTipoRegistro, PPAVersao.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += " );"

        ' True is reported only when Not applied to the CREATE call's result compares equal to
        ' zero; for a Boolean result, that means the call returned True.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)) = 0 Then
            fun_FC_PPADefinicaoProjAtividadeItens = True
        End If
    End Function

    ''' <summary>
    ''' Creates FC_PPAValor, which applies the same version-date selection to value rows and returns
    ''' them with a managing-unit code.
    ''' </summary>
    Private Function fun_FC_PPAValor() As Boolean
        fun_FC_PPAValor = False

        glbSQL = "DROP FUNCTION FC_PPAValor"
        supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)

        glbSQL = "CREATE FUNCTION FC_PPAValor("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @nrVersao INTEGER,"
        glbSQL += "  @cdPosicaoDados INTEGER,"
        glbSQL += "  @TodasAprovadas BIT"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " As"
        glbSQL += " RETURN"
        glbSQL += " ("
        glbSQL += "  SELECT DISTINCT PPAValor.*,"
        ' At the 'Inicial' position, the value row's own cdUnidadeGestora is used as is; at any
        ' other position, it is looked up in the base org-unit rows with the same
        ' latest-date-by-exercise-year rule as the item function.
        glbSQL += "  (Case"
        glbSQL += "     WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Inicial') THEN"
        glbSQL += "        PPAValor.cdUnidadeGestora"
        glbSQL += "     ELSE"
        glbSQL += "     (SELECT COALESCE(cdUnidadeGestora, -1)"
        glbSQL += "     FROM PPAOrgaoUnidade PPAOU1"
        glbSQL += "     WHERE PPAOU1.cdChavePrimaria = 0 and PPAOU1.cdOrgao = PPAValor.cdOrgao"
        glbSQL += "        AND PPAOU1.cdUnidade = PPAValor.cdUnidade"
        glbSQL += "        AND PPAOU1.cdDepartamento = PPAValor.cdDepartamento"
        glbSQL += "        AND PPAOU1.dtAlteracao = ("
        glbSQL += "           SELECT MAX(dtAlteracao)"
        glbSQL += "           FROM PPAOrgaoUnidade PPAOU2"
        glbSQL += "           WHERE PPAOU2.cdChavePrimaria = 0 and PPAOU2.cdOrgao = PPAValor.cdOrgao"
        glbSQL += "           AND PPAOU2.cdUnidade = PPAValor.cdUnidade"
        glbSQL += "           AND PPAOU2.cdDepartamento = PPAValor.cdDepartamento"
        glbSQL += "           AND YEAR(PPAOU2.dtAlteracao) <= PPAValor.dtAnoExercicio))"
        glbSQL += "  END) AS cdUGClassificacaoInstitucional"
        glbSQL += "  FROM ("
        ' The dates are still computed from PPADefinicaoProjAtividadeItens rather than from
        ' PPAValor, so a value row is returned only when its key and version date line up with an
        ' item group.
        glbSQL += "     SELECT DPAI.cdChavePrimaria,"
        glbSQL += "        (CASE"
        glbSQL += "           WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND"
        glbSQL += "           dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) THEN"
        glbSQL += "              COALESCE ("
        glbSQL += "              (SELECT TOP 1 dtAlteracao FROM PPADefinicaoProjAtividadeItens PPADPAISS"
        glbSQL += "              INNER JOIN PPAVersao PPAVSS ON (PPADPAISS.cdChavePrimaria = PPAVSS.cdChavePrimaria AND PPADPAISS.nrVersao = PPAVSS.nrVersao)"
        glbSQL += "              WHERE PPADPAISS.cdChavePrimaria = DPAI.cdChavePrimaria"
        glbSQL += "                 AND PPADPAISS.cdOrgao = DPAI.cdOrgao"
        glbSQL += "                 AND PPADPAISS.cdUnidade = DPAI.cdUnidade"
        glbSQL += "                 AND PPADPAISS.cdDepartamento = DPAI.cdDepartamento"
        glbSQL += "                 AND PPADPAISS.cdPrograma = DPAI.cdPrograma"
        glbSQL += "                 AND PPADPAISS.cdDestino = DPAI.cdDestino"
        glbSQL += "                 AND PPADPAISS.cdProjetoAtividade = DPAI.cdProjetoAtividade"
        glbSQL += "                 AND PPADPAISS.cdSubProjetoSubAtividade = DPAI.cdSubProjetoSubAtividade"
        glbSQL += "                 AND PPADPAISS.cdFuncao = DPAI.cdFuncao"
        glbSQL += "                 AND PPADPAISS.cdSubFuncao = DPAI.cdSubFuncao"
        glbSQL += "                 AND PPADPAISS.dtAnoExercicio = DPAI.dtAnoExercicio"
        glbSQL += "                 AND ((PPAVSS.nrVersao <> @nrVersao"
        glbSQL += "                 AND PPADPAISS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL += "                 OR (PPAVSS.nrVersao = @nrVersao"
        glbSQL += "                 AND PPADPAISS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'ENVIADO_LEGISLATIVO')))"
        glbSQL += "                 AND PPADPAISS.cdChavePrimaria = @cdPPA"
        glbSQL += "                 AND PPADPAISS.nrVersao = @nrVersao"
        glbSQL += "              ORDER BY dtAlteracao DESC), MAX(PPAV.dtAlteracao))"
        glbSQL += "           ELSE"
        glbSQL += "              MAX(PPAV.dtAlteracao)"
        glbSQL += "        END) AS dtAlteracao,"
        glbSQL += "  DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento, DPAI.cdPrograma, DPAI.cdDestino,"
        glbSQL += "  DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade, DPAI.cdFuncao, DPAI.cdSubFuncao,"
        glbSQL += "  DPAI.dtAnoExercicio"
        glbSQL += "  FROM PPADefinicaoProjAtividadeItens DPAI"
        glbSQL += "  INNER JOIN PPAVersao PPAV ON (DPAI.cdChavePrimaria = PPAV.cdChavePrimaria AND DPAI.nrVersao = PPAV.nrVersao)"
        glbSQL += "  WHERE DPAI.cdchaveprimaria = @cdPPA"
        glbSQL += "  AND   dbo.FC_ValidaPosicaoPPA(PPAV.dtAlteracao, PPAV.idStatusPPA, PPAV.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, @TodasAprovadas, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += "  GROUP BY DPAI.cdChavePrimaria, DPAI.cdOrgao, DPAI.cdUnidade, DPAI.cdDepartamento,"
        glbSQL += "  DPAI.cdPrograma, DPAI.cdDestino,"
        glbSQL += "  DPAI.cdProjetoAtividade, DPAI.cdSubProjetoSubAtividade,"
        glbSQL += "  DPAI.cdFuncao, DPAI.cdSubFuncao,"
        glbSQL += "  DPAI.dtAnoExercicio"
        glbSQL += "  ) FONTE"
        ' Value rows join on the same eleven key columns as items, and then to PPAVersao on the
        ' chosen date, so value rows from versions with other dates drop out.
        glbSQL += "  INNER JOIN PPAValor ON PPAValor.cdChavePrimaria = FONTE.cdChavePrimaria"
        glbSQL += "     AND PPAValor.cdOrgao = FONTE.cdOrgao"
        glbSQL += "     AND PPAValor.cdUnidade = FONTE.cdUnidade"
        glbSQL += "     AND PPAValor.cdDepartamento = FONTE.cdDepartamento"
        glbSQL += "     AND PPAValor.cdPrograma = FONTE.cdPrograma"
        glbSQL += "     AND PPAValor.cdDestino = FONTE.cdDestino"
        glbSQL += "     AND PPAValor.cdProjetoAtividade = FONTE.cdProjetoAtividade"
        glbSQL += "     AND PPAValor.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade"
        glbSQL += "     AND PPAValor.cdFuncao = FONTE.cdFuncao"
        glbSQL += "     AND PPAValor.cdSubFuncao = FONTE.cdSubFuncao"
        glbSQL += "     AND PPAValor.dtAnoExercicio = FONTE.dtAnoExercicio"
        glbSQL += "  INNER JOIN PPAVersao ON PPAValor.cdChavePrimaria = PPAVersao.cdChavePrimaria"
        glbSQL += "     AND PPAValor.nrVersao = PPAVersao.nrVersao"
        glbSQL += "     AND PPAVersao.dtAlteracao = FONTE.dtAlteracao"
        glbSQL += "  WHERE dbo.FC_ValidaCondicaoPPA(PPAValor.idTipoRegistro, PPAVersao.nrVersao, @cdPPA, @nrVersao, @cdPosicaoDados, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += " );"

        ' Success is reported in the same way as in the other functions, from the CREATE call
        ' alone.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)) = 0 Then
            fun_FC_PPAValor = True
        End If
    End Function

    Private Function fun_FC_PPAPrograma() As Boolean
        fun_FC_PPAPrograma = False

        glbSQL = "DROP FUNCTION FC_PPAPrograma"
        supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)

        glbSQL = "CREATE FUNCTION FC_PPAPrograma("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @nrVersao INTEGER"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " AS RETURN ("
        glbSQL += "  SELECT PPAPrograma.* "
        glbSQL += "  FROM"
        ' Takes the latest date per program among base rows whose year does not pass dtFinalPPA.
        ' For example, with dtFinalPPA 2025 and rows dated 2022 and 2026, the 2022 row is chosen.
        glbSQL += "     (SELECT MAX(PR.dtAlteracao) dtAlteracao, "
        glbSQL += "        PR.cdPrograma "
        glbSQL += "     FROM PPAPrograma PR "
        ' The PPA join only supplies dtFinalPPA; when @cdPPA has no PPA row, the grouping is empty
        ' and the function returns no rows.
        glbSQL += "        INNER JOIN PPA PPA ON PPA.cdChavePrimaria = @cdPPA "
        glbSQL += "     WHERE PR.cdChavePrimaria = 0 "
        glbSQL += "        AND PR.nrVersao = 0 "
        glbSQL += "        AND YEAR(PR.dtAlteracao) <= PPA.dtFinalPPA "
        glbSQL += "     GROUP BY PR.cdPrograma) FONTE "
        ' Joining back on program and date returns every base row with that date, so several rows
        ' sharing a program's newest date all appear.
        glbSQL += "     INNER JOIN PPAPrograma ON PPAPrograma.dtAlteracao = FONTE.dtAlteracao "
        glbSQL += "        AND PPAPrograma.cdPrograma = FONTE.cdPrograma "
        glbSQL += "  WHERE PPAPrograma.cdChavePrimaria = 0 "
        glbSQL += "     AND PPAPrograma.nrVersao = 0"
        glbSQL += " );"

        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)) = 0 Then
            fun_FC_PPAPrograma = True
        End If
    End Function

    ''' <summary>
    ''' Creates FC_PPAIndicadores, which selects base indicator rows in the same way that
    ''' FC_PPAPrograma selects programs.
    ''' </summary>
    Private Function fun_FC_PPAIndicadores() As Boolean
        fun_FC_PPAIndicadores = False

        glbSQL = "DROP FUNCTION FC_PPAIndicadores"
        supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)

        glbSQL = "CREATE FUNCTION FC_PPAIndicadores("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @nrVersao INTEGER"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " AS RETURN ("
        glbSQL += "  SELECT PPAIndicadores.*"
        glbSQL += "  FROM "
        ' Grouping is by cdPrograma alone, so only indicator rows carrying the program's newest
        ' qualifying date come back, and indicators dated earlier are left out even if no later
        ' row replaces them.
        glbSQL += "     (SELECT MAX(PR.dtAlteracao) dtAlteracao,"
        glbSQL += "        PR.cdPrograma"
        glbSQL += "     FROM PPAIndicadores PR"
        glbSQL += "        INNER JOIN PPA PPA ON PPA.cdChavePrimaria = @cdPPA"
        glbSQL += "     WHERE PR.cdChavePrimaria = 0 "
        glbSQL += "        AND   PR.nrVersao = 0 "
        glbSQL += "        AND YEAR(PR.dtAlteracao) <= PPA.dtFinalPPA"
        glbSQL += "     GROUP BY PR.cdPrograma) FONTE"
        glbSQL += "     INNER JOIN PPAIndicadores ON PPAIndicadores.dtAlteracao = FONTE.dtAlteracao AND"
        glbSQL += "        PPAIndicadores.cdPrograma = FONTE.cdPrograma"
        glbSQL += "  WHERE PPAIndicadores.cdChavePrimaria = 0 "
        glbSQL += "     AND PPAIndicadores.nrVersao = 0"
        glbSQL += " );"

        ' The function returns True only when the CREATE step succeeds, because the DROP's outcome
        ' is never checked.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 4, glbPlataforma)) = 0 Then
            fun_FC_PPAIndicadores = True
        End If
    End Function
End Module

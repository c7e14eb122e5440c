' Drops and recreates two SQL Server inline table-valued functions that return LDO
' project/activity definitions for one reference year, as header rows and as item rows. Each
' returned row comes from the version date chosen by a data-position code and carries the
' management-unit code in force for it. Each routine writes into the shared glbSQL and runs a DROP
' through supCreateRecordset, discarding the result. It then builds and runs the CREATE, and
' returns True only when that second call succeeds. The generated functions call FC_InStatusAL,
' FC_idStatusPPA, FC_ValidaPosicaoLDO and FC_ValidaCondicaoLDO, so those must exist in the same
' database for queries on them to run.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modTypesScripts
Imports SULibrary
Imports System.Text.RegularExpressions

Partial Public Module modQuery


    ''' <summary>
    ''' Builds FC_LDODefinicaoProjAtividade over the header table LDODefinicaoProjAtividade and
    ''' reports whether the CREATE statement ran successfully.
    ''' </summary>
    Private Function fun_FC_LDODefinicaoProjAtividade() As Boolean
        ' Default result; only the success branch after the CREATE changes it to True.
        fun_FC_LDODefinicaoProjAtividade = False

        ' The drop comes first because CREATE FUNCTION fails when a function of that name already
        ' exists, so this order lets the routine be rerun to replace the definition.
        glbSQL = "DROP FUNCTION FC_LDODefinicaoProjAtividade"
        ' The empty If discards the outcome, so a failed drop, such as when the function does not
        ' exist yet, does not stop the CREATE below; note the 128 passed here where the CREATE
        ' passes 0.
        If (Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Padrao, glbPlataforma)) Then
        End If

        ' glbSQL is reassigned rather than appended so the DROP text is not carried into this
        ' statement; parameters are PPA code, reference year, version number, data-position code,
        ' reference date and a flag passed on to FC_InStatusAL.
        glbSQL = "CREATE FUNCTION dbo.FC_LDODefinicaoProjAtividade("
        glbSQL &= "  @cdPPA INTEGER,"
        glbSQL &= "  @dtAnoReferencia INTEGER,"
        glbSQL &= "  @nrVersao INTEGER,"
        glbSQL &= "  @cdPosicaoDados INTEGER,"
        glbSQL &= "  @dtReferencia DATE,"
        glbSQL &= "  @TodasAprovadas BIT"
        glbSQL &= " )"
        ' Inline table-valued function: the body is a single SELECT, so callers can join or filter
        ' it like a table.
        glbSQL &= " RETURNS TABLE"
        glbSQL &= " AS RETURN "
        glbSQL &= " ("
        ' Returns all columns of the selected definition rows plus the derived
        ' cdUGClassificacaoInstitucional.
        glbSQL &= " SELECT LDODefinicaoProjAtividade.*,"
        ' Correlated lookup of the management unit for the row's orgao, unidade and departamento
        ' among PPAOrgaoUnidade rows with cdChavePrimaria = 0; COALESCE turns a NULL
        ' cdUnidadeGestora on the matched row into -1, but when no row matches the subquery itself
        ' yields NULL.
        glbSQL &= "  (SELECT COALESCE (cdUnidadeGestora, -1)"
        glbSQL &= "   FROM   PPAOrgaoUnidade PPAOU1"
        glbSQL &= "   WHERE  PPAOU1.cdChavePrimaria = 0"
        glbSQL &= "   AND    PPAOU1.cdOrgao = LDODefinicaoProjAtividade.cdOrgao"
        glbSQL &= "   AND    PPAOU1.cdUnidade = LDODefinicaoProjAtividade.cdUnidade"
        glbSQL &= "   AND    PPAOU1.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento"
        ' Picks the newest unit record whose date is not after the cutoff built below and whose
        ' year does not exceed the row's dtExercicio.
        glbSQL &= "   AND    PPAOU1.dtAlteracao = (SELECT MAX (dtAlteracao)"
        glbSQL &= "                            FROM   PPAOrgaoUnidade PPAOU2"
        glbSQL &= "                             WHERE  PPAOU2.cdChavePrimaria = 0"
        glbSQL &= "                             AND PPAOU2.cdOrgao = LDODefinicaoProjAtividade.cdOrgao"
        glbSQL &= "                            AND PPAOU2.cdUnidade = LDODefinicaoProjAtividade.cdUnidade"
        glbSQL &= "                              AND PPAOU2.cdDepartamento = LDODefinicaoProjAtividade.cdDepartamento"
        glbSQL &= "                              AND PPAOU2.dtAlteracao <= "
        ' The cutoff depends on the data position: for the code described as 'Atualizada' it
        ' follows the latest qualifying version of the year, for any other code it is the date of
        ' the requested version @nrVersao.
        glbSQL &= "                              (CASE WHEN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada') = @cdPosicaoDados THEN "
        ' 'Atualizada' branch: takes the later of @DtReferencia and the clamped version date, so a
        ' reference date after that version still admits unit changes up to the reference date.
        glbSQL &= "                                               (SELECT CASE WHEN @DtReferencia < dtAlteracao THEN dtAlteracao ELSE @DtReferencia END FROM"
        ' Clamps the version date to 1 January of the reference year: a version dated in year Y-1
        ' for reference year Y yields '01/01/Y'; day and month are both 01, so the literal means
        ' the same date under day-first or month-first settings.
        glbSQL &= "                                               (SELECT CASE WHEN dtAlteracao < '01/01/' +CAST(@dtAnoReferencia AS VARCHAR) THEN '01/01/' +CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END dtAlteracao FROM PPAversao"
        glbSQL &= "                                               WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL &= "                                                  AND PPAVersao.nrVersao ="
        ' Finds the version number of the newest version of the reference year whose idStatusPPA
        ' is in the set FC_InStatusAL returns for @TodasAprovadas.
        glbSQL &= "                                               (SELECT nrVersao FROM PPAversao"
        glbSQL &= "                                               WHERE dtAlteracao =(SELECT MAX(dtAlteracao) FROM PPAVersao"
        glbSQL &= "                                               WHERE dtAnoReferencia = @DtAnoReferencia AND idStatusPPA in (SELECT * FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL &= "                                               AND dtAnoReferencia = @DtAnoReferencia AND idStatusPPA in (SELECT * FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL &= "                                               ) DataAlt )"
        glbSQL &= "                                             Else"
        ' Other positions use the clamped date of version @nrVersao itself; if that version is
        ' absent the cutoff is NULL and the <= comparison matches no unit record.
        glbSQL &= "                                               (SELECT CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END"
        glbSQL &= "                                               FROM PPAversao "
        glbSQL &= "                                               WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia "
        glbSQL &= "                                               AND PPAVersao.nrVersao = @nrVersao) "
        glbSQL &= "                                                END)"
        ' The year bound keeps unit changes dated after the row's exercise year out even when the
        ' cutoff date is later.
        glbSQL &= "                                  AND YEAR (PPAOU2.dtAlteracao) <= LDODefinicaoProjAtividade.dtExercicio)) AS cdUGClassificacaoInstitucional"
        ' FONTE chooses, for each definition key (orgao through dtExercicio), the version date
        ' whose rows are returned, considering only versions of the reference year.
        glbSQL &= " FROM  (SELECT DPA.dtAnoReferencia,"
        ' Special case for the 'EspecificaAcumulada' position when FC_idStatusPPA for the
        ' requested PPA and version is outside 1, 3 and 1300: the date of a same-key row of
        ' version @nrVersao recorded as APROVADO_LEGISLATIVO is preferred.
        glbSQL &= "               CASE WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND "
        glbSQL &= "                   dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) THEN"
        glbSQL &= "                              COALESCE ("
        glbSQL &= "                               (SELECT TOP 1 dtAlteracao FROM LDODefinicaoProjAtividade LDODPASS INNER JOIN PPAVersao PPAVSS"
        glbSQL &= "                               ON LDODPASS.dtAnoReferencia = PPAVSS.dtAnoReferencia AND LDODPASS.nrVersao = PPAVSS.nrVersao"
        glbSQL &= "                               WHERE LDODPASS.dtAnoReferencia = DPA.dtAnoReferencia "
        glbSQL &= "                               AND LDODPASS.cdOrgao = DPA.cdOrgao "
        glbSQL &= "                               AND LDODPASS.cdUnidade = DPA.cdUnidade "
        glbSQL &= "                               AND LDODPASS.cdDepartamento = DPA.cdDepartamento"
        glbSQL &= "                               AND LDODPASS.cdPrograma = DPA.cdPrograma"
        glbSQL &= "                               AND LDODPASS.cdDestino = DPA.cdDestino"
        glbSQL &= "                               AND LDODPASS.cdProjetoAtividade = DPA.cdProjetoAtividade"
        glbSQL &= "                               AND LDODPASS.cdSubProjetoSubAtividade = DPA.cdSubProjetoSubAtividade "
        glbSQL &= "                               AND LDODPASS.cdFuncao = DPA.cdFuncao"
        glbSQL &= "                               AND LDODPASS.cdSubFuncao = DPA.cdSubFuncao"
        glbSQL &= "                               AND LDODPASS.dtExercicio = DPA.dtExercicio "
        glbSQL &= "                               AND ((PPAVSS.nrVersao <> @nrVersao "
        glbSQL &= "                               AND LDODPASS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL &= "                               OR (PPAVSS.nrVersao = @nrVersao "
        glbSQL &= "                               AND LDODPASS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO') ))"
        glbSQL &= "                               AND LDODPASS.dtAnoReferencia = @DtAnoReferencia "
        glbSQL &= "                               AND LDODPASS.nrVersao = @nrVersao ) , "
        ' COALESCE falls back to the newest grouped version date when no such approved row exists;
        ' this MAX is also the ordinary case, e.g. a key present in versions dated D1 < D2 gets
        ' D2.
        glbSQL &= "                               MAX ( PPAV.dtAlteracao )) "
        glbSQL &= "               ELSE"
        glbSQL &= "                               MAX(PPAV.dtAlteracao) "
        glbSQL &= "               END AS dtAlteracao,"
        glbSQL &= "            DPA.cdOrgao,DPA.cdUnidade,DPA.cdDepartamento,DPA.cdPrograma,DPA.cdDestino,"
        glbSQL &= "            DPA.cdProjetoAtividade,DPA.cdSubProjetoSubAtividade,DPA.cdFuncao,DPA.cdSubFuncao,"
        glbSQL &= "            DPA.dtExercicio"
        glbSQL &= "        FROM   LDODefinicaoProjAtividade DPA INNER JOIN PPAVersao PPAV"
        glbSQL &= "        ON DPA.dtAnoReferencia = PPAV.dtAnoReferencia "
        glbSQL &= "        AND DPA.nrVersao = PPAV.nrVersao"
        glbSQL &= "        WHERE  DPA.dtAnoReferencia = @dtAnoReferencia"
        ' FC_ValidaPosicaoLDO decides per version row whether it counts for the requested
        ' position; only rows for which it returns 1 enter the grouping and therefore the MAX.
        glbSQL &= "        AND dbo.FC_ValidaPosicaoLDO(PPAV.dtAlteracao, PPAV.idStatusPPA, PPAV.nrVersao, @dtAnoReferencia, @nrVersao, @cdPosicaoDados, @TodasAprovadas, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        ' Grouping by the full key makes each FONTE row one definition with one chosen date.
        glbSQL &= "        GROUP BY  DPA.dtAnoReferencia,DPA.cdOrgao,DPA.cdUnidade,DPA.cdDepartamento,"
        glbSQL &= "              DPA.cdPrograma,DPA.cdDestino,"
        glbSQL &= "              DPA.cdProjetoAtividade,DPA.cdSubProjetoSubAtividade,"
        glbSQL &= "              DPA.cdFuncao,DPA.cdSubFuncao,"
        glbSQL &= "              DPA.dtExercicio) FONTE"
        ' Joins back to the base table by the full key to recover every column of the rows behind
        ' each FONTE entry.
        glbSQL &= " INNER JOIN LDODefinicaoProjAtividade"
        glbSQL &= " ON LDODefinicaoProjAtividade.dtAnoReferencia = FONTE.dtAnoReferencia"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdOrgao = FONTE.cdOrgao"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdUnidade = FONTE.cdUnidade"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdDepartamento = FONTE.cdDepartamento"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdPrograma = FONTE.cdPrograma"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdDestino = FONTE.cdDestino"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdFuncao = FONTE.cdFuncao"
        glbSQL &= " AND LDODefinicaoProjAtividade.cdSubFuncao = FONTE.cdSubFuncao"
        glbSQL &= " AND LDODefinicaoProjAtividade.dtExercicio = FONTE.dtExercicio"
        ' Matching PPAVersao on the chosen dtAlteracao keeps only the key's rows from the version
        ' carrying that date and drops its rows from other versions.
        glbSQL &= " INNER JOIN PPAVersao"
        glbSQL &= " ON LDODefinicaoProjAtividade.dtAnoReferencia = PPAVersao.dtAnoReferencia"
        glbSQL &= " AND LDODefinicaoProjAtividade.nrVersao = PPAVersao.nrVersao"
        glbSQL &= " AND PPAVersao.dtAlteracao = FONTE.dtAlteracao"
        ' Last filter, via FC_ValidaCondicaoLDO, on the row's record type and version against the
        ' requested version, position and PPA status.
        glbSQL &= " WHERE dbo.FC_ValidaCondicaoLDO(LDODefinicaoProjAtividade.idTipoRegistro, PPAVersao.nrVersao, @nrVersao, @cdPosicaoDados, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL &= " );"

        ' Double negation: the condition holds exactly when supCreateRecordset returns True for
        ' the CREATE, the only path to a True result.
        If ((Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Padrao, glbPlataforma)) = False) Then
            fun_FC_LDODefinicaoProjAtividade = True
        End If
    End Function

    ''' <summary>
    ''' Same construction as fun_FC_LDODefinicaoProjAtividade, but over the item table
    ''' LDODefinicaoProjAtividadeItens, whose exercise-year column is dtAnoExercicio.
    ''' </summary>
    Private Function fun_FC_LDODefinicaoProjAtividadeItens() As Boolean
        fun_FC_LDODefinicaoProjAtividadeItens = False

        ' As in the header routine, the drop's outcome is discarded so the CREATE runs regardless.
        glbSQL = "DROP FUNCTION FC_LDODefinicaoProjAtividadeItens"
        If (Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Padrao, glbPlataforma)) Then
        End If

        ' Unlike the header function, the name has no dbo. prefix, so SQL Server creates it in the
        ' connecting user's default schema.
        glbSQL = "CREATE FUNCTION FC_LDODefinicaoProjAtividadeItens("
        glbSQL &= "   @cdPPA INTEGER,"
        glbSQL &= "  @dtAnoReferencia INTEGER,"
        glbSQL &= "  @nrVersao INTEGER,"
        glbSQL &= "  @cdPosicaoDados INTEGER,"
        glbSQL &= "  @dtReferencia DATE,"
        glbSQL &= "  @TodasAprovadas BIT"
        glbSQL &= " )"
        glbSQL &= " RETURNS TABLE"
        glbSQL &= " AS RETURN "
        glbSQL &= " ("
        ' DISTINCT collapses identical result rows, which the header function does not do.
        glbSQL &= " SELECT DISTINCT LDODPAI.*,"
        glbSQL &= "  (SELECT COALESCE (cdUnidadeGestora, -1)"
        glbSQL &= "   FROM   PPAOrgaoUnidade PPAOU1"
        glbSQL &= "      WHERE  PPAOU1.cdChavePrimaria = 0"
        glbSQL &= "   AND PPAOU1.cdOrgao = LDODPAI.cdOrgao"
        glbSQL &= "   AND PPAOU1.cdUnidade = LDODPAI.cdUnidade"
        glbSQL &= "   AND PPAOU1.cdDepartamento = LDODPAI.cdDepartamento"
        ' The inner MAX correlates on PPAOU1 instead of the outer row; since PPAOU1 is already
        ' bound to the same orgao, unidade and departamento, the selected date is the same.
        glbSQL &= "   AND PPAOU1.dtAlteracao =  (SELECT MAX (dtAlteracao)"
        glbSQL &= "                        FROM   PPAOrgaoUnidade PPAOU2"
        glbSQL &= "                        WHERE  PPAOU2.cdChavePrimaria = 0"
        glbSQL &= "                        AND PPAOU2.cdOrgao = PPAOU1.cdOrgao"
        glbSQL &= "                        AND PPAOU2.cdUnidade = PPAOU1.cdUnidade"
        glbSQL &= "                        AND PPAOU2.cdDepartamento = PPAOU1.cdDepartamento"
        glbSQL &= "                                  AND PPAOU2.dtAlteracao <= "
        ' Same cutoff rule as the header function: 'Atualizada' follows the latest qualifying
        ' version, other positions the requested one, both clamped to 1 January of the reference
        ' year.
        glbSQL &= "                             (CASE WHEN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada') = @cdPosicaoDados THEN "
        glbSQL &= "                                               (SELECT CASE WHEN @DtReferencia < dtAlteracao THEN dtAlteracao ELSE @DtReferencia END FROM"
        glbSQL &= "                                               (SELECT CASE WHEN dtAlteracao < '01/01/' +CAST( @dtAnoReferencia AS VARCHAR) THEN '01/01/' +CAST( @dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END dtAlteracao FROM PPAversao"
        glbSQL &= "                                               WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL &= "                                                  AND PPAVersao.nrVersao ="
        glbSQL &= "                                               (SELECT nrVersao FROM PPAversao"
        glbSQL &= "                                               WHERE dtAlteracao =(SELECT MAX(dtAlteracao) FROM PPAVersao"
        glbSQL &= "                                               WHERE dtAnoReferencia = @DtAnoReferencia AND idStatusPPA in (SELECT * FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL &= "                                               AND dtAnoReferencia = @DtAnoReferencia AND idStatusPPA in (SELECT * FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL &= "                                               ) DataAlt )"
        glbSQL &= "                                             Else"
        glbSQL &= "                                               (SELECT CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END"
        glbSQL &= "                                               FROM PPAversao "
        glbSQL &= "                                               WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia "
        glbSQL &= "                                               AND PPAVersao.nrVersao = @nrVersao) "
        glbSQL &= "                                                END)"
        ' Items are bounded by dtAnoExercicio when excluding unit changes from later years.
        glbSQL &= "                                 AND YEAR (PPAOU2.dtAlteracao) <= LDODPAI.dtAnoExercicio)) AS cdUGClassificacaoInstitucional"
        glbSQL &= " FROM       (SELECT"
        glbSQL &= "        DPAI.dtAnoReferencia,"
        ' Same 'EspecificaAcumulada' preference, here searching the item table for an
        ' APROVADO_LEGISLATIVO row of version @nrVersao with the same item key.
        glbSQL &= "               CASE WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND "
        glbSQL &= "                   dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) Then"
        glbSQL &= "                              COALESCE ("
        glbSQL &= "                               (SELECT TOP 1 dtAlteracao FROM LDODefinicaoProjAtividadeItens LDODPASS INNER JOIN PPAVersao PPAVSS"
        glbSQL &= "                               ON LDODPASS.dtAnoReferencia = PPAVSS.dtAnoReferencia AND LDODPASS.nrVersao = PPAVSS.nrVersao"
        glbSQL &= "                               WHERE LDODPASS.dtAnoReferencia = DPAI.dtAnoReferencia "
        glbSQL &= "                               AND LDODPASS.cdOrgao = DPAI.cdOrgao "
        glbSQL &= "                               AND LDODPASS.cdUnidade = DPAI.cdUnidade "
        glbSQL &= "                               AND LDODPASS.cdDepartamento = DPAI.cdDepartamento"
        glbSQL &= "                               AND LDODPASS.cdPrograma = DPAI.cdPrograma"
        glbSQL &= "                               AND LDODPASS.cdDestino = DPAI.cdDestino"
        glbSQL &= "                               AND LDODPASS.cdProjetoAtividade = DPAI.cdProjetoAtividade"
        glbSQL &= "                               AND LDODPASS.cdSubProjetoSubAtividade = DPAI.cdSubProjetoSubAtividade "
        glbSQL &= "                               AND LDODPASS.cdFuncao = DPAI.cdFuncao"
        glbSQL &= "                               AND LDODPASS.cdSubFuncao = DPAI.cdSubFuncao"
        glbSQL &= "                               AND LDODPASS.dtAnoExercicio = DPAI.dtAnoExercicio "
        glbSQL &= "                               AND ((PPAVSS.nrVersao <> @nrVersao "
        glbSQL &= "                               AND LDODPASS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL &= "                               OR (PPAVSS.nrVersao = @nrVersao "
        glbSQL &= "                               AND LDODPASS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO') ))"
        glbSQL &= "                               AND LDODPASS.dtAnoReferencia = @DtAnoReferencia"
        glbSQL &= "                               AND LDODPASS.nrVersao = @nrVersao ) , "
        glbSQL &= "                               MAX ( PPAV.dtAlteracao )) "
        glbSQL &= "               Else"
        glbSQL &= "                               MAX(PPAV.dtAlteracao) "
        glbSQL &= "               END AS dtAlteracao,"
        glbSQL &= "        DPAI.cdOrgao,"
        glbSQL &= "        DPAI.cdUnidade,"
        glbSQL &= "        DPAI.cdDepartamento,"
        glbSQL &= "        DPAI.cdPrograma,"
        glbSQL &= "        DPAI.cdDestino,"
        glbSQL &= "        DPAI.cdProjetoAtividade,"
        glbSQL &= "        DPAI.cdSubProjetoSubAtividade,"
        glbSQL &= "        DPAI.cdFuncao,"
        glbSQL &= "        DPAI.cdSubFuncao,"
        glbSQL &= "        DPAI.dtAnoExercicio"
        glbSQL &= "        FROM       LDODefinicaoProjAtividadeItens DPAI"
        glbSQL &= "        INNER JOIN PPAVersao PPAV"
        glbSQL &= "              ON DPAI.dtAnoReferencia = PPAV.dtAnoReferencia"
        glbSQL &= "                 AND DPAI.nrVersao = PPAV.nrVersao"
        glbSQL &= "        WHERE DPAI.dtAnoReferencia = @dtAnoReferencia"
        ' Only versions accepted by FC_ValidaPosicaoLDO feed the MAX for each item key.
        glbSQL &= "         AND dbo.FC_ValidaPosicaoLDO(PPAV.dtAlteracao, PPAV.idStatusPPA, PPAV.nrVersao, @dtAnoReferencia, @nrVersao, @cdPosicaoDados, @TodasAprovadas, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL &= "        GROUP      BY"
        glbSQL &= "        DPAI.dtAnoReferencia,"
        glbSQL &= "        DPAI.cdOrgao,"
        glbSQL &= "        DPAI.cdUnidade,"
        glbSQL &= "        DPAI.cdDepartamento,"
        glbSQL &= "        DPAI.cdPrograma,"
        glbSQL &= "        DPAI.cdDestino,"
        glbSQL &= "        DPAI.cdProjetoAtividade,"
        glbSQL &= "        DPAI.cdSubProjetoSubAtividade,"
        glbSQL &= "        DPAI.cdFuncao,"
        glbSQL &= "        DPAI.cdSubFuncao,"
        glbSQL &= "        DPAI.dtAnoExercicio) FONTE"
        ' Joins back by the full item key to bring in all item columns.
        glbSQL &= " INNER JOIN LDODefinicaoProjAtividadeItens LDODPAI"
        glbSQL &= "     ON LDODPAI.dtAnoReferencia = FONTE.dtAnoReferencia"
        glbSQL &= "        AND LDODPAI.cdOrgao = FONTE.cdOrgao"
        glbSQL &= "        AND LDODPAI.cdUnidade = FONTE.cdUnidade"
        glbSQL &= "        AND LDODPAI.cdDepartamento = FONTE.cdDepartamento"
        glbSQL &= "        AND LDODPAI.cdPrograma = FONTE.cdPrograma"
        glbSQL &= "        AND LDODPAI.cdDestino = FONTE.cdDestino"
        glbSQL &= "        AND LDODPAI.cdProjetoAtividade = FONTE.cdProjetoAtividade"
        glbSQL &= "        AND LDODPAI.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade"
        glbSQL &= "        AND LDODPAI.cdFuncao = FONTE.cdFuncao"
        glbSQL &= "        AND LDODPAI.cdSubFuncao = FONTE.cdSubFuncao"
        glbSQL &= "        AND LDODPAI.dtAnoExercicio = FONTE.dtAnoExercicio"
        glbSQL &= " INNER JOIN PPAVersao"
        glbSQL &= "     ON LDODPAI.dtAnoReferencia = PPAVersao.dtAnoReferencia"
        glbSQL &= "        AND LDODPAI.nrVersao = PPAVersao.nrVersao"
        ' Keeps only item rows from the version dated FONTE.dtAlteracao.
        glbSQL &= "        AND PPAVersao.dtAlteracao = FONTE.dtAlteracao"

        ' Same record-type and version filter as the header function, applied to item rows.
        glbSQL &= " WHERE dbo.FC_ValidaCondicaoLDO(LDODPAI.idTipoRegistro, PPAVersao.nrVersao, @nrVersao, @cdPosicaoDados, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL &= " );"

        ' True only when the CREATE call returns True; otherwise the False set at the start is
        ' returned.
        If ((Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Padrao, glbPlataforma)) = False) Then
            fun_FC_LDODefinicaoProjAtividadeItens = True
        End If
    End Function

End Module

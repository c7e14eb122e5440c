' Rebuilds three inline table-valued SQL functions in the database named by glbDataBasePA. Each
' one first drops the existing function and then runs a CREATE FUNCTION text assembled in the
' shared glbSQL string. All three take the same six parameters and choose which dated rows to
' expose for a reference year and version, according to a data position looked up by description
' in DATAVIEW_POSICAO_DADOS. The value function ties LDO amounts to one qualifying version date
' per budget item. The program and indicator functions share a single cutoff-date scheme over rows
' stored with version 0. Each builder overwrites glbSQL, so no caller may expect it to keep a
' value across these calls.
Imports Torravo.CP.modConstantesGerais
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modQuery


    ''' <summary>
    ''' Recreates FC_LDOValor and returns True only when the CREATE call succeeds; a failed drop
    ''' does not stop it. The created function returns every LDOValor column plus a computed
    ''' cdUGClassificacaoInstitucional.
    ''' </summary>
    Private Function fun_FC_LDOValor() As Boolean
        fun_FC_LDOValor = False

        ' The drop result is not acted on, so the CREATE below still runs when the function did
        ' not exist yet; the drop has to come first because CREATE FUNCTION fails while an older
        ' definition is still present.
        glbSQL = "DROP FUNCTION FC_LDOValor"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, CType(4, TipoRecordset), glbPlataforma) Then

        End If

        ' @dtAnoReferencia is an integer year, used both to filter rows and to build a January 1
        ' date string for clamping; @dtReferencia only matters for the Atualizada position.
        glbSQL = "CREATE FUNCTION FC_LDOValor("
        glbSQL += "    @cdPPA INTEGER,"
        glbSQL += "      @dtAnoReferencia INTEGER,"
        glbSQL += "      @nrVersao INTEGER,"
        glbSQL += "      @cdPosicaoDados INTEGER,"
        glbSQL += "   @dtReferencia DATE,"
        glbSQL += "   @TodasAprovadas BIT"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " AS RETURN "
        glbSQL += " ("
        glbSQL += " Select"
        glbSQL += "      LDOValor.*,"
        ' For the Inicial position the unit is taken straight from the LDOValor row; every other
        ' position looks it up in PPAOrgaoUnidade instead.
        glbSQL += "  (CASE WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Inicial') THEN"
        glbSQL += "     LDOValor.cdUnidadeGestora"
        glbSQL += "   Else"
        ' COALESCE turns a null unit on the matched row into -1, but when no PPAOrgaoUnidade row
        ' matches, the scalar subquery itself yields NULL, so both -1 and NULL can appear. If two
        ' rows share the maximum date, the subquery returns several values and the query fails at
        ' run time.
        glbSQL += "     (SELECT COALESCE(cdUnidadeGestora, -1)"
        glbSQL += "      FROM   PPAOrgaoUnidade PPAOU1"
        glbSQL += "      WHERE  PPAOU1.cdChavePrimaria = 0 "
        glbSQL += "      AND    PPAOU1.cdOrgao = LDOValor.cdOrgao"
        glbSQL += "      AND    PPAOU1.cdUnidade = LDOValor.cdUnidade"
        glbSQL += "      AND    PPAOU1.cdDepartamento = LDOValor.cdDepartamento"
        ' Only the most recent organisational record whose change date passes both bounds is used:
        ' the computed cutoff and the item's exercise year.
        glbSQL += "      AND    PPAOU1.dtAlteracao =(SELECT MAX(dtAlteracao)"
        glbSQL += "                           FROM   PPAOrgaoUnidade PPAOU2"
        glbSQL += "                           WHERE  PPAOU2.cdChavePrimaria = 0 "
        glbSQL += "                           AND    PPAOU2.cdOrgao = LDOValor.cdOrgao"
        glbSQL += "                           AND    PPAOU2.cdUnidade = LDOValor.cdUnidade"
        glbSQL += "                           AND    PPAOU2.cdDepartamento = LDOValor.cdDepartamento"
        ' For the Atualizada position the bound is the later of @DtReferencia and the change date
        ' of the latest approved version of the year; other positions use the change date of the
        ' requested @nrVersao.
        glbSQL += "                           AND YEAR(PPAOU2.dtAlteracao) <= (CASE WHEN (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'Atualizada') = @cdPosicaoDados THEN"
        glbSQL += "                                                        (SELECT CASE WHEN @DtReferencia < dtAlteracao THEN "
        glbSQL += "                                                                 dtAlteracao "
        glbSQL += "                                                              ELSE "
        glbSQL += "                                                                 @DtReferencia "
        glbSQL += "                                                              END "
        ' Change dates earlier than the reference year are raised to January 1 of it. Example:
        ' year 2024 and a version changed 2023-11-15 give '01/01/2024'; with @DtReferencia
        ' 2024-03-10 the later value, 2024-03-10, wins. Day and month are both 01, so the string
        ' reads the same under day-first or month-first settings.
        glbSQL += "                                                         FROM (SELECT CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) THEN "
        glbSQL += "                                                                    '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) "
        glbSQL += "                                                                   ELSE "
        glbSQL += "                                                                    dtAlteracao "
        glbSQL += "                                                                   END dtAlteracao "
        glbSQL += "                                                                             FROM  PPAversao"
        glbSQL += "                                                                             WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        ' The latest approved version is the one whose change date equals the maximum among that
        ' year's versions whose status is in the set FC_InStatusAL returns for @TodasAprovadas.
        ' The status filter is repeated here so that an unapproved version with the same date is
        ' not picked.
        glbSQL += "                                                                             AND   PPAVersao.nrVersao = (SELECT nrVersao "
        glbSQL += "                                                                                                  FROM PPAversao"
        glbSQL += "                                                                                                     WHERE dtAlteracao =(SELECT MAX(dtAlteracao) "
        glbSQL += "                                                                                                                    FROM PPAVersao"
        glbSQL += "                                                                                                                 WHERE dtAnoReferencia = @DtAnoReferencia "
        glbSQL += "                                                                                                                 AND idStatusPPA in (SELECT * "
        glbSQL += "                                                                                                                                FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL += "                                                                                                  AND dtAnoReferencia = @DtAnoReferencia "
        glbSQL += "                                                                                                  AND idStatusPPA in (SELECT * "
        glbSQL += "                                                                                                                 FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL += "                                                                      ) DataAlt )"
        glbSQL += "                                                                 ELSE"
        ' Non-Atualizada bound: the requested version's change date, clamped the same way. If that
        ' version row is missing, the bound is NULL and no organisational row qualifies.
        glbSQL += "                                                        (SELECT CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) THEN "
        glbSQL += "                                                                 '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) "
        glbSQL += "                                                              ELSE "
        glbSQL += "                                                                 dtAlteracao "
        glbSQL += "                                                              END"
        glbSQL += "                                                         FROM PPAversao "
        glbSQL += "                                                         WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia "
        glbSQL += "                                                         AND PPAVersao.nrVersao = @nrVersao) "
        glbSQL += "                                                                       END)"
        glbSQL += "                                     AND YEAR(PPAOU2.dtAlteracao) <= LDOValor.dtAnoExercicio)"
        glbSQL += "            ) "
        glbSQL += "     END) AS cdUGClassificacaoInstitucional "
        ' FONTE yields one row per budget item key (organisation, programme, action, function,
        ' exercise year), carrying the single change date whose LDOValor rows should be returned.
        glbSQL += " FROM    (Select"
        glbSQL += "        DPAI.dtAnoReferencia,"
        ' The date comes from an item of the requested version registered as APROVADO_LEGISLATIVO
        ' only under two conditions: the position is EspecificaAcumulada, and FC_idStatusPPA for
        ' this PPA and version is outside 1, 3 and 1300. Otherwise, or when no such item exists,
        ' COALESCE falls back to the latest accepted version date.
        glbSQL += "             CASE WHEN @cdPosicaoDados = (SELECT cdPosicao FROM DATAVIEW_POSICAO_DADOS WHERE dsPosicao = 'EspecificaAcumulada') AND "
        glbSQL += "                  dbo.FC_idStatusPPA(@cdPPA, @nrVersao) NOT IN (1, 3, 1300) THEN"
        glbSQL += "                       COALESCE ("
        glbSQL += "                      (SELECT TOP 1 dtAlteracao FROM LDODefinicaoProjAtividadeItens LDODPAISS INNER JOIN PPAVersao PPAVSS"
        glbSQL += "                         ON LDODPAISS.dtAnoReferencia = PPAVSS.dtAnoReferencia AND LDODPAISS.nrVersao = PPAVSS.nrVersao"
        glbSQL += "                                WHERE LDODPAISS.dtAnoReferencia = DPAI.dtAnoReferencia   "
        glbSQL += "                        AND LDODPAISS.cdOrgao = DPAI.cdOrgao "
        glbSQL += "                        AND LDODPAISS.cdUnidade = DPAI.cdUnidade "
        glbSQL += "                        AND LDODPAISS.cdDepartamento = DPAI.cdDepartamento "
        glbSQL += "                        AND LDODPAISS.cdPrograma = DPAI.cdPrograma "
        glbSQL += "                        AND LDODPAISS.cdDestino = DPAI.cdDestino "
        glbSQL += "                        AND LDODPAISS.cdProjetoAtividade = DPAI.cdProjetoAtividade "
        glbSQL += "                        AND LDODPAISS.cdSubProjetoSubAtividade = DPAI.cdSubProjetoSubAtividade "
        glbSQL += "                        AND LDODPAISS.cdFuncao = DPAI.cdFuncao "
        glbSQL += "                        AND LDODPAISS.cdSubFuncao = DPAI.cdSubFuncao "
        glbSQL += "                        AND LDODPAISS.dtAnoExercicio = DPAI.dtAnoExercicio "
        ' The later filters pin LDODPAISS.nrVersao to @nrVersao, and the join makes
        ' PPAVSS.nrVersao equal to it, so only the second branch of this OR can hold.
        glbSQL += "                        AND ((PPAVSS.nrVersao <> @nrVersao "
        glbSQL += "                        AND LDODPAISS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))"
        glbSQL += "                        OR (PPAVSS.nrVersao = @nrVersao"
        glbSQL += "                        AND LDODPAISS.idTipoRegistro = (SELECT cdTipo FROM DATAVIEW_TIPO_REGISTRO WHERE dsTipo = 'APROVADO_LEGISLATIVO'))) "
        glbSQL += "                        AND LDODPAISS.dtAnoReferencia = @DtAnoReferencia"
        glbSQL += "                        AND LDODPAISS.nrVersao = @nrVersao),"
        glbSQL += "                        MAX ( PPAV.dtAlteracao )) "
        glbSQL += "             ELSE"
        glbSQL += "                                  MAX(PPAV.dtAlteracao) "
        glbSQL += "             END AS dtAlteracao,         "
        glbSQL += "        DPAI.cdOrgao,"
        glbSQL += "        DPAI.cdUnidade,"
        glbSQL += "        DPAI.cdDepartamento,"
        glbSQL += "        DPAI.cdPrograma,"
        glbSQL += "        DPAI.cdDestino,"
        glbSQL += "        DPAI.cdProjetoAtividade,"
        glbSQL += "        DPAI.cdSubProjetoSubAtividade,"
        glbSQL += "        DPAI.cdFuncao,"
        glbSQL += "        DPAI.cdSubFuncao,"
        glbSQL += "        DPAI.dtAnoExercicio"
        ' Items are joined to their version and kept only when FC_ValidaPosicaoLDO accepts that
        ' version's date, status and number for the chosen position; MAX then picks the latest
        ' accepted version date per item.
        glbSQL += "        FROM       LDODefinicaoProjAtividadeItens DPAI"
        glbSQL += "        INNER JOIN PPAVersao PPAV"
        glbSQL += "              ON DPAI.dtAnoReferencia = PPAV.dtAnoReferencia"
        glbSQL += "                 AND DPAI.nrVersao = PPAV.nrVersao"
        glbSQL += "        WHERE"
        glbSQL += "         DPAI.dtAnoReferencia = @dtAnoReferencia"
        glbSQL += "        AND dbo.FC_ValidaPosicaoLDO(PPAV.dtAlteracao, PPAV.idStatusPPA, PPAV.nrVersao, @dtAnoReferencia, @nrVersao, @cdPosicaoDados, @TodasAprovadas, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += "        GROUP      BY"
        glbSQL += "        DPAI.dtAnoReferencia,"
        glbSQL += "        DPAI.cdOrgao,"
        glbSQL += "        DPAI.cdUnidade,"
        glbSQL += "        DPAI.cdDepartamento,"
        glbSQL += "        DPAI.cdPrograma,"
        glbSQL += "        DPAI.cdDestino,"
        glbSQL += "        DPAI.cdProjetoAtividade,"
        glbSQL += "        DPAI.cdSubProjetoSubAtividade,"
        glbSQL += "        DPAI.cdFuncao,"
        glbSQL += "        DPAI.cdSubFuncao,"
        glbSQL += "        DPAI.dtAnoExercicio) FONTE"
        ' LDOValor rows are matched to FONTE on all eleven key columns, so a value row appears
        ' only if its item survived the position filter above.
        glbSQL += " INNER JOIN LDOValor"
        glbSQL += "     ON LDOValor.dtAnoReferencia = FONTE.dtAnoReferencia"
        glbSQL += "        AND LDOValor.cdOrgao = FONTE.cdOrgao"
        glbSQL += "        AND LDOValor.cdUnidade = FONTE.cdUnidade"
        glbSQL += "        AND LDOValor.cdDepartamento = FONTE.cdDepartamento"
        glbSQL += "        AND LDOValor.cdPrograma = FONTE.cdPrograma"
        glbSQL += "        AND LDOValor.cdDestino = FONTE.cdDestino"
        glbSQL += "        AND LDOValor.cdProjetoAtividade = FONTE.cdProjetoAtividade"
        glbSQL += "        AND LDOValor.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade"
        glbSQL += "        AND LDOValor.cdFuncao = FONTE.cdFuncao"
        glbSQL += "        AND LDOValor.cdSubFuncao = FONTE.cdSubFuncao"
        glbSQL += "        AND LDOValor.dtAnoExercicio = FONTE.dtAnoExercicio"
        ' Joining PPAVersao on the FONTE date keeps only value rows from versions whose change
        ' date equals the chosen one. Rows from other versions of the same item are dropped, and
        ' versions sharing that date all contribute.
        glbSQL += " INNER JOIN PPAVersao"
        glbSQL += "     ON LDOValor.dtAnoReferencia = PPAVersao.dtAnoReferencia"
        glbSQL += "        AND LDOValor.nrVersao = PPAVersao.nrVersao"
        glbSQL += "        AND PPAVersao.dtAlteracao = FONTE.dtAlteracao"
        ' A final per-row check through FC_ValidaCondicaoLDO on the value's record type and
        ' version against the requested version, position and PPA status.
        glbSQL += " WHERE      dbo.FC_ValidaCondicaoLDO(LDOValor.idTipoRegistro, PPAVersao.nrVersao, @nrVersao, @cdPosicaoDados, dbo.FC_idStatusPPA(@cdPPA, @nrVersao)) = 1"
        glbSQL += " );"

        ' The flag is set only when the negated create result equals 0, which for a Boolean result
        ' means the CREATE call returned True.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(4, TipoRecordset), glbPlataforma)) = 0 Then
            fun_FC_LDOValor = True
        End If
    End Function

    ''' <summary>
    ''' Recreates FC_LDOPrograma with the same drop-then-create order and success rule. The created
    ''' function returns, per programme, the PPAPrograma rows with cdChavePrimaria 0 and nrVersao 0
    ''' whose change date is the latest one not after a cutoff.
    ''' </summary>
    Private Function fun_FC_LDOPrograma() As Boolean
        fun_FC_LDOPrograma = False

        glbSQL = "DROP FUNCTION FC_LDOPrograma"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, CType(4, TipoRecordset), glbPlataforma) Then

        End If

        glbSQL = "CREATE FUNCTION FC_LDOPrograma("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @dtAnoReferencia INTEGER,"
        glbSQL += "  @nrVersao INTEGER,"
        glbSQL += "  @cdPosicaoDados INTEGER,"
        glbSQL += "  @dtReferencia DATE,"
        glbSQL += "  @TodasAprovadas BIT"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " AS RETURN ("
        glbSQL += "  SELECT "
        glbSQL += "     PPAPrograma.* "
        glbSQL += "  FROM "
        ' FONTE finds each programme's latest change date at or before the cutoff; joining back
        ' returns every row on that date, so two rows sharing it both come back.
        glbSQL += "     (SELECT MAX(PR.dtAlteracao) dtAlteracao, "
        glbSQL += "           PR.cdPrograma "
        glbSQL += "     FROM PPAPrograma PR "
        glbSQL += "     WHERE PR.cdChavePrimaria = 0 "
        glbSQL += "        AND PR.nrVersao = 0 "
        ' When the cutoff works out to NULL, the comparison is unknown for every row and the
        ' function returns an empty result.
        glbSQL += "        AND PR.dtAlteracao <= (CASE WHEN ("
        glbSQL += "              SELECT cdPosicao"
        glbSQL += "              FROM DATAVIEW_POSICAO_DADOS"
        glbSQL += "              WHERE dsPosicao = 'Atualizada') = @cdPosicaoDados "
        glbSQL += "           THEN (CASE WHEN "
        ' For Atualizada, a positive FC_AlteracaoLegalAprovada value is used as a version number:
        ' the cutoff is the later of @dtReferencia and that version's change date raised to
        ' January 1 of the year. A zero or negative value leaves @dtReferencia as the cutoff.
        glbSQL += "                 (dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas) > 0)"
        glbSQL += "              THEN ("
        glbSQL += "                 SELECT CASE WHEN @dtReferencia < dtAlteracao THEN dtAlteracao ELSE @dtReferencia End"
        glbSQL += "                 FROM "
        glbSQL += "                    (SELECT (CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR)"
        glbSQL += "                       THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END) AS dtAlteracao"
        glbSQL += "                    FROM PPAVersao"
        glbSQL += "                    WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL += "                       AND PPAVersao.nrVersao = (dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas))) DataAlt)"
        glbSQL += "              ELSE @dtReferencia END)"
        glbSQL += "           ELSE ("
        ' Other positions take a version's change date, clamped to January 1 of the reference
        ' year: version 1 for the Inicial position, the requested @nrVersao otherwise.
        glbSQL += "              SELECT CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR)"
        glbSQL += "                       THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR)"
        glbSQL += "                       ELSE dtAlteracao END"
        glbSQL += "              FROM PPAVersao"
        glbSQL += "              WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL += "                 AND PPAVersao.nrVersao = (CASE WHEN ("
        glbSQL += "                    SELECT cdPosicao"
        glbSQL += "                    FROM DATAVIEW_POSICAO_DADOS"
        glbSQL += "                    WHERE dsPosicao = 'Inicial') = @cdPosicaoDados THEN 1 ELSE @nrVersao END)) END)"
        glbSQL += "     GROUP BY PR.cdPrograma) FONTE "
        glbSQL += "     INNER JOIN PPAPrograma ON PPAPrograma.dtAlteracao = FONTE.dtAlteracao "
        glbSQL += "        AND PPAPrograma.cdPrograma = FONTE.cdPrograma "
        ' The join matches only on date and programme and would otherwise bring in rows with other
        ' key or version values, so the cdChavePrimaria 0 and nrVersao 0 filters are repeated
        ' here.
        glbSQL += "  WHERE PPAPrograma.cdChavePrimaria = 0 "
        glbSQL += "     AND PPAPrograma.nrVersao = 0"
        glbSQL += " );"

        ' True only when the CREATE call returns True, as in the value function.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(4, TipoRecordset), glbPlataforma)) = 0 Then
            fun_FC_LDOPrograma = True
        End If
    End Function

    ''' <summary>
    ''' Recreates FC_LDOIndicadores, applying the FC_LDOPrograma cutoff logic to PPAIndicadores.
    ''' Rows are grouped by programme only, so each programme's indicators come back as the set
    ''' stored on its single latest qualifying date. An indicator last changed before another one of
    ''' the same programme is left out.
    ''' </summary>
    Private Function fun_FC_LDOIndicadores() As Boolean
        fun_FC_LDOIndicadores = False

        glbSQL = "DROP FUNCTION FC_LDOIndicadores"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, CType(4, TipoRecordset), glbPlataforma) Then

        End If

        glbSQL = "CREATE FUNCTION FC_LDOIndicadores("
        glbSQL += "  @cdPPA INTEGER,"
        glbSQL += "  @dtAnoReferencia INTEGER,"
        glbSQL += "  @nrVersao INTEGER,"
        glbSQL += "  @cdPosicaoDados INTEGER,"
        glbSQL += "  @dtReferencia DATE,"
        glbSQL += "  @TodasAprovadas BIT"
        glbSQL += " )"
        glbSQL += " RETURNS TABLE"
        glbSQL += " AS RETURN ("
        glbSQL += "  SELECT PPAIndicadores.* "
        glbSQL += "  FROM "
        glbSQL += "     (SELECT MAX(PR.dtAlteracao) dtAlteracao, "
        glbSQL += "        PR.cdPrograma "
        glbSQL += "     FROM PPAIndicadores PR "
        glbSQL += "     WHERE PR.cdChavePrimaria = 0 "
        glbSQL += "        AND PR.nrVersao = 0 "
        glbSQL += "        AND PR.dtAlteracao <= (CASE WHEN ("
        glbSQL += "              SELECT cdPosicao"
        glbSQL += "              FROM DATAVIEW_POSICAO_DADOS"
        glbSQL += "              WHERE dsPosicao = 'Atualizada') = @cdPosicaoDados"
        glbSQL += "           THEN (CASE WHEN "
        ' Same Atualizada rule as the programme function: a positive approved-amendment version
        ' number moves the cutoff to the later of @dtReferencia and that version's clamped date.
        glbSQL += "                 dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas) > 0 "
        glbSQL += "              THEN ("
        glbSQL += "                 SELECT CASE WHEN @dtReferencia < dtAlteracao THEN dtAlteracao ELSE @dtReferencia END"
        glbSQL += "                 FROM "
        glbSQL += "                    (SELECT (CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR)"
        glbSQL += "                       THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END) AS dtAlteracao"
        glbSQL += "                    FROM PPAVersao"
        glbSQL += "                    WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL += "                       AND PPAVersao.nrVersao = (dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas))) DataAlt)"
        glbSQL += "              ELSE @dtReferencia END)"
        glbSQL += "           ELSE ("
        glbSQL += "              SELECT CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) "
        glbSQL += "                 THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR)"
        glbSQL += "                 ELSE dtAlteracao END "
        glbSQL += "              FROM PPAversao "
        glbSQL += "              WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia "
        ' Inicial reads version 1's change date; any other position reads the requested version's.
        glbSQL += "                 AND PPAVersao.nrVersao = (CASE WHEN ("
        glbSQL += "                    SELECT cdPosicao"
        glbSQL += "                    FROM DATAVIEW_POSICAO_DADOS"
        glbSQL += "                    WHERE dsPosicao = 'Inicial') = @cdPosicaoDados THEN 1 ELSE @nrVersao END)) END)"
        glbSQL += "     GROUP BY PR.cdPrograma) FONTE "
        ' Joining back by date and programme, then repeating the key and version filters, returns
        ' the full indicator rows for that programme and date.
        glbSQL += "     INNER JOIN PPAIndicadores ON PPAIndicadores.dtAlteracao = FONTE.dtAlteracao "
        glbSQL += "        AND PPAIndicadores.cdPrograma = FONTE.cdPrograma "
        glbSQL += "  WHERE PPAIndicadores.cdChavePrimaria = 0 "
        glbSQL += "     AND PPAIndicadores.nrVersao = 0"
        glbSQL += " );"

        ' The success flag follows the same rule as the other two builders.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(4, TipoRecordset), glbPlataforma)) = 0 Then
            fun_FC_LDOIndicadores = True
        End If
    End Function

End Module

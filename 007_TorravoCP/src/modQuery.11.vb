' Rebuilds five SQL Server user-defined functions in the database addressed by glbDataBasePA, one
' routine per function except the last, which builds two. Each routine writes a DROP statement
' into the shared glbSQL and runs it through supCreateRecordset, ignoring the result. It then
' overwrites glbSQL with a CREATE statement and reports whether that second call succeeded. The
' two LDO table functions call dbo.FC_AlteracaoLegalAprovada when queried, and its version number
' sets their cutoff date. Because every routine reuses glbSQL, it holds only the last statement
' sent.
Imports SULibrary

Partial Public Module modQuery
    ''' <summary>
    ''' Recreates FC_LDOProjetoAtividade, a table function. It considers rows with cdChavePrimaria
    ''' and nrVersao both 0, groups them by cdProjetoAtividade, cdSubProjetoSubAtividade and
    ''' cdDestino, and returns the full row with the latest dtAlteracao on or before a cutoff date.
    ''' The routine returns True only when the CREATE call succeeds.
    ''' </summary>
    Private Function fun_FC_LDOProjetoAtividade() As Boolean
        Dim Retorno As Boolean

        Retorno = False

        glbSQL = "DROP FUNCTION FC_LDOProjetoAtividade"
        ' The DROP result is discarded, so a function that does not yet exist does not stop the
        ' CREATE below.
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_LDOProjetoAtividade("
        glbSQL = glbSQL & "  @cdPPA INTEGER,"
        glbSQL = glbSQL & "  @dtAnoReferencia INTEGER,"
        glbSQL = glbSQL & "  @nrVersao INTEGER,"
        glbSQL = glbSQL & "  @cdPosicaoDados INTEGER,"
        glbSQL = glbSQL & "  @dtReferencia DATE,"
        glbSQL = glbSQL & "  @TodasAprovadas BIT"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " RETURNS TABLE"
        glbSQL = glbSQL & " AS RETURN ("
        glbSQL = glbSQL & "  SELECT PPAProjetoAtividade.* "
        glbSQL = glbSQL & "  FROM "
        ' The inner query FONTE finds the newest dtAlteracao for each key group; the join below
        ' brings back the row carrying that date. A group with no row at or before the cutoff
        ' yields nothing.
        glbSQL = glbSQL & "     (SELECT MAX(PA.dtAlteracao) dtAlteracao, "
        glbSQL = glbSQL & "        PA.cdProjetoAtividade, "
        glbSQL = glbSQL & "        PA.cdSubProjetoSubAtividade, "
        glbSQL = glbSQL & "        PA.cdDestino "
        glbSQL = glbSQL & "     FROM PPAProjetoAtividade PA "
        glbSQL = glbSQL & "     WHERE PA.cdChavePrimaria = 0 "
        glbSQL = glbSQL & "        AND PA.nrVersao = 0 "
        ' Cutoff selection: when @cdPosicaoDados equals the code of the 'Atualizada' position, the
        ' cutoff follows the latest approved legal change; otherwise it is the date of a fixed
        ' version.
        glbSQL = glbSQL & "        AND PA.dtAlteracao <= (CASE WHEN ("
        glbSQL = glbSQL & "              SELECT cdPosicao"
        glbSQL = glbSQL & "              FROM DATAVIEW_POSICAO_DADOS "
        glbSQL = glbSQL & "              WHERE dsPosicao = 'Atualizada') = @cdPosicaoDados"
        glbSQL = glbSQL & "           THEN (CASE WHEN "
        ' FC_AlteracaoLegalAprovada returns 0 when no approved version exists for the year. A
        ' result of 3 makes the cutoff the later of @dtReferencia and version 3's date, while 0
        ' falls back to @dtReferencia alone.
        glbSQL = glbSQL & "                 dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas) > 0 "
        glbSQL = glbSQL & "              THEN ("
        glbSQL = glbSQL & "                 SELECT CASE WHEN @dtReferencia < dtAlteracao THEN dtAlteracao ELSE @dtReferencia END"
        glbSQL = glbSQL & "                 FROM "
        ' A version date earlier than the start of @dtAnoReferencia is raised to '01/01/' plus
        ' that year, so for year Y a version altered in Y-1 still yields 01/01/Y as its cutoff.
        glbSQL = glbSQL & "                    (SELECT (CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR)"
        glbSQL = glbSQL & "                       THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END) AS dtAlteracao"
        glbSQL = glbSQL & "                    FROM PPAVersao"
        glbSQL = glbSQL & "                    WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL = glbSQL & "                       AND PPAVersao.nrVersao = (dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas))) DataAlt) "
        glbSQL = glbSQL & "              ELSE @dtReferencia END) "
        glbSQL = glbSQL & "           ELSE ( "
        glbSQL = glbSQL & "              SELECT (CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) "
        glbSQL = glbSQL & "                 THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END) AS dtAlteracao "
        glbSQL = glbSQL & "              FROM PPAversao "
        glbSQL = glbSQL & "              WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia "
        glbSQL = glbSQL & "                 AND PPAVersao.nrVersao = (CASE WHEN ( "
        glbSQL = glbSQL & "                    SELECT cdPosicao"
        glbSQL = glbSQL & "                    FROM DATAVIEW_POSICAO_DADOS"
        ' Outside the 'Atualizada' position, the 'Inicial' position pins version 1 and any other
        ' position uses @nrVersao. The cutoff is that version's date, clamped to the start of the
        ' year as above.
        glbSQL = glbSQL & "                    WHERE dsPosicao = 'Inicial') = @cdPosicaoDados THEN 1 ELSE @nrVersao END)) END)"
        glbSQL = glbSQL & "     GROUP BY PA.cdProjetoAtividade, "
        glbSQL = glbSQL & "        PA.cdSubProjetoSubAtividade, "
        glbSQL = glbSQL & "        PA.cdDestino) FONTE "
        ' Joining on all three keys plus dtAlteracao restores the remaining columns that the GROUP
        ' BY could not carry.
        glbSQL = glbSQL & "     INNER JOIN PPAProjetoAtividade ON PPAProjetoAtividade.dtAlteracao = FONTE.dtAlteracao"
        glbSQL = glbSQL & "        AND PPAProjetoAtividade.cdProjetoAtividade = FONTE.cdProjetoAtividade "
        glbSQL = glbSQL & "        AND PPAProjetoAtividade.cdSubProjetoSubAtividade = FONTE.cdSubProjetoSubAtividade "
        glbSQL = glbSQL & "        AND PPAProjetoAtividade.cdDestino = FONTE.cdDestino "
        ' The outer filter repeats cdChavePrimaria = 0 and nrVersao = 0 because the join matches
        ' only on the keys and the date, not on these columns.
        glbSQL = glbSQL & "  WHERE PPAProjetoAtividade.cdChavePrimaria = 0 "
        glbSQL = glbSQL & "     AND PPAProjetoAtividade.nrVersao = 0"
        glbSQL = glbSQL & " );"
        ' Not True is False, which compares equal to 0, so Retorno is set only when the call
        ' returns True.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            Retorno = True
        End If

        Return Retorno
    End Function

    ''' <summary>
    ''' Same construction as FC_LDOProjetoAtividade, applied to PPAOrgaoUnidade and grouped by
    ''' cdOrgao, cdUnidade and cdDepartamento; the cutoff date expression is identical.
    ''' </summary>
    Private Function fun_FC_LDOOrgaoUnidade() As Boolean
        Dim Retorno As Boolean

        Retorno = False

        glbSQL = "DROP FUNCTION FC_LDOOrgaoUnidade"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_LDOOrgaoUnidade("
        glbSQL = glbSQL & "  @cdPPA INTEGER,"
        glbSQL = glbSQL & "  @dtAnoReferencia INTEGER,"
        glbSQL = glbSQL & "  @nrVersao INTEGER,"
        glbSQL = glbSQL & "  @cdPosicaoDados INTEGER,"
        glbSQL = glbSQL & "  @dtReferencia DATE,"
        glbSQL = glbSQL & "  @TodasAprovadas BIT"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " RETURNS TABLE"
        glbSQL = glbSQL & " AS RETURN ("
        glbSQL = glbSQL & "  SELECT PPAOrgaoUnidade.* "
        glbSQL = glbSQL & "  FROM "
        glbSQL = glbSQL & "     (SELECT MAX(OU.dtAlteracao) "
        glbSQL = glbSQL & "        dtAlteracao, "
        glbSQL = glbSQL & "        OU.cdOrgao, "
        glbSQL = glbSQL & "        OU.cdUnidade, "
        glbSQL = glbSQL & "        OU.cdDepartamento "
        glbSQL = glbSQL & "     FROM PPAOrgaoUnidade OU "
        glbSQL = glbSQL & "     WHERE OU.cdChavePrimaria = 0 "
        glbSQL = glbSQL & "        AND OU.nrVersao = 0 "
        glbSQL = glbSQL & "        AND OU.dtAlteracao <= (CASE WHEN ("
        glbSQL = glbSQL & "              SELECT cdPosicao"
        glbSQL = glbSQL & "              FROM DATAVIEW_POSICAO_DADOS"
        glbSQL = glbSQL & "              WHERE dsPosicao = 'Atualizada') = @cdPosicaoDados"
        glbSQL = glbSQL & "           THEN (CASE WHEN "
        glbSQL = glbSQL & "                 dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas) > 0"
        glbSQL = glbSQL & "              THEN ("
        glbSQL = glbSQL & "                 SELECT CASE WHEN @dtReferencia < dtAlteracao THEN dtAlteracao ELSE @dtReferencia End"
        glbSQL = glbSQL & "                 FROM"
        glbSQL = glbSQL & "                    (SELECT (CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR)"
        glbSQL = glbSQL & "                       THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END) AS dtAlteracao"
        glbSQL = glbSQL & "                    FROM PPAVersao"
        glbSQL = glbSQL & "                    WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia"
        glbSQL = glbSQL & "                       AND PPAVersao.nrVersao = (dbo.FC_AlteracaoLegalAprovada(@dtAnoReferencia, @TodasAprovadas))) DataAlt)"
        glbSQL = glbSQL & "              ELSE @dtReferencia END)"
        glbSQL = glbSQL & "           ELSE ("
        glbSQL = glbSQL & "              SELECT (CASE WHEN dtAlteracao < '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) "
        glbSQL = glbSQL & "                 THEN '01/01/'+CAST(@dtAnoReferencia AS VARCHAR) ELSE dtAlteracao END) AS dtAlteracao"
        glbSQL = glbSQL & "              FROM PPAversao "
        glbSQL = glbSQL & "              WHERE PPAVersao.dtAnoReferencia = @dtAnoReferencia "
        glbSQL = glbSQL & "                 AND PPAVersao.nrVersao = (CASE WHEN ("
        glbSQL = glbSQL & "                    SELECT cdPosicao"
        glbSQL = glbSQL & "                    FROM DATAVIEW_POSICAO_DADOS"
        glbSQL = glbSQL & "                    WHERE dsPosicao = 'Inicial') = @cdPosicaoDados THEN 1 ELSE @nrVersao END)) END)"
        glbSQL = glbSQL & "     GROUP BY OU.cdOrgao, "
        glbSQL = glbSQL & "        OU.cdUnidade, "
        glbSQL = glbSQL & "        OU.cdDepartamento) FONTE "
        glbSQL = glbSQL & "     INNER JOIN PPAOrgaoUnidade ON PPAOrgaoUnidade.dtAlteracao = FONTE.dtAlteracao "
        glbSQL = glbSQL & "        AND PPAOrgaoUnidade.cdOrgao = FONTE.cdOrgao "
        glbSQL = glbSQL & "        AND PPAOrgaoUnidade.cdUnidade = FONTE.cdUnidade "
        glbSQL = glbSQL & "        AND PPAOrgaoUnidade.cdDepartamento = FONTE.cdDepartamento "
        ' cdChavePrimaria is unqualified here but resolves to PPAOrgaoUnidade, since FONTE exposes
        ' only the date and the three key columns.
        glbSQL = glbSQL & "  WHERE cdChavePrimaria = 0 "
        glbSQL = glbSQL & "     AND PPAOrgaoUnidade.nrVersao = 0"
        glbSQL = glbSQL & " );"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            Retorno = True
        End If

        Return Retorno
    End Function

    ''' <summary>
    ''' Recreates the scalar function FC_AlteracaoLegalAprovada. The two LDO table functions call it
    ''' to learn which version of a year counts as the latest approved legal change.
    ''' </summary>
    Private Function fun_FC_AlteracaoLegalAprovada() As Boolean
        Dim Retorno As Boolean

        Retorno = False

        glbSQL = "DROP FUNCTION FC_AlteracaoLegalAprovada"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION FC_AlteracaoLegalAprovada("
        glbSQL = glbSQL & "  @dtAnoReferencia INTEGER,"
        glbSQL = glbSQL & "  @TodasAprovadas BIT"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " RETURNS INTEGER"
        glbSQL = glbSQL & " AS "
        glbSQL = glbSQL & " BEGIN"
        glbSQL = glbSQL & "  DECLARE @nrVersao INTEGER;"
        glbSQL = glbSQL & " "
        ' Takes nrVersao from the PPAVersao row whose dtAlteracao is the greatest among that
        ' year's rows with a status listed by FC_InStatusAL(@TodasAprovadas). The outer filters
        ' repeat the year and status tests so that a row of another year sharing that timestamp is
        ' not picked.
        glbSQL = glbSQL & "  SET @nrVersao = ("
        glbSQL = glbSQL & "     SELECT nrVersao"
        glbSQL = glbSQL & "     FROM PPAVersao "
        glbSQL = glbSQL & "     WHERE dtAlteracao = ("
        glbSQL = glbSQL & "        SELECT MAX(dtAlteracao) "
        glbSQL = glbSQL & "        FROM PPAVersao "
        glbSQL = glbSQL & "        WHERE dtAnoReferencia = @dtAnoReferencia "
        glbSQL = glbSQL & "           AND idStatusPPA in ("
        glbSQL = glbSQL & "              SELECT *"
        glbSQL = glbSQL & "              FROM FC_InStatusAL(@TodasAprovadas))) "
        glbSQL = glbSQL & "           AND dtAnoReferencia = @dtAnoReferencia "
        glbSQL = glbSQL & "           AND idStatusPPA in ("
        glbSQL = glbSQL & "              SELECT *"
        glbSQL = glbSQL & "              FROM FC_InStatusAL(@TodasAprovadas)))"
        glbSQL = glbSQL & "  "
        ' With no qualifying row the subquery yields NULL, which becomes 0; callers test "> 0" to
        ' tell this case apart.
        glbSQL = glbSQL & "  IF @nrVersao IS NULL"
        glbSQL = glbSQL & "     SET @nrVersao = 0 "
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "  RETURN(@nrVersao)"
        glbSQL = glbSQL & " END"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            Retorno = True
        End If

        Return Retorno
    End Function

    ''' <summary>
    ''' Recreates two table functions from one template. FC_PPAContaContabil cuts off at the end of
    ''' a given year and FC_PPAContaContabil_Data at a given datetime. Both return, for each
    ''' account, the latest occurrence row together with its plan-of-accounts columns under the most
    ''' recent vigência.
    ''' </summary>
    Private Function fun_FC_PPAContaContabil() As Boolean
        Dim Tipo As Short

        'DROP DA FUNCAO
        glbSQL = "DROP FUNCTION dbo.FC_PPAContaContabil"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSQL = "DROP FUNCTION dbo.FC_PPAContaContabil_Data"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        ' Pass 1 builds the year variant and pass 2 the datetime variant; only the header and the
        ' two cutoff predicates differ.
        For Tipo = 1 To 2
            If Tipo = 1 Then
                glbSQL = "CREATE FUNCTION dbo.FC_PPAContaContabil(@dtAnoReferencia SMALLINT, @TodaSituacao SMALLINT) RETURNS TABLE AS RETURN "
            Else
                glbSQL = "CREATE FUNCTION dbo.FC_PPAContaContabil_Data(@dtReferencia DATETIME, @TodaSituacao SMALLINT) RETURNS TABLE AS RETURN "
            End If
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & " SELECT PC.cdUnidadeGestora,"
            glbSQL = glbSQL & "        PC.cdNivelContabil,"
            glbSQL = glbSQL & "        PC.cdUGCriacao,"
            glbSQL = glbSQL & "        PC.cdContaContabilPai,"
            glbSQL = glbSQL & "        PC.cdContaContabilOriginal,"
            glbSQL = glbSQL & "        PC.idPlanoContaVigencia,"
            glbSQL = glbSQL & "        PC.idPlanoContaNivel,"
            glbSQL = glbSQL & "        OCORRENCIA.*"
            glbSQL = glbSQL & " FROM   (SELECT PCO.*"
            glbSQL = glbSQL & "          FROM PPAPlanoContaOcorrencia PCO"
            ' With @TodaSituacao = 1 the test reduces to idSituacao = idSituacao, which holds for
            ' any non-NULL situation; any other value keeps only idSituacao 0. The test applies
            ' after the latest occurrence is picked, so an account whose newest occurrence has a
            ' nonzero situation is left out rather than falling back to an older occurrence.
            glbSQL = glbSQL & "         WHERE idSituacao = (CASE WHEN @TodaSituacao = 1 Then idSituacao ELSE 0 End)"
            glbSQL = glbSQL & "           AND dtAlteracao = (SELECT Max (dtAlteracao)"
            glbSQL = glbSQL & "                              FROM PPAPlanoContaOcorrencia PO"
            glbSQL = glbSQL & "                              Where PO.cdContaContabil = PCO.cdContaContabil"
            If Tipo = 1 Then
                ' Year Y becomes 'Y-12-31 23:59:59.998', its last instant. The value ends in .998
                ' because DATETIME stores time in steps of about 3 ms, and .999 would round up to
                ' midnight of the next day.
                glbSQL = glbSQL & "                                AND PO.dtAlteracao <= CONVERT(DATETIME,CONVERT(CHAR(4),@dtAnoReferencia) + '-12-31 23:59:59.998') "
            Else
                glbSQL = glbSQL & "                                AND PO.dtAlteracao <= @dtReferencia"
            End If
            glbSQL = glbSQL & "                              )) OCORRENCIA"
            glbSQL = glbSQL & " INNER JOIN PPAPlanoConta PC"
            glbSQL = glbSQL & "         ON PC.cdContaContabil = OCORRENCIA.cdContaContabil"
            ' TOP 1 ordered by dtReferencia descending picks the single most recent vigência at or
            ' before the cutoff, so accounts tied to earlier vigências are excluded. If no
            ' vigência qualifies, the function returns no rows.
            glbSQL = glbSQL & " INNER JOIN (SELECT TOP 1 PCV.idPlanoContaVigencia"
            glbSQL = glbSQL & "             FROM PPAPlanoContaVigencia PCV"
            If Tipo = 1 Then
                glbSQL = glbSQL & "             WHERE  PCV.dtReferencia <= CONVERT(DATETIME,CONVERT(CHAR(4),@dtAnoReferencia) + '-12-31 23:59:59.998')"
            Else
                glbSQL = glbSQL & "             WHERE  PCV.dtReferencia <= @dtReferencia"
            End If
            glbSQL = glbSQL & "             ORDER  BY dtReferencia DESC) VIGENCIA"
            glbSQL = glbSQL & "         ON PC.idPlanoContaVigencia = VIGENCIA.idPlanoContaVigencia"
            glbSQL = glbSQL & ");"
            ' A failed CREATE leaves the default False as the result and skips the remaining pass,
            ' so the _Data variant is not created when the year variant fails. Once both passes
            ' succeed, the routine returns True.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Function
            End If
        Next

        'fim da rotina
        fun_FC_PPAContaContabil = True
    End Function


End Module

' General helpers for the Torravo CP module. The main routine keeps flag columns on MOVIMENTO and
' MOVIMENTORESTOS for one unidade gestora. It creates three recursive stored procedures, runs one
' batch that resets the flags and walks each parent-child chain through those procedures, and then
' drops them again. Each SQL step runs only if the previous supCreateRecordset call returned True,
' so the procedures must exist before the batch and are removed only after it succeeds. The other
' functions pad codes to the configured masks, turn a supplier type code into a description that
' depends on the UF, and check a field's tab position against the active control.
Option Strict Off
Option Explicit On

Imports Torravo.VBLibrary.VB6Methods
Imports Torravo.VBLibrary.VB6MDI
Imports Torravo.VBLibrary.VB6Globals
Imports Torravo.VBLibrary.VB6Common
Imports Torravo.VBLibrary
Imports Torravo.SULibrary
Imports Torravo.SUControls
Imports Torravo.SULibrary.modSULIB
Imports Torravo.PL.Aplicacao
Imports Torravo.FM.Aplicacao
Imports Torravo.FM.Dominio
Imports Torravo.Financeira.Dados
Imports Torravo.CP.Dominio
Imports Torravo.CP.Aplicacao

Public Module modFuncoesGerais

    ''' <summary>
    ''' Builds and runs five SQL steps in a fixed order: create three procedures, run the flag-reset
    ''' batch, then drop the procedures one by one. parUnidadeGestora limits the reset and the walk
    ''' to one unit. parChamadoImplantacaoRestos, together with glbExercicio, decides whether the
    ''' year filter is applied when rows are marked as processed. Nothing is returned. A False
    ''' result at any step silently ends the chain, and the steps after it do not run.
    ''' </summary>
    Public Sub sugAtualizaRegistrosFilhosProcessados(ByVal parDataBase As DAODatabase, ByVal parUnidadeGestora As Short, Optional ByVal parChamadoImplantacaoRestos As Boolean = False)
        Dim sql As String = " "

        ' First procedure. It marks every MOVIMENTORESTOS row whose nrSequenciaSistema points at
        ' the parent as inProcessado = -1, then recurses into those children that have children of
        ' their own. Example: parent 10 has children 11 and 12, and 12 has child 13. The UPDATE
        ' flags 11 and 12, only 12 goes into @TB_TEMP, and the call for 12 flags 13.
        sql = sql & " CREATE PROCEDURE [dbo].[funAtualizaRegistrosFilhos]"
        sql = sql & " ("
        sql = sql & "     @cdUnidadeGestora INT,"
        sql = sql & "     @nrSequenciaPai   INT,"
        sql = sql & "     @dtAnoEmissao     INT,"
        sql = sql & "     @nrEmpenho        VARCHAR(6)"
        sql = sql & " "
        sql = sql & " ) AS"
        sql = sql & "    DECLARE  @nrSequencia     INT,"
        sql = sql & "             @cdTipoMovimento INT,"
        sql = sql & "             @Message         VARCHAR(1000)"
        ' The table variable is local to each call of the procedure. Recursive calls therefore
        ' each keep their own pending list and never see or drain the caller's rows.
        sql = sql & "    DECLARE @TB_TEMP TABLE "
        sql = sql & "    ( "
        sql = sql & "       cdUnidadeGestora INT, "
        sql = sql & "       nrSequencia INT, "
        sql = sql & "       cdTipoMovimento INT, "
        sql = sql & "       dtAnoEmissao INT, "
        sql = sql & "       nrEmpenho VARCHAR(6)"
        sql = sql & "    ) "
        ' The UPDATE does not filter on cdTipoMovimento. Children of types 464 and 465 are flagged
        ' too; they are only kept out of further descent.
        sql = sql & "    UPDATE MOVIMENTORESTOS "
        sql = sql & "       SET inProcessado = -1 "
        sql = sql & "     WHERE cdUnidadeGestora = @cdUnidadeGestora "
        sql = sql & "       AND nrSequenciaSistema = @nrSequenciaPai "
        sql = sql & "       AND dtAnoEmissao = @dtAnoEmissao "
        sql = sql & "       AND nrEmpenho = @nrEmpenho "
        ' Queues only children that are not of type 464 or 465 and that have at least one
        ' qualifying child themselves. Leaves are handled by the UPDATE above, so the procedure
        ' never recurses into them.
        sql = sql & "    INSERT INTO @TB_TEMP (cdUnidadeGestora, nrSequencia, cdTipoMovimento, dtAnoEmissao, nrEmpenho)"
        sql = sql & "       SELECT cdUnidadeGestora, nrSequencia, cdTipoMovimento, dtAnoEmissao, nrEmpenho"
        sql = sql & "       FROM MOVIMENTORESTOS A "
        sql = sql & "       WHERE cdUnidadeGestora = @cdUnidadeGestora "
        sql = sql & "         AND nrSequenciaSistema = @nrSequenciaPai "
        sql = sql & "         AND dtAnoEmissao = @dtAnoEmissao "
        sql = sql & "         AND nrEmpenho = @nrEmpenho "
        sql = sql & "         AND cdTipoMovimento NOT IN (464,465) "
        ' The correlated COUNT matches a child's nrSequencia against other rows'
        ' nrSequenciaSistema. It uses the same unit, year and empenho, so the walk never crosses
        ' to another empenho.
        sql = sql & "         AND (SELECT COUNT(*) FROM MOVIMENTORESTOS B "
        sql = sql & "               WHERE B.cdUnidadeGestora = A.cdUnidadeGestora "
        sql = sql & "                 AND B.dtAnoEmissao = A.dtAnoEmissao "
        sql = sql & "                 AND B.nrEmpenho = A.nrEmpenho "
        sql = sql & "                 AND B.nrSequenciaSistema = A.nrSequencia "
        sql = sql & "                 AND B.cdTipoMovimento NOT IN (464,465) "
        sql = sql & "             ) > 0 "
        ' Drains the queue one row per pass. The loop ends because the DELETE below removes the
        ' row just read, by its full key.
        sql = sql & "    WHILE (SELECT COUNT(nrSequencia) FROM @TB_TEMP) > 0  "
        sql = sql & "       BEGIN "
        ' TOP 1 without ORDER BY takes whichever row the engine returns first. The order of the
        ' recursion is not fixed, but every queued row is still visited once.
        sql = sql & "          SELECT TOP 1 @nrSequencia = nrSequencia"
        sql = sql & "                     , @cdUnidadeGestora = cdUnidadeGestora"
        sql = sql & "                     , @cdTipoMovimento = cdTipoMovimento"
        sql = sql & "                     , @nrEmpenho = nrEmpenho"
        sql = sql & "                     , @dtAnoEmissao = dtAnoEmissao FROM @TB_TEMP"
        sql = sql & "          set @Message = '  ' +"
        sql = sql & "                         CONVERT(varchar, GETDATE(), 121) +"
        sql = sql & "                      ' Tipo Movimento: ' + CAST(@cdTipoMovimento AS VARCHAR(10)) +"
        sql = sql & "                      ' Liquidação: ' + CAST(@nrSequencia AS VARCHAR(10))"
        ' Recursive self-call for the child that was just read. SQL Server limits nesting to 32
        ' levels, so a chain deeper than that makes the call fail.
        sql = sql & "          Exec funAtualizaRegistrosFilhos @cdUnidadeGestora, @nrSequencia, @dtAnoEmissao, @nrEmpenho"
        sql = sql & "          DELETE FROM @TB_TEMP WHERE @nrSequencia = nrSequencia AND @cdUnidadeGestora = cdUnidadeGestora AND @dtAnoEmissao = dtAnoEmissao AND @nrEmpenho = nrEmpenho "
        sql = sql & "       END "
        sql = sql & " RETURN "

        ' Runs the CREATE PROCEDURE text. The second procedure is created only when this returns
        ' True.
        If supCreateRecordset(sql,
                                  512,
                                  Nothing,
                                  parDataBase,
                                  TipoRecordset.Chave_Inexistente,
                                  glbPlataforma) = True Then
            sql = " "

            ' Second procedure. It walks the same MOVIMENTORESTOS tree as the first, but sets
            ' inNaoProcessadoLiquidado instead of inProcessado, so the two flags can be spread
            ' independently from different root sets.
            sql = sql & " CREATE PROCEDURE [dbo].[funAtualizaRegistrosFilhosNaoProcessadoLiquidado]"
            sql = sql & " ("
            sql = sql & "     @cdUnidadeGestora INT,"
            sql = sql & "     @nrSequenciaPai   INT,"
            sql = sql & "     @dtAnoEmissao     INT,"
            sql = sql & "     @nrEmpenho        VARCHAR(6)"
            sql = sql & " "
            sql = sql & " ) AS"
            sql = sql & "    DECLARE  @nrSequencia     INT,"
            sql = sql & "             @cdTipoMovimento INT,"
            sql = sql & "             @Message         VARCHAR(1000)"
            sql = sql & "    DECLARE @TB_TEMP TABLE "
            sql = sql & "    ( "
            sql = sql & "       cdUnidadeGestora INT, "
            sql = sql & "       nrSequencia INT, "
            sql = sql & "       cdTipoMovimento INT, "
            sql = sql & "       dtAnoEmissao INT, "
            sql = sql & "       nrEmpenho VARCHAR(6)"
            sql = sql & "    ) "
            sql = sql & "    UPDATE MOVIMENTORESTOS "
            ' Only the flag column differs from the first procedure. The selection of children,
            ' the exclusion of 464 and 465, and the recursion are identical.
            sql = sql & "       SET inNaoProcessadoLiquidado = -1 "
            sql = sql & "     WHERE cdUnidadeGestora = @cdUnidadeGestora "
            sql = sql & "       AND nrSequenciaSistema = @nrSequenciaPai "
            sql = sql & "       AND dtAnoEmissao = @dtAnoEmissao "
            sql = sql & "       AND nrEmpenho = @nrEmpenho "
            sql = sql & "    INSERT INTO @TB_TEMP (cdUnidadeGestora, nrSequencia, cdTipoMovimento, dtAnoEmissao, nrEmpenho)"
            sql = sql & "       SELECT cdUnidadeGestora, nrSequencia, cdTipoMovimento, dtAnoEmissao, nrEmpenho"
            sql = sql & "       FROM MOVIMENTORESTOS A "
            sql = sql & "       WHERE cdUnidadeGestora = @cdUnidadeGestora "
            sql = sql & "         AND nrSequenciaSistema = @nrSequenciaPai "
            sql = sql & "         AND dtAnoEmissao = @dtAnoEmissao "
            sql = sql & "         AND nrEmpenho = @nrEmpenho "
            sql = sql & "         AND cdTipoMovimento NOT IN (464,465) "
            sql = sql & "         AND (SELECT COUNT(*) FROM MOVIMENTORESTOS B "
            sql = sql & "               WHERE B.cdUnidadeGestora = A.cdUnidadeGestora "
            sql = sql & "                 AND B.dtAnoEmissao = A.dtAnoEmissao "
            sql = sql & "                 AND B.nrEmpenho = A.nrEmpenho "
            sql = sql & "                 AND B.nrSequenciaSistema = A.nrSequencia "
            sql = sql & "                 AND B.cdTipoMovimento NOT IN (464,465) "
            sql = sql & "             ) > 0 "
            sql = sql & "    WHILE (SELECT COUNT(nrSequencia) FROM @TB_TEMP) > 0  "
            sql = sql & "       BEGIN "
            sql = sql & "          SELECT TOP 1 @nrSequencia = nrSequencia"
            sql = sql & "                     , @cdUnidadeGestora = cdUnidadeGestora"
            sql = sql & "                     , @cdTipoMovimento = cdTipoMovimento"
            sql = sql & "                     , @nrEmpenho = nrEmpenho"
            sql = sql & "                     , @dtAnoEmissao = dtAnoEmissao FROM @TB_TEMP"
            sql = sql & "          set @Message = '  ' +"
            sql = sql & "                         CONVERT(varchar, GETDATE(), 121) +"
            sql = sql & "                      ' Tipo Movimento: ' + CAST(@cdTipoMovimento AS VARCHAR(10)) +"
            sql = sql & "                      ' Liquidação: ' + CAST(@nrSequencia AS VARCHAR(10))"
            ' Calls itself, not the first procedure, so descent keeps setting
            ' inNaoProcessadoLiquidado all the way down.
            sql = sql & "          Exec funAtualizaRegistrosFilhosNaoProcessadoLiquidado @cdUnidadeGestora, @nrSequencia, @dtAnoEmissao, @nrEmpenho"
            sql = sql & "          DELETE FROM @TB_TEMP WHERE @nrSequencia = nrSequencia AND @cdUnidadeGestora = cdUnidadeGestora AND @dtAnoEmissao = dtAnoEmissao AND @nrEmpenho = nrEmpenho "
            sql = sql & "       END "
            sql = sql & " RETURN "

            ' The third procedure is created only after the second one was created successfully.
            If supCreateRecordset(sql,
                                      512,
                                      Nothing,
                                      parDataBase,
                                      TipoRecordset.Chave_Inexistente,
                                      glbPlataforma) = True Then
                sql = " "
                ' Third procedure. The same traversal is applied to the MOVIMENTO table. Both the
                ' UPDATE and the child lookup read MOVIMENTO, so only the root comes from
                ' MOVIMENTORESTOS, supplied by the batch below.
                sql = sql & " CREATE PROCEDURE [dbo].[funAtualizaRegistrosFilhosNaoProcessadoLiquidadoMOVIMENTO]"
                sql = sql & " ("
                sql = sql & "     @cdUnidadeGestora INT,"
                sql = sql & "     @nrSequenciaPai   INT,"
                sql = sql & "     @dtAnoEmissao     INT,"
                sql = sql & "     @nrEmpenho        VARCHAR(6)"
                sql = sql & " "
                sql = sql & " ) AS"
                sql = sql & "    DECLARE  @nrSequencia     INT,"
                sql = sql & "             @cdTipoMovimento INT,"
                sql = sql & "             @Message         VARCHAR(1000)"
                sql = sql & "    DECLARE @TB_TEMP TABLE "
                sql = sql & "    ( "
                sql = sql & "       cdUnidadeGestora INT, "
                sql = sql & "       nrSequencia INT, "
                sql = sql & "       cdTipoMovimento INT, "
                sql = sql & "       dtAnoEmissao INT, "
                sql = sql & "       nrEmpenho VARCHAR(6)"
                sql = sql & "    ) "
                ' Flags MOVIMENTO rows whose nrSequenciaSistema equals the parent passed in, which
                ' may be a MOVIMENTORESTOS sequence on the first call.
                sql = sql & "    UPDATE MOVIMENTO "
                sql = sql & "       SET inNaoProcessadoLiquidado = -1 "
                sql = sql & "     WHERE cdUnidadeGestora = @cdUnidadeGestora "
                sql = sql & "       AND nrSequenciaSistema = @nrSequenciaPai "
                sql = sql & "       AND dtAnoEmissao = @dtAnoEmissao "
                sql = sql & "       AND nrEmpenho = @nrEmpenho "
                sql = sql & "    INSERT INTO @TB_TEMP (cdUnidadeGestora, nrSequencia, cdTipoMovimento, dtAnoEmissao, nrEmpenho)"
                sql = sql & "       SELECT cdUnidadeGestora, nrSequencia, cdTipoMovimento, dtAnoEmissao, nrEmpenho"
                sql = sql & "       FROM MOVIMENTO A "
                sql = sql & "       WHERE cdUnidadeGestora = @cdUnidadeGestora "
                sql = sql & "         AND nrSequenciaSistema = @nrSequenciaPai "
                sql = sql & "         AND dtAnoEmissao = @dtAnoEmissao "
                sql = sql & "         AND nrEmpenho = @nrEmpenho "
                sql = sql & "         AND cdTipoMovimento NOT IN (464,465) "
                sql = sql & "         AND (SELECT COUNT(*) FROM MOVIMENTO B "
                sql = sql & "               WHERE B.cdUnidadeGestora = A.cdUnidadeGestora "
                sql = sql & "                 AND B.dtAnoEmissao = A.dtAnoEmissao "
                sql = sql & "                 AND B.nrEmpenho = A.nrEmpenho "
                sql = sql & "                 AND B.nrSequenciaSistema = A.nrSequencia "
                sql = sql & "                 AND B.cdTipoMovimento NOT IN (464,465) "
                sql = sql & "             ) > 0 "
                sql = sql & "    WHILE (SELECT COUNT(nrSequencia) FROM @TB_TEMP) > 0  "
                sql = sql & "       BEGIN "
                sql = sql & "          SELECT TOP 1 @nrSequencia = nrSequencia"
                sql = sql & "                     , @cdUnidadeGestora = cdUnidadeGestora"
                sql = sql & "                     , @cdTipoMovimento = cdTipoMovimento"
                sql = sql & "                     , @nrEmpenho = nrEmpenho"
                sql = sql & "                     , @dtAnoEmissao = dtAnoEmissao FROM @TB_TEMP"
                sql = sql & "          set @Message = '  ' +"
                sql = sql & "                         CONVERT(varchar, GETDATE(), 121) +"
                sql = sql & "                      ' Tipo Movimento: ' + CAST(@cdTipoMovimento AS VARCHAR(10)) +"
                sql = sql & "                      ' Liquidação: ' + CAST(@nrSequencia AS VARCHAR(10))"
                ' Recursion stays inside MOVIMENTO from this point on.
                sql = sql & "          Exec funAtualizaRegistrosFilhosNaoProcessadoLiquidadoMOVIMENTO @cdUnidadeGestora, @nrSequencia, @dtAnoEmissao, @nrEmpenho"
                sql = sql & "          DELETE FROM @TB_TEMP WHERE @nrSequencia = nrSequencia AND @cdUnidadeGestora = cdUnidadeGestora AND @dtAnoEmissao = dtAnoEmissao AND @nrEmpenho = nrEmpenho "
                sql = sql & "       END "
                sql = sql & " RETURN "

                ' The reset batch is built only if all three procedures were created.
                If supCreateRecordset(sql,
                                          512,
                                          Nothing,
                                          parDataBase,
                                          TipoRecordset.Chave_Inexistente,
                                          glbPlataforma) = True Then
                    sql = " "

                    ' Filtrar a busca apenas pela Ug
                    sql = sql & " SET NOCOUNT ON"
                    ' #TB_TEMP is a session temp table that the three loops below reuse in turn.
                    ' Each loop empties it completely before the next INSERT, so the passes never
                    ' mix rows.
                    sql = sql & " CREATE TABLE #TB_TEMP ( "
                    sql = sql & "    cdUnidadeGestora  INT, "
                    sql = sql & "    nrSequencia       INT, "
                    sql = sql & "    nrEmpenho         VARCHAR(6), "
                    sql = sql & "    dtAnoEmissao      INT "
                    sql = sql & " ) "
                    sql = sql & " DECLARE @cdUnidadeGestora INT,"
                    sql = sql & "         @nrSequencia INT,"
                    sql = sql & "         @nrEmpenho VARCHAR(6),"
                    sql = sql & "         @dtAnoEmissao INT,"
                    sql = sql & "         @Message VARCHAR(1000),"

                    sql = sql & "         @count INT"

                    ' parUnidadeGestora is a Short, so CStr yields a plain integer literal that is
                    ' spliced straight into the batch text.
                    sql = sql & "    SET @cdUnidadeGestora = " & CStr(parUnidadeGestora)
                    ' Clears every flag this routine manages for the unit before any marking. Rows
                    ' that were flagged by an earlier run and no longer qualify end up at 0.
                    sql = sql & " UPDATE MOVIMENTO "
                    sql = sql & "    SET inNaoProcessadoLiquidado = 0 "
                    sql = sql & "  WHERE cdUnidadeGestora = @cdUnidadeGestora "
                    sql = sql & " UPDATE MOVIMENTORESTOS "
                    sql = sql & "    SET inProcessado = 0, inNaoProcessadoLiquidado = 0 "
                    sql = sql & "  WHERE cdUnidadeGestora = @cdUnidadeGestora "
                    ' Marks the root movements (types 440, 441, 443, 444) of the unit as
                    ' processed. The optional year clause and the unit filter are appended to this
                    ' same WHERE before the next statement starts.
                    sql = sql & " UPDATE MOVIMENTORESTOS "
                    sql = sql & "    SET inProcessado = -1 "
                    sql = sql & "  WHERE cdTipoMovimento IN (440,441,443,444) "

                    ' The year filter is applied when the exercise is below 2016 in a normal call,
                    ' or below 2015 when called for the restos setup. Example: glbExercicio = 2015
                    ' and the flag is False adds the filter, so only roots whose dtMovimento year
                    ' equals dtAnoEmissao are marked. With the flag True the same year adds no
                    ' filter, and every root of the unit is marked.
                    If (Not parChamadoImplantacaoRestos And glbExercicio < 2016) Or (parChamadoImplantacaoRestos And glbExercicio < 2015) Then
                        sql = sql & "    AND YEAR(dtMovimento) = dtAnoEmissao "
                    End If
                    sql = sql & "    AND cdUnidadeGestora = @cdUnidadeGestora "

                    ' Marks roots moved in a year other than their issue year as non-processed
                    ' liquidated. When the year filter above was left out, such rows carry both
                    ' flags and seed both loops below.
                    sql = sql & " UPDATE MOVIMENTORESTOS "
                    sql = sql & "    SET inNaoProcessadoLiquidado = -1 "
                    sql = sql & "  WHERE cdTipoMovimento IN (440,441,443,444) "
                    sql = sql & "    AND YEAR(dtMovimento) <> dtAnoEmissao "
                    sql = sql & "    AND cdUnidadeGestora = @cdUnidadeGestora "

                    ' @count numbers the rows of each pass and restarts at 1 for every pass. It
                    ' feeds only the @Message text.
                    sql = sql & " SET @count = 1"

                    ' First pass. It queues the processed roots that have at least one qualifying
                    ' child in MOVIMENTORESTOS; roots without children need no descent.
                    sql = sql & " INSERT INTO #TB_TEMP (cdUnidadeGestora, nrSequencia, nrEmpenho, dtAnoEmissao)"
                    sql = sql & "    SELECT cdUnidadeGestora, nrSequencia, nrEmpenho, dtAnoEmissao"
                    sql = sql & "    FROM MOVIMENTORESTOS A"
                    sql = sql & "    WHERE cdTipoMovimento IN (440,441,443,444)"
                    sql = sql & "      AND inProcessado = -1 "
                    sql = sql & "      AND (SELECT COUNT(*) FROM MOVIMENTORESTOS B"
                    sql = sql & "            WHERE B.cdUnidadeGestora = A.cdUnidadeGestora"
                    sql = sql & "              AND B.dtAnoEmissao = A.dtAnoEmissao"
                    sql = sql & "              AND B.nrEmpenho = A.nrEmpenho"
                    sql = sql & "              AND B.nrSequenciaSistema = A.nrSequencia "
                    sql = sql & "              AND B.cdTipoMovimento NOT IN (464,465) "
                    sql = sql & "          ) > 0 "
                    sql = sql & "      AND cdUnidadeGestora = @cdUnidadeGestora "
                    sql = sql & "    ORDER BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequencia "
                    ' Same drain pattern as in the procedures. Each root is read, handed to the
                    ' recursive procedure, and deleted by its full key.
                    sql = sql & " WHILE (SELECT COUNT(nrSequencia) FROM #TB_TEMP) > 0 "
                    sql = sql & "   BEGIN "
                    sql = sql & "    SELECT TOP 1 @nrSequencia = nrSequencia "
                    sql = sql & "               , @cdUnidadeGestora = cdUnidadeGestora "
                    sql = sql & "               , @nrEmpenho = nrEmpenho "
                    sql = sql & "               , @dtAnoEmissao = dtAnoEmissao "
                    sql = sql & "    FROM #TB_TEMP "
                    sql = sql & "    SET @Message = CAST(@count AS VARCHAR(10)) + ' ' + "
                    sql = sql & "                   CONVERT(varchar, GETDATE(), 121) + "
                    sql = sql & "                    ' UG:' + CAST(@cdUnidadeGestora AS VARCHAR(4)) + "
                    sql = sql & "                    ' Ano:' + CAST(@dtAnoEmissao AS VARCHAR(4)) + "
                    sql = sql & "                    ' Empenho: ' + @nrEmpenho + "
                    sql = sql & "                    ' Liquidação: ' + CAST(@nrSequencia AS VARCHAR(10)) "
                    ' Spreads inProcessado = -1 down the MOVIMENTORESTOS tree under this root.
                    sql = sql & "     Exec funAtualizaRegistrosFilhos @cdUnidadeGestora, @nrSequencia, @dtAnoEmissao, @nrEmpenho "
                    sql = sql & "    DELETE FROM #TB_TEMP WHERE @nrSequencia = nrSequencia AND @cdUnidadeGestora = cdUnidadeGestora AND @dtAnoEmissao = dtAnoEmissao AND @nrEmpenho = nrEmpenho"
                    sql = sql & "    SET @count = @count + 1 "
                    sql = sql & "   END "


                    ' Second pass. It starts from roots flagged inNaoProcessadoLiquidado and
                    ' spreads that flag through MOVIMENTORESTOS.
                    sql = sql & " SET @count = 1"

                    ' #TB_TEMP is empty here because the first loop only stops at a count of zero.
                    sql = sql & " INSERT INTO #TB_TEMP (cdUnidadeGestora, nrSequencia, nrEmpenho, dtAnoEmissao)"
                    sql = sql & "    SELECT cdUnidadeGestora, nrSequencia, nrEmpenho, dtAnoEmissao"
                    sql = sql & "    FROM MOVIMENTORESTOS A"
                    sql = sql & "    WHERE cdTipoMovimento IN (440,441,443,444)"
                    sql = sql & "      AND inNaoProcessadoLiquidado = -1 "
                    sql = sql & "      AND (SELECT COUNT(*) FROM MOVIMENTORESTOS B"
                    sql = sql & "            WHERE B.cdUnidadeGestora = A.cdUnidadeGestora"
                    sql = sql & "              AND B.dtAnoEmissao = A.dtAnoEmissao"
                    sql = sql & "              AND B.nrEmpenho = A.nrEmpenho"
                    sql = sql & "              AND B.nrSequenciaSistema = A.nrSequencia "
                    sql = sql & "              AND B.cdTipoMovimento NOT IN (464,465) "
                    sql = sql & "          ) > 0 "
                    sql = sql & "      AND cdUnidadeGestora = @cdUnidadeGestora "
                    sql = sql & "    ORDER BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequencia "
                    sql = sql & " WHILE (SELECT COUNT(nrSequencia) FROM #TB_TEMP) > 0 "
                    sql = sql & "   BEGIN "
                    sql = sql & "    SELECT TOP 1 @nrSequencia = nrSequencia "
                    sql = sql & "               , @cdUnidadeGestora = cdUnidadeGestora "
                    sql = sql & "               , @nrEmpenho = nrEmpenho "
                    sql = sql & "               , @dtAnoEmissao = dtAnoEmissao "
                    sql = sql & "    FROM #TB_TEMP "
                    sql = sql & "    SET @Message = CAST(@count AS VARCHAR(10)) + ' ' + "
                    sql = sql & "                   CONVERT(varchar, GETDATE(), 121) + "
                    sql = sql & "                    ' UG:' + CAST(@cdUnidadeGestora AS VARCHAR(4)) + "
                    sql = sql & "                    ' Ano:' + CAST(@dtAnoEmissao AS VARCHAR(4)) + "
                    sql = sql & "                    ' Empenho: ' + @nrEmpenho + "
                    sql = sql & "                    ' Liquidação: ' + CAST(@nrSequencia AS VARCHAR(10)) "
                    ' Calls the second procedure, which sets inNaoProcessadoLiquidado on the
                    ' children.
                    sql = sql & "     Exec funAtualizaRegistrosFilhosNaoProcessadoLiquidado @cdUnidadeGestora, @nrSequencia, @dtAnoEmissao, @nrEmpenho "
                    sql = sql & "    DELETE FROM #TB_TEMP WHERE @nrSequencia = nrSequencia AND @cdUnidadeGestora = cdUnidadeGestora AND @dtAnoEmissao = dtAnoEmissao AND @nrEmpenho = nrEmpenho"
                    sql = sql & "    SET @count = @count + 1 "
                    sql = sql & "   END "


                    ' Third pass. It uses the same root set as the second pass, but the child
                    ' check and the descent run against MOVIMENTO.
                    sql = sql & " SET @count = 1"

                    sql = sql & " INSERT INTO #TB_TEMP (cdUnidadeGestora, nrSequencia, nrEmpenho, dtAnoEmissao)"
                    sql = sql & "    SELECT cdUnidadeGestora, nrSequencia, nrEmpenho, dtAnoEmissao"
                    sql = sql & "    FROM MOVIMENTORESTOS A"
                    sql = sql & "    WHERE cdTipoMovimento IN (440,441,443,444)"
                    sql = sql & "      AND inNaoProcessadoLiquidado = -1 "
                    ' The subquery counts MOVIMENTO rows, not MOVIMENTORESTOS rows. A root is
                    ' queued only when MOVIMENTO holds children pointing at its nrSequencia.
                    sql = sql & "      AND (SELECT COUNT(*) FROM MOVIMENTO B"
                    sql = sql & "            WHERE B.cdUnidadeGestora = A.cdUnidadeGestora"
                    sql = sql & "              AND B.dtAnoEmissao = A.dtAnoEmissao"
                    sql = sql & "              AND B.nrEmpenho = A.nrEmpenho"
                    sql = sql & "              AND B.nrSequenciaSistema = A.nrSequencia "
                    sql = sql & "              AND B.cdTipoMovimento NOT IN (464,465) "
                    sql = sql & "          ) > 0 "
                    sql = sql & "      AND cdUnidadeGestora = @cdUnidadeGestora "
                    sql = sql & "    ORDER BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequencia "
                    sql = sql & " WHILE (SELECT COUNT(nrSequencia) FROM #TB_TEMP) > 0 "
                    sql = sql & "   BEGIN "
                    sql = sql & "    SELECT TOP 1 @nrSequencia = nrSequencia "
                    sql = sql & "               , @cdUnidadeGestora = cdUnidadeGestora "
                    sql = sql & "               , @nrEmpenho = nrEmpenho "
                    sql = sql & "               , @dtAnoEmissao = dtAnoEmissao "
                    sql = sql & "    FROM #TB_TEMP "
                    sql = sql & "    SET @Message = CAST(@count AS VARCHAR(10)) + ' ' + "
                    sql = sql & "                   CONVERT(varchar, GETDATE(), 121) + "
                    sql = sql & "                    ' UG:' + CAST(@cdUnidadeGestora AS VARCHAR(4)) + "
                    sql = sql & "                    ' Ano:' + CAST(@dtAnoEmissao AS VARCHAR(4)) + "
                    sql = sql & "                    ' Empenho: ' + @nrEmpenho + "
                    sql = sql & "                    ' Liquidação: ' + CAST(@nrSequencia AS VARCHAR(10)) "
                    ' Calls the third procedure, which flags and recurses only within MOVIMENTO.
                    sql = sql & "     Exec funAtualizaRegistrosFilhosNaoProcessadoLiquidadoMOVIMENTO @cdUnidadeGestora, @nrSequencia, @dtAnoEmissao, @nrEmpenho "
                    sql = sql & "    DELETE FROM #TB_TEMP WHERE @nrSequencia = nrSequencia AND @cdUnidadeGestora = cdUnidadeGestora AND @dtAnoEmissao = dtAnoEmissao AND @nrEmpenho = nrEmpenho"
                    sql = sql & "    SET @count = @count + 1 "
                    sql = sql & "   END "

                    ' Dropping the table explicitly frees #TB_TEMP at the end of the batch,
                    ' leaving nothing behind for the session.
                    sql = sql & "   DROP TABLE #TB_TEMP "

                    sql = sql & " SET NOCOUNT OFF"

                    ' Runs the whole reset batch as one command. The procedures are dropped only
                    ' after this returns True.
                    If supCreateRecordset(sql,
                                              512,
                                              Nothing,
                                              parDataBase,
                                              TipoRecordset.Chave_Inexistente,
                                              glbPlataforma) = True Then

                        sql = " "
                        ' The procedures are dropped in the order they were created, each only
                        ' after the previous drop succeeded. If a step fails earlier, the
                        ' procedures stay in the database, and a later CREATE PROCEDURE of the
                        ' same name would not succeed.
                        sql = sql & " DROP PROCEDURE [dbo].[funAtualizaRegistrosFilhos]"

                        If supCreateRecordset(sql,
                                                  512,
                                                  Nothing,
                                                  parDataBase,
                                                  TipoRecordset.Chave_Inexistente,
                                                  glbPlataforma) = True Then

                            sql = " "
                            sql = sql & " DROP PROCEDURE [dbo].[funAtualizaRegistrosFilhosNaoProcessadoLiquidado]"

                            If supCreateRecordset(sql,
                                                      512,
                                                      Nothing,
                                                      parDataBase,
                                                      TipoRecordset.Chave_Inexistente,
                                                      glbPlataforma) = True Then

                                sql = " "
                                sql = sql & " DROP PROCEDURE [dbo].[funAtualizaRegistrosFilhosNaoProcessadoLiquidadoMOVIMENTO]"

                                ' Last step of the chain. Nothing depends on its result.
                                If supCreateRecordset(sql,
                                                          512,
                                                          Nothing,
                                                          parDataBase,
                                                          TipoRecordset.Chave_Inexistente,
                                                          glbPlataforma) = True Then

                                End If
                            End If
                        End If

                    End If

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalises a revenue nature code to glbMascaraReceita. Dots are removed, the digits are
    ''' padded on the right with "0" up to the digit count of the mask, and the mask is applied
    ''' again. Example: with a mask holding six digits, "31" becomes "310000" before supEditaMascara
    ''' formats it. Input longer than the mask is passed on without being cut.
    ''' </summary>
    Function fugAjustaMascaraNaturezaReceita(ByVal parConteudo As String) As String
        Dim lngTamanho As Short
        Dim intPosicao As Short

        ' The digit count is the mask length with its dots removed, so it changes with the
        ' configured mask and is not fixed.
        lngTamanho = Len6(Replace(glbMascaraReceita, ".", ""))
        ' supTiraMascara is called only when the input carries dots. intPosicao is never assigned
        ' and is passed as 0.
        If InStr(parConteudo, ".") > 0 Then _
                parConteudo = supTiraMascara(parConteudo, intPosicao)
        ' Padding happens only when the code is short. An empty input becomes a run of lngTamanho
        ' zeros.
        If Len6(parConteudo) < lngTamanho Then _
                parConteudo = parConteudo & String6(lngTamanho - Len6(parConteudo), "0")

        fugAjustaMascaraNaturezaReceita = supEditaMascara(parConteudo, glbMascaraReceita)

    End Function

    ''' <summary>
    ''' Same steps as fugAjustaMascaraNaturezaReceita, driven by glbMascaraDespesa, for expense
    ''' nature codes.
    ''' </summary>
    Function fugAjustaMascaraNaturezaDespesa(ByVal parConteudo As String) As String
        Dim lngTamanho As Short
        Dim intPosicao As Short

        ' The target length comes from glbMascaraDespesa, so revenue and expense codes can be
        ' padded to different lengths.
        lngTamanho = Len6(Replace(glbMascaraDespesa, ".", ""))
        If InStr(parConteudo, ".") > 0 Then _
                parConteudo = supTiraMascara(parConteudo, intPosicao)
        If Len6(parConteudo) < lngTamanho Then _
                parConteudo = parConteudo & String6(lngTamanho - Len6(parConteudo), "0")

        fugAjustaMascaraNaturezaDespesa = supEditaMascara(parConteudo, glbMascaraDespesa)

    End Function

    ''' <summary>
    ''' Same steps again, driven by glbMascaraContabil, for accounting plan codes.
    ''' </summary>
    Function fugAjustaMascaraPlanoConta(ByVal parConteudo As String) As String
        Dim lngTamanho As Short
        Dim intPosicao As Short

        ' The padding length follows the accounting mask, not either nature mask.
        lngTamanho = Len6(Replace(glbMascaraContabil, ".", ""))
        If InStr(parConteudo, ".") > 0 Then _
                parConteudo = supTiraMascara(parConteudo, intPosicao)
        If Len6(parConteudo) < lngTamanho Then _
                parConteudo = parConteudo & String6(lngTamanho - Len6(parConteudo), "0")

        fugAjustaMascaraPlanoConta = supEditaMascara(parConteudo, glbMascaraContabil)

    End Function

    ''' <summary>
    ''' Maps a supplier type code to its description. Which codes are valid depends on the UF.
    ''' Example: code 3 yields "Estrangeiro" for "ES", an empty string for "SC" and "CTPS" for any
    ''' other UF. Codes outside a UF's list return an empty string.
    ''' </summary>
    Function fugRetornaDSTipoFornecedor(ByVal parcdUF As String, ByVal paridTipoFornecedor As Short) As String
        Dim strDSTipoFornecedor As String

        strDSTipoFornecedor = ""
        ' The UF is compared as an exact string, so a value such as "es" falls through to the
        ' general table.
        If parcdUF = "ES" Then
            Select Case paridTipoFornecedor
                Case 1
                    strDSTipoFornecedor = "Física"
                Case 2
                    strDSTipoFornecedor = "Jurídica"
                Case 3
                    strDSTipoFornecedor = "Estrangeiro"
            End Select
        ElseIf parcdUF = "SC" Then
            Select Case paridTipoFornecedor
                Case 1
                    strDSTipoFornecedor = "Física"
                Case 2
                    strDSTipoFornecedor = "Jurídica"
                Case 6
                    strDSTipoFornecedor = "Identificação Internacional - Empresas"
                Case 7
                    strDSTipoFornecedor = "Pessoa Física - Estrangeiro"
            End Select
        Else
            ' The general table covers codes 1 through 7 and is used for every UF other than ES
            ' and SC.
            Select Case paridTipoFornecedor
                Case 1
                    strDSTipoFornecedor = "Física"
                Case 2
                    strDSTipoFornecedor = "Jurídica"
                Case 3
                    strDSTipoFornecedor = "CTPS"
                Case 4
                    strDSTipoFornecedor = "Identidade"
                Case 5
                    strDSTipoFornecedor = "Outros"
                Case 6
                    strDSTipoFornecedor = "Identificação Internacional - Empresas"
                Case 7
                    strDSTipoFornecedor = "Pessoa Física - Estrangeiro"
            End Select
        End If
        fugRetornaDSTipoFornecedor = strDSTipoFornecedor

    End Function

    ''' <summary>
    ''' Returns True only when supValidaCampo accepts the field and the field's TabIndex is not
    ''' greater than that of the form's active control. Example: field 3 with active control 5 gives
    ''' True, while field 7 with active control 5 gives False. In every other case the function
    ''' result is never assigned, so it stays False.
    ''' </summary>
    Function fugValidaCampo(parForm As VB6Form, parCampo As Object) As Boolean

        If supValidaCampo(parCampo) Then
            ' Both TabIndex reads are late bound under Option Strict Off. They work for any
            ' control object that exposes TabIndex.
            If Not parCampo.TabIndex > CType(parForm.ActiveControl6, Object).TabIndex Then
                fugValidaCampo = True
                Exit Function
            End If
        End If

    End Function

End Module

' Fills a report's temporary table with the value effects of reevaluation movements over a period.
' It relies on shared module globals for the SQL text, connection, table name, period bounds and
' depreciation option. FunInsereRegistrosAvaliacao builds four INSERT ... SELECT statements in
' turn in glbSQL and runs each through supCreateRecordset: Movimento reevaluations dated in the
' period, Movimento reevaluations reversed in the period (negated), and the same two for
' MovimentoComodato. Each stage runs only after the previous one reports True, so the function
' returns True only when all four ran. Callers must set glfNmTabelaTMP, glfDtInicio, glfDtFim and
' glfConsideraDepreciacao first, and the temporary table must take the 21 columns in the order
' every select here produces them.
Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial
    ''' <summary>
    ''' Returns True only when all four inserts report success. A failing stage skips the stages
    ''' nested under it, but nothing here deletes rows already inserted by earlier stages, so the
    ''' temporary table can hold a partial result when False is returned.
    ''' </summary>
    Private Function FunInsereRegistrosAvaliacao() As Boolean
        ' Starting at False means any stage that fails, and so leaves the rest of the nested If
        ' blocks unentered, yields False without an explicit assignment.
        FunInsereRegistrosAvaliacao = False

        'MOVIMENTO
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT Movimento.CdItem "
        ' Resolves the item's classification at the reevaluation date in two steps. The inner
        ' query picks the latest classification date, and the outer query takes the highest
        ' ChMovimento on that date. For example, if two qualifying rows share the latest date with
        ' keys 40 and 42, the value from row 42 is used.
        glbSQL = glbSQL & " ,(SELECT CdClasseReduzido FROM MovimentoClassificacao Where "
        glbSQL = glbSQL & "          MovimentoClassificacao.ChMovimento = "
        glbSQL = glbSQL & "          (SELECT MAX(ChMovimento) FROM MovimentoClassificacao "
        glbSQL = glbSQL & "                  WHERE  MovimentoClassificacao.cdItem = Movimento.CdItem "
        ' A classification row counts only if it was never reversed or was reversed after the
        ' reevaluation date. A reversal on or before that date excludes it.
        glbSQL = glbSQL & "                    AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > Movimento.DtMovimento) "
        glbSQL = glbSQL & "                    AND  MovimentoClassificacao.DtMovimento = "
        glbSQL = glbSQL & "                        (SELECT MAX(DtMovimento) FROM MovimentoClassificacao "
        glbSQL = glbSQL & "                                WHERE  MovimentoClassificacao.cdItem = Movimento.CdItem "
        glbSQL = glbSQL & "                                  AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > Movimento.DtMovimento) "
        glbSQL = glbSQL & "                                  AND  MovimentoClassificacao.dtMovimento <= Movimento.DtMovimento "
        ' Only inside the date choice, this keeps classification rows whose sequence number for
        ' operation type 5 is below this reevaluation's sequence number for type 3. A
        ' classification recorded on the same day but sequenced after the reevaluation therefore
        ' does not count. If either sequence lookup finds no row, the comparison is unknown in SQL
        ' and the row is excluded.
        glbSQL = glbSQL & "                                  AND ((SELECT SqOperacao FROM SequenciaOperacao "
        glbSQL = glbSQL & "                                  WHERE movimentoclassificacao.cdItem = SequenciaOperacao.cdItem "
        glbSQL = glbSQL & "                                  AND CdTpOperacao = " & 5
        glbSQL = glbSQL & "                                  AND ChMovimento = movimentoclassificacao.ChMovimento) < "
        glbSQL = glbSQL & "                                      (SELECT SqOperacao FROM SequenciaOperacao "
        glbSQL = glbSQL & "                                      Where movimentoclassificacao.cdItem = SequenciaOperacao.cdItem "
        glbSQL = glbSQL & "                                      AND CdTpOperacao = " & 3
        glbSQL = glbSQL & "                                      AND ChMovimento = Movimento.ChMovimento)) "
        glbSQL = glbSQL & " ))) as CdClasseReduzido "
        ' The location is CdLocalAtual from the item's latest 'I' or 'T' movement that has a
        ' smaller ChMovimento than this reevaluation. The same date-then-key choice is used:
        ' latest date not after the reevaluation date, then highest key on that date. With no such
        ' movement the subquery yields NULL.
        glbSQL = glbSQL & " ,(SELECT M.CdLocalAtual FROM Movimento M Where M.ChMovimento = "
        glbSQL = glbSQL & "         (SELECT MAX(M.ChMovimento) FROM Movimento M "
        glbSQL = glbSQL & "                 Where M.CdItem = Movimento.CdItem "
        glbSQL = glbSQL & "                   AND M.inTipoMovimento  IN ('I','T') "
        glbSQL = glbSQL & "                   AND M.ChMovimento < Movimento.ChMovimento "
        glbSQL = glbSQL & "                   AND M.DtMovimento = "
        glbSQL = glbSQL & "                      (SELECT MAX(M.DtMovimento) FROM Movimento M "
        glbSQL = glbSQL & "                              WHERE M.cdItem = Movimento.CdItem "
        glbSQL = glbSQL & "                                AND M.inTipoMovimento  IN ('I','T') "
        glbSQL = glbSQL & "                                AND M.ChMovimento < Movimento.ChMovimento "
        glbSQL = glbSQL & "                                AND M.dtMovimento <= Movimento.DtMovimento )) "
        glbSQL = glbSQL & " ) as CdLocalReduzido "
        ' Ingress and write-off are zero because this function only fills the reevaluation column.
        ' The other stages keep the same layout so their rows can be summed with rows from other
        ' inserts.
        glbSQL = glbSQL & " ,Movimento.DtMovimento,0 as VlIngresso,0 as VlBaixa "
        ' The reevaluation result is VlAReavaliar minus (the referenced movement's VlAReavaliar
        ' plus the complementary values linked to this movement's AvaliacaoXItem). Depreciation is
        ' subtracted inside the bracket when enabled. Example: 1200 to reevaluate, reference 1000
        ' and complements 50 give 150. With depreciation 30 the bracket becomes 1020, which gives
        ' 180. If the reference lookup returns NULL, the whole result is NULL.
        glbSQL = glbSQL & " ,(Movimento.VlAReavaliar - (( "
        glbSQL = glbSQL & " SELECT MOV.VlAReavaliar FROM Movimento MOV "
        glbSQL = glbSQL & "        WHERE MOV.ChMovimento = Movimento.ChMovimentoReferencia and "
        glbSQL = glbSQL & "              MOV.CdItem = Movimento.CdItem) "
        glbSQL = glbSQL & " + "
        ' COALESCE turns "no linked complementary values" into 0, so a missing link does not make
        ' the result NULL.
        glbSQL = glbSQL & "(SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE "
        glbSQL = glbSQL & "        MovimentoVlComplementar.ChMovimento in ( "
        glbSQL = glbSQL & "        SELECT AvaliacaoXItemXVlComplementar.ChMovimentoVlComplementar FROM AvaliacaoXItemXVlComplementar WHERE "
        glbSQL = glbSQL & "                       AvaliacaoXItemXVlComplementar.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE "
        glbSQL = glbSQL & "                       AvaliacaoXItem.ChMovimento = Movimento.ChMovimento))) "
        ' glfConsideraDepreciacao is read each time a stage is built. Linked depreciation then
        ' lowers the bracketed base and so raises the reevaluation result.
        If glfConsideraDepreciacao Then
            glbSQL = glbSQL & " - "
            glbSQL = glbSQL & "(SELECT COALESCE(SUM(VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
            glbSQL = glbSQL & "        MovimentoDepreciacao.ChMovimento in ( "
            glbSQL = glbSQL & "        SELECT AvaliacaoXItemXDepreciacao.ChMovimentoDepreciacao FROM AvaliacaoXItemXDepreciacao WHERE "
            glbSQL = glbSQL & "                       AvaliacaoXItemXDepreciacao.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE "
            glbSQL = glbSQL & "                       AvaliacaoXItem.ChMovimento = Movimento.ChMovimento))) "
        End If
        ' Closes the bracketed base and the outer subtraction. The parenthesis count must stay
        ' balanced with the optional depreciation block above.
        glbSQL = glbSQL & " )) AS VlResultadoAvaliacao "
        glbSQL = glbSQL & ", 0 as VlDepreciacao "
        glbSQL = glbSQL & ", 0 as VlItem "
        glbSQL = glbSQL & ", 0 as VlEntradaClassificacao "
        glbSQL = glbSQL & ", 0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao "
        glbSQL = glbSQL & ", 0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ", 0 as VLProcessoAquisicao "
        glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
        ' Code 3 is written into TpOperacao and is also the CdTpOperacao used above to find this
        ' movement's sequence number. cdUG is fixed at -1 in every stage here.
        glbSQL = glbSQL & "," & 3 & " as TpOperacao"
        glbSQL = glbSQL & ",-1 as cdUG "
        glbSQL = glbSQL & ", 0 as cdTpBaixa "
        glbSQL = glbSQL & ", 0 as cdTpIngresso "
        glbSQL = glbSQL & ", 0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ", 0 as VlSaidaNaturezaBem "
        ' Rows come only from Movimento; comodato movements are handled in stages three and four.
        glbSQL = glbSQL & " FROM MOVIMENTO "
        glbSQL = glbSQL & "   WHERE Movimento.inTipoMovimento = 'R' "
        ' BETWEEN includes both period ends. The bounds pass through supRetornaDataSQL before
        ' being concatenated into the text.
        glbSQL = glbSQL & "     AND Movimento.DTMOVIMENTO between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
        ' The statement runs only through supCreateRecordset, and the next stage is built only
        ' when it returns True.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) = True Then
            ' Stage two adds rows for Movimento reevaluations whose reversal date (DtEstorno)
            ' falls in the period. The computed value is nested in the derived table
            ' ResultadoAvaliacao so the outer select can negate it.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            glbSQL = glbSQL & "SELECT ResultadoAvaliacao.CdItem "
            glbSQL = glbSQL & ",ResultadoAvaliacao.CdClasseReduzido "
            glbSQL = glbSQL & ",ResultadoAvaliacao.CdLocalReduzido "
            glbSQL = glbSQL & ",ResultadoAvaliacao.DtMovimento "
            glbSQL = glbSQL & ",0 AS VlIngresso "
            glbSQL = glbSQL & ",0 as VlBaixa "
            ' Negation cancels the original effect. A reevaluation worth 180 that is both dated
            ' and reversed in the period adds +180 from stage one and -180 here, netting 0. One
            ' dated in an earlier period and reversed in this one contributes only -180.
            glbSQL = glbSQL & ",(ResultadoAvaliacao.Valor * -1) as VlResultadoAvaliacao "
            glbSQL = glbSQL & ",0 as VlDepreciacao, 0 AS VLItem, 0 as VlEntradaClassificacao,0 as VlSaidaClassificacao "
            glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & ",0 as VLProcessoAquisicao "
            glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
            glbSQL = glbSQL & "," & 3 & " as TpOperacao "
            glbSQL = glbSQL & " , -1 as cdUG "
            glbSQL = glbSQL & " , 0 as cdTpBaixa "
            glbSQL = glbSQL & " , 0 as cdTpIngresso "
            glbSQL = glbSQL & " , 0 as VlEntradaNaturezaBem "
            glbSQL = glbSQL & " , 0 as VlSaidaNaturezaBem "
            glbSQL = glbSQL & " FROM "
            glbSQL = glbSQL & "  (SELECT Movimento.CdItem "
            glbSQL = glbSQL & "        ,(SELECT CdClasseReduzido FROM MovimentoClassificacao Where "
            glbSQL = glbSQL & "          MovimentoClassificacao.ChMovimento = "
            glbSQL = glbSQL & "         (SELECT MAX(ChMovimento) FROM MovimentoClassificacao "
            glbSQL = glbSQL & "                 WHERE  MovimentoClassificacao.cdItem = Movimento.CdItem "
            ' Here the classification is resolved as of the reversal date, not the movement date,
            ' and without the sequence-number condition used in stage one.
            glbSQL = glbSQL & "                   AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > Movimento.DtEstorno) "
            glbSQL = glbSQL & "                   AND  MovimentoClassificacao.DtMovimento = "
            glbSQL = glbSQL & "                       (SELECT MAX(DtMovimento) FROM MovimentoClassificacao "
            glbSQL = glbSQL & "                               WHERE  MovimentoClassificacao.cdItem = Movimento.CdItem "
            glbSQL = glbSQL & "                                 AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > Movimento.DtEstorno) "
            glbSQL = glbSQL & "                                 AND  MovimentoClassificacao.dtMovimento <= Movimento.DtEstorno)) "
            glbSQL = glbSQL & "         ) as CdClasseReduzido "
            ' The location again comes from the latest 'I' or 'T' movement. Here the candidate
            ' date is capped at the reversal date, and movements reversed on or before the
            ' reevaluation date are skipped. There is no key-below-this-movement condition, unlike
            ' stage one.
            glbSQL = glbSQL & "        ,(SELECT M.CdLocalAtual FROM Movimento M Where "
            glbSQL = glbSQL & "                 M.ChMovimento = (SELECT MAX(M.ChMovimento) FROM Movimento M "
            glbSQL = glbSQL & "                                         Where  M.CdItem = MOVIMENTO.CdItem "
            glbSQL = glbSQL & "                                           AND (M.DtEstorno is null or M.DtEstorno > Movimento.DtMovimento) "
            glbSQL = glbSQL & "                                           AND  M.inTipoMovimento  IN ('I','T') "
            glbSQL = glbSQL & "                                           AND  M.DtMovimento = (SELECT MAX(M.DtMovimento) FROM Movimento M "
            glbSQL = glbSQL & "                                                                        WHERE  M.cdItem = Movimento.CdItem "
            glbSQL = glbSQL & "                                                                          AND (M.DtEstorno is null or M.DtEstorno > Movimento.DtMovimento) "
            glbSQL = glbSQL & "                                                                          AND  M.InTipoMovimento  IN ('I','T') "
            glbSQL = glbSQL & "                                                                          And  M.DtMovimento <= Movimento.DtEstorno)) "
            glbSQL = glbSQL & "         ) as CdLocalReduzido "
            ' The row keeps the original movement date even though it was selected by its reversal
            ' date.
            glbSQL = glbSQL & "        ,Movimento.DtMovimento "
            ' Same value formula as stage one, including the optional depreciation term, so the
            ' negated amount mirrors the value stage one would have produced for this movement.
            glbSQL = glbSQL & "        ,(VlAReavaliar - ((SELECT MOV.VlAReavaliar FROM Movimento MOV "
            glbSQL = glbSQL & "                                 WHERE MOV.ChMovimento = Movimento.ChMovimentoReferencia and "
            glbSQL = glbSQL & "                                       MOV.CdItem = Movimento.CdItem) "
            glbSQL = glbSQL & "          + "
            glbSQL = glbSQL & "                         (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar "
            glbSQL = glbSQL & "                                 WHERE MovimentoVlComplementar.ChMovimento in ( "
            glbSQL = glbSQL & "                                       SELECT AvaliacaoXItemXVlComplementar.ChMovimentoVlComplementar FROM AvaliacaoXItemXVlComplementar WHERE "
            glbSQL = glbSQL & "                                                      AvaliacaoXItemXVlComplementar.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE "
            glbSQL = glbSQL & "                                                      AvaliacaoXItem.ChMovimento = Movimento.ChMovimento))) "
            If glfConsideraDepreciacao Then
                glbSQL = glbSQL & "          - "
                glbSQL = glbSQL & "                         (SELECT COALESCE(SUM (VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                glbSQL = glbSQL & "                                       MovimentoDepreciacao.ChMovimento in ( "
                glbSQL = glbSQL & "                                       SELECT AvaliacaoXItemXDepreciacao.ChMovimentoDepreciacao FROM AvaliacaoXItemXDepreciacao WHERE "
                glbSQL = glbSQL & "                                                      AvaliacaoXItemXDepreciacao.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE "
                glbSQL = glbSQL & "                                                      AvaliacaoXItem.ChMovimento = Movimento.ChMovimento))) "
            End If
            glbSQL = glbSQL & "         )) AS Valor "
            glbSQL = glbSQL & "          FROM MOVIMENTO "
            glbSQL = glbSQL & "               WHERE Movimento.inTipoMovimento = 'R' "
            ' Selection is by reversal date within the period, inclusive at both ends.
            glbSQL = glbSQL & "                 AND Movimento.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
            ' VB's & turns the Boolean True into its text form, so the SQL compares InEstorno with
            ' that literal text.
            glbSQL = glbSQL & "                 AND Movimento.InEstorno = " & True
            glbSQL = glbSQL & ") AS ResultadoAvaliacao"
            ' Stage three runs only when the reversal insert succeeded.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) = True Then
                'MOVIMENTO COMODATO
                glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
                glbSQL = glbSQL & "SELECT MovimentoComodato.CdItem "
                ' Same classification choice as stage one, including the sequence-number
                ' condition. It is keyed by the comodato movement's item, date and key, while the
                ' classification and sequence tables stay shared with Movimento.
                glbSQL = glbSQL & "       ,(SELECT CdClasseReduzido FROM MovimentoClassificacao "
                glbSQL = glbSQL & "                Where MovimentoClassificacao.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao "
                glbSQL = glbSQL & "                                                                   WHERE  MovimentoClassificacao.cdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "                                                                     AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > MovimentoComodato.DtMovimento) "
                glbSQL = glbSQL & "                                                                     AND  MovimentoClassificacao.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao "
                glbSQL = glbSQL & "                                                                                                                       WHERE MovimentoClassificacao.cdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "                                                                                                                         AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > MovimentoComodato.DtMovimento) "
                glbSQL = glbSQL & "                                                                                                                         AND  MovimentoClassificacao.dtMovimento <= MovimentoComodato.DtMovimento "
                glbSQL = glbSQL & "                                                                                                                         AND ((SELECT SqOperacao FROM SequenciaOperacao "
                glbSQL = glbSQL & "                                                                                                                               WHERE movimentoclassificacao.cdItem = SequenciaOperacao.cdItem "
                glbSQL = glbSQL & "                                                                                                                               AND CdTpOperacao = " & 5
                glbSQL = glbSQL & "                                                                                                                               AND ChMovimento = movimentoclassificacao.ChMovimento) < "
                glbSQL = glbSQL & "                                                                                                                                   (SELECT SqOperacao FROM SequenciaOperacao "
                glbSQL = glbSQL & "                                                                                                                                   Where movimentoclassificacao.cdItem = SequenciaOperacao.cdItem "
                glbSQL = glbSQL & "                                                                                                                                   AND CdTpOperacao = " & 3
                glbSQL = glbSQL & "                                                                                                                                   AND ChMovimento = MovimentoComodato.ChMovimento)) "
                glbSQL = glbSQL & "       ))) as CdClasseReduzido "
                ' The location comes from MovimentoComodato only. Unlike stage one, it skips
                ' movements reversed on or before the reevaluation date instead of requiring a
                ' smaller key.
                glbSQL = glbSQL & "       ,(SELECT MC.CdLocalAtual FROM MovimentoComodato MC "
                glbSQL = glbSQL & "                Where MC.ChMovimento = (SELECT MAX(MC.ChMovimento) FROM MovimentoComodato MC "
                glbSQL = glbSQL & "                                               Where  MC.CdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "                                                 AND (MC.DtEstorno is null or MC.DtEstorno > MovimentoComodato.DtMovimento) "
                glbSQL = glbSQL & "                                                 AND  MC.inTipoMovimento  IN ('I','T') "
                glbSQL = glbSQL & "                                                 AND MC.DtMovimento = (SELECT MAX(MC.DtMovimento) FROM MovimentoComodato MC "
                glbSQL = glbSQL & "                                                                              WHERE MC.cdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "                                                                                    AND (MC.DtEstorno is null or MC.DtEstorno > MovimentoComodato.DtMovimento) "
                glbSQL = glbSQL & "                                                                                    AND  MC.inTipoMovimento  IN ('I','T') "
                glbSQL = glbSQL & "                                                                                    AND  MC.dtMovimento <= MovimentoComodato.DtMovimento)) "
                glbSQL = glbSQL & "       ) as CdLocalReduzido "
                glbSQL = glbSQL & "       ,MovimentoComodato.DtMovimento, 0 as VlIngresso, 0 as VlBaixa "
                ' The reference value is looked up in MovimentoComodato. Complementary and
                ' depreciation amounts still come from the shared tables, linked through
                ' AvaliacaoXItem by this movement's ChMovimento.
                glbSQL = glbSQL & "       ,(VlAReavaliar - ((SELECT MOV.VlAReavaliar FROM MovimentoComodato MOV "
                glbSQL = glbSQL & "                                WHERE MOV.ChMovimento = MovimentoComodato.ChMovimentoReferencia "
                glbSQL = glbSQL & "                                  AND MOV.CdItem = MovimentoComodato.CdItem) "
                glbSQL = glbSQL & "       + "
                glbSQL = glbSQL & "       (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar WHERE "
                glbSQL = glbSQL & "               MovimentoVlComplementar.ChMovimento in ( "
                glbSQL = glbSQL & "                    SELECT AvaliacaoXItemXVlComplementar.ChMovimentoVlComplementar FROM AvaliacaoXItemXVlComplementar WHERE "
                glbSQL = glbSQL & "                           AvaliacaoXItemXVlComplementar.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE "
                glbSQL = glbSQL & "                           AvaliacaoXItem.ChMovimento = MovimentoComodato.ChMovimento))) "
                If glfConsideraDepreciacao Then
                    glbSQL = glbSQL & "       - "
                    glbSQL = glbSQL & "       (SELECT COALESCE(SUM (VlDepreciacao),0) FROM MovimentoDepreciacao WHERE "
                    glbSQL = glbSQL & "               MovimentoDepreciacao.ChMovimento in ( "
                    glbSQL = glbSQL & "                    SELECT AvaliacaoXItemXDepreciacao.ChMovimentoDepreciacao FROM AvaliacaoXItemXDepreciacao WHERE "
                    glbSQL = glbSQL & "                           AvaliacaoXItemXDepreciacao.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE "
                    glbSQL = glbSQL & "                           AvaliacaoXItem.ChMovimento = MovimentoComodato.ChMovimento))) "
                End If
                ' The alias differs from the other stages, but with no column list in the INSERT
                ' the value still lands in the seventh column, alongside the other stages'
                ' VlResultadoAvaliacao.
                glbSQL = glbSQL & "       )) AS VlReflexoContabil "
                glbSQL = glbSQL & ",0 as VlDepreciacao "
                glbSQL = glbSQL & ",0 as VlItem "
                glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
                glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
                glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
                glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
                glbSQL = glbSQL & ",0 as VLProcessoAquisicao"
                glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
                glbSQL = glbSQL & "," & 3 & " as TpOperacao "
                glbSQL = glbSQL & ",-1 as cdUG "
                glbSQL = glbSQL & ",0 as cdTpBaixa "
                glbSQL = glbSQL & ",0 as cdTpIngresso "
                glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
                glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
                glbSQL = glbSQL & " FROM MovimentoComodato "
                glbSQL = glbSQL & "      WHERE MovimentoComodato.InTipoMovimento = 'R'"
                glbSQL = glbSQL & "        AND MovimentoComodato.DTMOVIMENTO between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
                ' The comodato reversal stage runs only after the comodato insert succeeded.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) = True Then
                    ' Stage four mirrors stage two for MovimentoComodato, adding negated values
                    ' for reevaluations reversed in the period.
                    glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
                    glbSQL = glbSQL & "SELECT ResultadoAvaliacao.CdItem"
                    glbSQL = glbSQL & "      ,ResultadoAvaliacao.CdClasseReduzido"
                    glbSQL = glbSQL & "      ,ResultadoAvaliacao.CdLocalReduzido"
                    glbSQL = glbSQL & "      ,ResultadoAvaliacao.DtMovimento"
                    glbSQL = glbSQL & "      ,0 as VlIngresso"
                    glbSQL = glbSQL & "      ,0 as VlBaixa"
                    ' Negation offsets stage three's positive row when both the movement and its
                    ' reversal fall in the period.
                    glbSQL = glbSQL & "      ,(ResultadoAvaliacao.Valor * -1) as VlResultadoAvaliacao"
                    glbSQL = glbSQL & "      ,0 as VlDepreciacao"
                    glbSQL = glbSQL & "      ,0 as VlItem"
                    glbSQL = glbSQL & "      ,0 as VlEntradaClassificacao"
                    glbSQL = glbSQL & "      ,0 as VlSaidaClassificacao"
                    glbSQL = glbSQL & "      ,0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
                    glbSQL = glbSQL & "      ,0 as VLProcessoAquisicao"
                    glbSQL = glbSQL & "      ,0 as ChMovimentoClassificacao "
                    glbSQL = glbSQL & "      ," & 3 & " as TpOperacao"
                    glbSQL = glbSQL & "      ,-1 as CdUG "
                    glbSQL = glbSQL & "      ,0 as CdTpBaixa "
                    glbSQL = glbSQL & "      ,0 as CdTpIngresso "
                    glbSQL = glbSQL & "      ,0 as VlEntradaNaturezaBem "
                    glbSQL = glbSQL & "      ,0 as VlSaidaNaturezaBem "
                    glbSQL = glbSQL & "      FROM"
                    glbSQL = glbSQL & "      (SELECT MovimentoComodato.CdItem"
                    glbSQL = glbSQL & "              ,(SELECT CdClasseReduzido FROM MovimentoClassificacao Where  "
                    glbSQL = glbSQL & "                       MovimentoClassificacao.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao"
                    glbSQL = glbSQL & "                                                                    WHERE  MovimentoClassificacao.cdItem = MovimentoComodato.CdItem"
                    ' The classification is resolved as of the reversal date, without the
                    ' sequence-number condition, as in stage two.
                    glbSQL = glbSQL & "                                                                      AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > MovimentoComodato.DtEstorno)"
                    glbSQL = glbSQL & "                                                                      AND  MovimentoClassificacao.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoClassificacao"
                    glbSQL = glbSQL & "                                                                                                                        WHERE  MovimentoClassificacao.cdItem = MovimentoComodato.CdItem"
                    glbSQL = glbSQL & "                                                                                                                          AND (MovimentoClassificacao.DtEstorno is null or MovimentoClassificacao.DtEstorno > MovimentoComodato.DtEstorno)"
                    glbSQL = glbSQL & "                                                                                                                          AND  MovimentoClassificacao.dtMovimento <= MovimentoComodato.DtEstorno))"
                    glbSQL = glbSQL & "              ) as CdClasseReduzido"
                    glbSQL = glbSQL & "              ,(SELECT MC.CdLocalAtual FROM MovimentoComodato MC Where "
                    glbSQL = glbSQL & "                       MC.ChMovimento = (SELECT MAX(MC.ChMovimento) FROM MovimentoComodato MC"
                    glbSQL = glbSQL & "                                                Where  MC.CdItem = MovimentoComodato.CdItem"
                    ' Excludes movements reversed on or before the reevaluation date, while the
                    ' date cap further down uses the reversal date.
                    glbSQL = glbSQL & "                                                  AND (MC.DtEstorno is null or MC.DtEstorno > MovimentoComodato.DtMovimento)"
                    glbSQL = glbSQL & "                                                  AND  MC.inTipoMovimento IN ('I','T')"
                    glbSQL = glbSQL & "                                                  AND  MC.DtMovimento = (SELECT MAX(MC.DtMovimento) FROM MovimentoComodato MC "
                    glbSQL = glbSQL & "                                                                                WHERE  MC.cdItem = MovimentoComodato.CdItem"
                    glbSQL = glbSQL & "                                                                                  AND (MC.DtEstorno is null or MC.DtEstorno > MovimentoComodato.DtMovimento)"
                    glbSQL = glbSQL & "                                                                                  AND  MC.inTipoMovimento  IN ('I','T')"
                    glbSQL = glbSQL & "                                                                                  AND MC.dtMovimento <= MovimentoComodato.DtEstorno))"
                    glbSQL = glbSQL & "              ) as CdLocalReduzido"
                    glbSQL = glbSQL & "              ,MovimentoComodato.DtMovimento"
                    ' Same value formula as stage three, built from MovimentoComodato references
                    ' plus the shared complementary and depreciation links.
                    glbSQL = glbSQL & "              ,(VlAReavaliar - ((SELECT MOV.VlAReavaliar FROM MovimentoComodato MOV"
                    glbSQL = glbSQL & "                                       WHERE MOV.ChMovimento = MovimentoComodato.ChMovimentoReferencia"
                    glbSQL = glbSQL & "                                         AND MOV.CdItem = MovimentoComodato.CdItem)"
                    glbSQL = glbSQL & "                +"
                    glbSQL = glbSQL & "                (SELECT COALESCE(SUM(VlComplementar),0) FROM MovimentoVlComplementar"
                    glbSQL = glbSQL & "                                 WHERE MovimentoVlComplementar.ChMovimento in ("
                    glbSQL = glbSQL & "                                       SELECT AvaliacaoXItemXVlComplementar.ChMovimentoVlComplementar FROM AvaliacaoXItemXVlComplementar WHERE"
                    glbSQL = glbSQL & "                                                      AvaliacaoXItemXVlComplementar.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE"
                    glbSQL = glbSQL & "                                                      AvaliacaoXItem.ChMovimento = MovimentoComodato.ChMovimento)))"
                    If glfConsideraDepreciacao Then
                        glbSQL = glbSQL & "                -"
                        glbSQL = glbSQL & "                (SELECT COALESCE(SUM (VlDepreciacao),0) FROM MovimentoDepreciacao WHERE"
                        glbSQL = glbSQL & "                                       MovimentoDepreciacao.ChMovimento in ("
                        glbSQL = glbSQL & "                                       SELECT AvaliacaoXItemXDepreciacao.ChMovimentoDepreciacao FROM AvaliacaoXItemXDepreciacao WHERE"
                        glbSQL = glbSQL & "                                                      AvaliacaoXItemXDepreciacao.ChAvaliacaoXItem = (SELECT AvaliacaoXItem.ChAvaliacaoXItem FROM AvaliacaoXItem WHERE"
                        glbSQL = glbSQL & "                                                      AvaliacaoXItem.ChMovimento = MovimentoComodato.ChMovimento)))"
                    End If
                    glbSQL = glbSQL & "              )) AS Valor"
                    glbSQL = glbSQL & "              FROM MovimentoComodato"
                    glbSQL = glbSQL & "              WHERE MovimentoComodato.inTipoMovimento = 'R' "
                    ' Comodato reversals are selected by reversal date in the period, and the flag
                    ' below must also be set.
                    glbSQL = glbSQL & "                AND MovimentoComodato.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
                    glbSQL = glbSQL & "                AND MovimentoComodato.InEstorno = " & True
                    glbSQL = glbSQL & "                ) AS ResultadoAvaliacao"
                    ' The function's result reflects this last insert, and it is attempted only
                    ' after the three earlier ones succeeded.
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) = True Then
                        ' Reached only when all four statements reported success.
                        FunInsereRegistrosAvaliacao = True
                    End If
                End If
            End If
        End If
    End Function
End Module

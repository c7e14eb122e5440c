' Builds the opening-balance rows of a patrimonial statement in a temporary table, with each row's
' carried value as of the start date glfDtInicio worked out from the movement history before that
' date. One private function sends four SQL statements through supCreateRecordset, in order,
' reusing the shared glbSQL buffer. First it inserts owned items, then it updates their
' classification code, then it updates their latest classification movement key, and last it
' inserts items from the comodato tables. Module-level values steer the queries: glfNmTabelaTMP
' names the target table, glfDtInicio is the cut-off date, and glfConsideraDepreciacao decides
' whether accumulated depreciation is subtracted. The first statement that fails ends the function
' with False.
Imports System.Data.OleDb

Imports SUWorkFile.supFuncoesArquivoTexto
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports [AS].AXDialogoImpressao

Imports [AS].AXGlobaisUG

Imports SUCDialogoMSG.modMSG
Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' Returns True only when all four statements run. On any failure it exits at once with False,
    ''' and nothing here undoes statements that already ran, so the table may hold a partial result.
    ''' The table named by glfNmTabelaTMP must already exist, and glfDtInicio must be set, before
    ''' the call.
    ''' </summary>
    Private Function FunInsereRegistrosSaldoAnterior() As Boolean

        ' The result stays False for every early Exit Function below.
        FunInsereRegistrosSaldoAnterior = False

        ' This is INSERT ... SELECT without a column list, so the 21 expressions below fill the
        ' temporary table by position and the aliases are only labels. Adding or reordering a
        ' column here means changing the table and the comodato insert in the same way.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        glbSQL = glbSQL & "SELECT Item.CdItem,"
        glbSQL = glbSQL & "       0 as CdClasseReduzido,"
        ' The location is the CdLocalAtual of the newest 'I' or 'T' movement dated before the
        ' start: the inner Max picks the latest such date and the middle Max picks the highest key
        ' on that date. Example: movements on day 10 (key 5) and day 20 (keys 8 and 9) with a
        ' start on day 20 give key 5, because the strict < excludes day 20. Reversal dates are not
        ' checked here, and no such movement gives NULL.
        glbSQL = glbSQL & "       (SELECT CdLocalAtual FROM Movimento M1 Where "
        glbSQL = glbSQL & "               M1.ChMovimento = (SELECT Max(ChMovimento) FROM Movimento M2 Where "
        glbSQL = glbSQL & "                                        M2.CdItem = Item.CdItem and "
        glbSQL = glbSQL & "                                        M2.InTipoMovimento in ('I','T') and "
        glbSQL = glbSQL & "                                        M2.DtMovimento = (SELECT Max(DtMovimento) FROM Movimento M3 Where "
        glbSQL = glbSQL & "                                                                 M3.cdItem = Item.CdItem and "
        glbSQL = glbSQL & "                                                                 M3.inTipoMovimento in ('I','T') and "
        glbSQL = glbSQL & "                                                                 M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & ") ) ) as CdLocalReduzido,"
        ' Each opening row is stamped with the start date itself, which the
        ' chMovimentoClassificacao update compares against later.
        glbSQL = glbSQL & supRetornaDataSQL(glfDtInicio) & " as DtMovimento,"
        ' All flow columns are zero, so an opening row carries only the balance in VlItem.
        glbSQL = glbSQL & "0 as VlIngresso,"
        glbSQL = glbSQL & "0 as VlBaixa,"
        glbSQL = glbSQL & "0 as VlResultadoAvaliacao,"
        glbSQL = glbSQL & "0 as VlDepreciacao,"
        ' VlItem is the latest ingress value plus complementary values plus evaluation effect,
        ' minus depreciation when glfConsideraDepreciacao is set. Example: 1000 + 200 + 50 - 150 =
        ' 1100, or 1250 without depreciation. Coalesce turns a missing left-joined sum into 0, so
        ' one absent part does not make the whole total NULL.
        glbSQL = glbSQL & "((Movto.VlAReavaliar  "
        glbSQL = glbSQL & " + Coalesce(MovtoVlComplementar.VlComplementar,0)) "

        ' This term names MovtoDepreciacao, which is joined only under the same flag further down.
        ' The two If blocks must stay in step, or the query refers to an alias that does not
        ' exist.
        If glfConsideraDepreciacao Then
            glbSQL = glbSQL & " - Coalesce(MovtoDepreciacao.VlDepreciacao,0) "
        End If

        glbSQL = glbSQL & " + Coalesce(MOVTO_AVAL.VL_AVALIACAO,0)"
        glbSQL = glbSQL & " ) as VlItem, 0 as VlEntradaClassificacao,0 as VlSaidaClassificacao"
        glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ", 0 as VLProcessoAquisicao "
        glbSQL = glbSQL & ", 0 as chMovimentoClassificacao "
        ' TpOperacao 99 marks these rows as owned-item opening balances; the comodato rows below
        ' get 0.
        glbSQL = glbSQL & ", " & CStr(99) & " as TpOperacao"
        ' cdUG is -1 for every row this function inserts.
        glbSQL = glbSQL & " , -1 as cdUG "
        glbSQL = glbSQL & " , 0 as cdTpBaixa "
        glbSQL = glbSQL & " , 0 as cdTpIngresso "
        glbSQL = glbSQL & " , 0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & " , 0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & " FROM "
        glbSQL = glbSQL & "Item Inner Join "
        ' Movto is the latest 'I' or 'B' movement before the start that was not reversed before it
        ' (DtEstorno null, or on or after the start). It is chosen by latest date, then highest
        ' key. Because this is an inner join, items with no such movement get no opening row.
        glbSQL = glbSQL & "(SELECT CdItem,ChMovimento,VlAReavaliar,InTipoMovimento, DtMovimento FROM Movimento M1 Where "
        glbSQL = glbSQL & "        M1.ChMovimento = (SELECT Max(ChMovimento) FROM Movimento M2 Where "
        glbSQL = glbSQL & "        M2.CdItem = M1.cdItem and "
        glbSQL = glbSQL & "        M2.InTipoMovimento in ('I','B') and "
        glbSQL = glbSQL & "       (M2.DtEstorno is Null "
        glbSQL = glbSQL & "        or M2.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & " ) And "
        glbSQL = glbSQL & "        M2.DtMovimento = (SELECT Max(DtMovimento) FROM Movimento M3 Where "
        glbSQL = glbSQL & "                                 M3.CdItem = M2.CdItem and "
        glbSQL = glbSQL & "                                 M3.InTipoMovimento in ('I','B') and "
        glbSQL = glbSQL & "                                 M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & " and "
        glbSQL = glbSQL & "                                (M3.DtEstorno is Null "
        glbSQL = glbSQL & "                                 or M3.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ")))) as Movto "
        glbSQL = glbSQL & " ON Item.CdItem = Movto.CdItem "
        glbSQL = glbSQL & " Inner Join "
        ' The accounting flag comes from the latest MovimentoInContabil row dated before the
        ' start, chosen by latest date and then highest key, with no reversal filter. Items
        ' without such a row are dropped by the inner join, and the WHERE keeps only those whose
        ' flag is True.
        glbSQL = glbSQL & "(SELECT M1.CdItem, M1.InContabil FROM MovimentoInContabil M1 Where "
        glbSQL = glbSQL & "        M1.ChMovimento = (SELECT Max(ChMovimento) FROM MovimentoInContabil M2 Where "
        glbSQL = glbSQL & "                                 M2.CdItem = M1.CdItem and "
        glbSQL = glbSQL & "                                 M2.DtMovimento = (SELECT Max(DtMovimento) FROM MovimentoInContabil M3 Where "
        glbSQL = glbSQL & "                                                          M3.CdItem = M2.CdItem and "
        glbSQL = glbSQL & "                                                          M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & "))) as MovtoInContabil"
        glbSQL = glbSQL & " ON Item.CdItem = MovtoInContabil.CdItem"

        ' Sums, per item, the complementary values dated before the start and not reversed before
        ' it. The left join leaves items without any such value as NULL, which the Coalesce above
        ' turns into 0.
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & "(SELECT MovimentoVlComplementar.CdItem,"
        glbSQL = glbSQL & "        Sum(MovimentoVlComplementar.VlComplementar) as VlComplementar FROM MovimentoVlComplementar Where "
        glbSQL = glbSQL & "        MovimentoVlComplementar.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & " and "
        glbSQL = glbSQL & "       (MovimentoVlComplementar.DtEstorno is Null or MovimentoVlComplementar.DtESTORNO >= " & supRetornaDataSQL(glfDtInicio) & ") and "
        ' Both branches require the movement not to be flagged as in an acquisition or
        ' construction process. In this branch, a movement with a HistoricoItemProcessoAquisicao
        ' row of operation code 7 counts only if that row's DtIngressoDefinitivo is on or before
        ' the start (<=).
        glbSQL = glbSQL & "       ( (MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = " & CStr(False)
        glbSQL = glbSQL & "          AND (SELECT COUNT(*) FROM HistoricoItemProcessoAquisicao "
        glbSQL = glbSQL & "               WHERE "
        glbSQL = glbSQL & "                     HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.cdItem "
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.CdTpOperacao = " & CStr(7)
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento "
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.DtIngressoDefinitivo <= " & supRetornaDataSQL(glfDtInicio)
        glbSQL = glbSQL & "              ) > 0"
        glbSQL = glbSQL & "         ) "
        glbSQL = glbSQL & "         OR "
        ' This second branch covers a movement with no code-7 history row at all, and it has no
        ' date condition.
        glbSQL = glbSQL & "         (MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = " & CStr(False)
        glbSQL = glbSQL & "          AND (SELECT COUNT(*) FROM HistoricoItemProcessoAquisicao "
        glbSQL = glbSQL & "               WHERE "
        glbSQL = glbSQL & "                     HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem "
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.CdTpOperacao = " & CStr(7) & " "
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento"
        glbSQL = glbSQL & "              ) = 0"
        glbSQL = glbSQL & "         )"
        glbSQL = glbSQL & "       )"
        glbSQL = glbSQL & "        Group by MovimentoVlComplementar.CdItem) as MovtoVlComplementar"
        glbSQL = glbSQL & " ON MovtoVlComplementar.CdItem = Item.CdItem "

        ' Accumulated depreciation before the start date, leaving out entries reversed before it.
        ' It is joined only when glfConsideraDepreciacao is set.
        If glfConsideraDepreciacao Then

            glbSQL = glbSQL & " Left Join (SELECT MovimentoDepreciacao.CdItem,"
            glbSQL = glbSQL & "            Sum(MovimentoDepreciacao.VlDepreciacao) as VLDepreciacao FROM MovimentoDepreciacao "
            glbSQL = glbSQL & "            WHERE MovimentoDepreciacao.DtMovimento < " & supRetornaDataSQL(glfDtInicio)
            glbSQL = glbSQL & "            AND (MovimentoDepreciacao.DtEstorno is Null or MovimentoDepreciacao.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ")"
            glbSQL = glbSQL & "            GROUP BY MovimentoDepreciacao.CdItem) as MovtoDepreciacao"
            glbSQL = glbSQL & " ON MovtoDepreciacao.CdItem = Item.CdItem "
        End If

        ' MOVTO_AVAL sums, per item, the accounting effect of every evaluation movement ('R')
        ' dated before the start. Each effect is the new value minus the referenced movement's
        ' value plus its linked complementary values, less linked depreciation when that flag is
        ' set.
        glbSQL = glbSQL & "    LEFT JOIN (SELECT cditem,"
        glbSQL = glbSQL & "                COALESCE(Sum(VlReflexoContabil), 0) As VL_AVALIACAO"
        glbSQL = glbSQL & "                FROM (SELECT M.cdItem,"
        ' Worked example: new value 1200, referenced movement 1000, linked complementary 100 and
        ' linked depreciation 50 give 1200 - ((1000 + 100) - 50) = 150. With the depreciation term
        ' off, the result is 1200 - 1100 = 100. Linked values are found through AvaliacaoXItem for
        ' the evaluation's key, then through AvaliacaoXItemXVlComplementar or
        ' AvaliacaoXItemXDepreciacao.
        glbSQL = glbSQL & "                            (M.VlAReavaliar"
        glbSQL = glbSQL & "                         - ((MovtoAnterior.VlAReavaliar"
        glbSQL = glbSQL & "                          + (SELECT COALESCE(SUM(VlComplementar), 0)"
        glbSQL = glbSQL & "                             FROM MovimentoVlComplementar AS MVC"
        glbSQL = glbSQL & "                             WHERE "
        glbSQL = glbSQL & "                                   (MVC.DtEstorno is Null or MVC.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ") AND "
        glbSQL = glbSQL & "                                    MVC.ChMovimento IN (SELECT AIVC.ChMovimentoVlComplementar"
        glbSQL = glbSQL & "                                                       FROM AvaliacaoXItemXVlComplementar as AIVC"
        glbSQL = glbSQL & "                                                       WHERE AIVC.ChAvaliacaoXItem = (SELECT AI.ChAvaliacaoXItem"
        glbSQL = glbSQL & "                                                                                      FROM AvaliacaoXItem AS AI"
        glbSQL = glbSQL & "                                                                                      WHERE AI.ChMovimento = M.ChMovimento))))"

        ' The parentheses opened above close on the "))" line after this block, so the
        ' depreciation part must stay inside them. Adding or removing this block changes only the
        ' inner term being subtracted.
        If glfConsideraDepreciacao Then
            glbSQL = glbSQL & "                          - (SELECT COALESCE(SUM(VlDepreciacao), 0)"
            glbSQL = glbSQL & "                             FROM MovimentoDepreciacao AS MD"
            glbSQL = glbSQL & "                             WHERE (MD.DtEstorno is Null or MD.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ") AND "
            glbSQL = glbSQL & "                                    MD.ChMovimento IN (SELECT AID.ChMovimentoDepreciacao"
            glbSQL = glbSQL & "                                                      FROM AvaliacaoXItemXDepreciacao AS AID"
            glbSQL = glbSQL & "                                                      WHERE AID.ChAvaliacaoXItem = (SELECT AI.ChAvaliacaoXItem"
            glbSQL = glbSQL & "                                                                                    FROM AvaliacaoXItem AS AI"
            glbSQL = glbSQL & "                                                                                    WHERE AI.ChMovimento = M.ChMovimento)))"
        End If

        glbSQL = glbSQL & "                      )) AS VlReflexoContabil"
        glbSQL = glbSQL & "                      FROM MOVIMENTO M"
        ' MovtoAnterior is the movement of the same item that the evaluation points to through
        ' ChMovimentoReferencia. When it is absent, the effect is NULL, Sum skips it, and the
        ' outer Coalesce gives 0 if every effect is NULL.
        glbSQL = glbSQL & "                      LEFT JOIN MOVIMENTO AS MovtoAnterior"
        glbSQL = glbSQL & "                           ON MovtoAnterior.ChMovimento = M.ChMovimentoReferencia"
        glbSQL = glbSQL & "                           AND MovtoAnterior.CdItem = M.CdItem"
        glbSQL = glbSQL & "                      WHERE M.InTipoMovimento = 'R'"
        glbSQL = glbSQL & "                      AND M.dtMovimento < " & supRetornaDataSQL(glfDtInicio)
        ' An evaluation counts if it is not reversed, or if it was reversed on or after the start,
        ' which matches the DtEstorno rule of the other subqueries.
        glbSQL = glbSQL & "                      AND (M.InEstorno = 0 OR (M.InEstorno = -1 AND M.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & "))"
        glbSQL = glbSQL & "                      ) AS MOVTOS_AVAL"
        glbSQL = glbSQL & "              GROUP BY cdItem) AS MOVTO_AVAL"
        glbSQL = glbSQL & "       ON movto.CDITEM = MOVTO_AVAL.CDITEM"

        ' Two filters apply here. The accounting flag must be True, and items whose latest ingress
        ' or baixa movement is a 'B' are left out, even though Movto selected them.
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & "       MovtoInContabil.InContabil = " & CStr(True)
        glbSQL = glbSQL & "   AND Movto.InTipoMovimento <> 'B' "
        ' The item must not be flagged as in an acquisition process. It also needs either an
        ' operation code 1 history row with DtIngressoDefinitivo strictly before the start, or no
        ' code 1 history at all. Note this uses <, unlike the <= used for complementary values.
        glbSQL = glbSQL & "   AND ( (ITEM.InEmProcessoAquisicaoConstrucao = " & CStr(False)
        glbSQL = glbSQL & "          AND (SELECT COUNT(*) FROM HistoricoItemProcessoAquisicao "
        glbSQL = glbSQL & "               WHERE "
        glbSQL = glbSQL & "                     HistoricoItemProcessoAquisicao.CdItem = ITEM.cdItem  "
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.CdTpOperacao = " & CStr(1)
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.DtIngressoDefinitivo < " & supRetornaDataSQL(glfDtInicio)
        glbSQL = glbSQL & "              ) > 0"
        glbSQL = glbSQL & "         ) "
        glbSQL = glbSQL & "         OR   "
        glbSQL = glbSQL & "         (ITEM.InEmProcessoAquisicaoConstrucao = " & CStr(False)
        glbSQL = glbSQL & "          AND (SELECT COUNT(*) FROM HistoricoItemProcessoAquisicao "
        glbSQL = glbSQL & "               WHERE HistoricoItemProcessoAquisicao.CdItem = ITEM.CdItem "
        glbSQL = glbSQL & "                 AND HistoricoItemProcessoAquisicao.CdTpOperacao = " & CStr(1) & " "
        glbSQL = glbSQL & "              ) = 0"
        glbSQL = glbSQL & "         ) "
        glbSQL = glbSQL & "       )  "


        ' SemRetorno runs the statement without reading rows back. A False return leaves
        ' FunInsereRegistrosSaldoAnterior False.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Exit Function
        End If

        '----------------------------------------
        ' Atualiza a tabela 
        glbSQL = "UPDATE " & glfNmTabelaTMP & " set CdClasseReduzido = "
        ' Replaces the 0 classification with the latest MovimentoClassificacao before the start
        ' that was not reversed before it, chosen by latest date, then highest key. The UPDATE has
        ' no WHERE, so it touches every row in the table at this point. The comodato rows inserted
        ' later are not touched.
        glbSQL = glbSQL & "(SELECT M1.CdClasseReduzido FROM MovimentoClassificacao M1 "
        glbSQL = glbSQL & " Where M1.cdItem = " & glfNmTabelaTMP & ".cdItem AND "
        glbSQL = glbSQL & "       M1.ChMovimento = (SELECT Max(ChMovimento) FROM MovimentoClassificacao M2 "
        glbSQL = glbSQL & "                         Where  M2.CdItem = M1.CdItem and "
        glbSQL = glbSQL & "                                (M2.DtEstorno is Null or M2.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ") and "
        glbSQL = glbSQL & "                                 M2.DtMovimento = (SELECT Max(DtMovimento) FROM MovimentoClassificacao M3 "
        glbSQL = glbSQL & "                                                   Where  M3.CdItem = M2.CdItem and "
        glbSQL = glbSQL & "                                                          M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & " and "
        glbSQL = glbSQL & "                                                         (M3.DtEstorno is Null or M3.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & "))) "
        ' The EXISTS keeps the class only if it has a ClassificacaoXContaContabil row for the
        ' start date's year. Otherwise, just as when no classification exists, the scalar subquery
        ' returns no row and the column becomes NULL.
        glbSQL = glbSQL & "       AND EXISTS ("
        glbSQL = glbSQL & "           SELECT ClassificacaoXContaContabil.CdClasseReduzido"
        glbSQL = glbSQL & "           From ClassificacaoXContaContabil"
        glbSQL = glbSQL & "           Where ClassificacaoXContaContabil.CdClasseReduzido = M1.CdClasseReduzido"
        glbSQL = glbSQL & "             AND ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtInicio) & ")"
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Exit Function
        End If

        ' Fills chMovimentoClassificacao with the newest classification movement that has
        ' InEstorno 0 and a date strictly earlier than the row's DtMovimento, which for the rows
        ' inserted above is the start date. Unlike the class update, a movement reversed after the
        ' start is not counted here, and no match gives NULL.
        glbSQL = " UPDATE " + glfNmTabelaTMP
        glbSQL = glbSQL + " SET chMovimentoClassificacao = (SELECT TOP 1 chmovimento"
        glbSQL = glbSQL + "                         From movimentoclassificacao"
        glbSQL = glbSQL + "                         Where cdItem = " + glfNmTabelaTMP + ".cdItem"
        glbSQL = glbSQL + "                         AND InEstorno = 0"
        glbSQL = glbSQL + "                         AND DtMovimento < " + glfNmTabelaTMP + ".dtmovimento"
        ' TOP 1 with a descending sort on date and then key gives the same tie-break as the paired
        ' Max subqueries elsewhere.
        glbSQL = glbSQL + "                         ORDER BY DtMovimento DESC, ChMovimento DESC)"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Exit Function
        End If

        '----------------------------------------
        ' Insere os Registros de Comodato 
        '----------------------------------------
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
        ' Comodato items get the same opening-balance shape from ItemComodato and
        ' MovimentoComodato, with three differences. Their class comes straight from the MovtoCla
        ' join rather than a later update. TpOperacao is 0. chMovimentoClassificacao stays 0,
        ' because the update above has already run.
        glbSQL = glbSQL & "SELECT ItemComodato.CdItem,"
        glbSQL = glbSQL & "       MovtoCla.CdClasseReduzido,"
        glbSQL = glbSQL & "       (SELECT CdLocalAtual FROM MovimentoComodato M1 Where "
        glbSQL = glbSQL & "               M1.ChMovimento = (SELECT Max(ChMovimento) FROM MovimentoComodato M2 Where "
        glbSQL = glbSQL & "                                        M2.CdItem = ItemComodato.CdItem and "
        glbSQL = glbSQL & "                                        M2.InTipoMovimento in ('I','T') and "
        glbSQL = glbSQL & "                                        M2.DtMovimento = (SELECT Max(DtMovimento) FROM MovimentoComodato M3 Where "
        glbSQL = glbSQL & "                                                                 M3.cdItem = ItemComodato.CdItem and "
        glbSQL = glbSQL & "                                                                 M3.inTipoMovimento in ('I','T') and "
        glbSQL = glbSQL & "                                                                 M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & ") ) ) as CdLocalReduzido,"
        glbSQL = glbSQL & supRetornaDataSQL(glfDtInicio) & " as DtMovimento,"
        glbSQL = glbSQL & "0 as VlIngresso,"
        glbSQL = glbSQL & "0 as VlBaixa,"
        glbSQL = glbSQL & "0 as VlResultadoAvaliacao,"
        glbSQL = glbSQL & "0 as VlDepreciacao,"
        glbSQL = glbSQL & "((Movto.VlAReavaliar  "
        glbSQL = glbSQL & " + Coalesce(MovtoVlComplementar.VlComplementar,0))  "

        If glfConsideraDepreciacao Then
            glbSQL = glbSQL & " - Coalesce(MovtoDepreciacao.VlDepreciacao,0)  "
        End If

        glbSQL = glbSQL & " + Coalesce(MOVTO_AVAL.VL_AVALIACAO,0)"
        glbSQL = glbSQL & ") as VlItem, 0 as VlEntradaClassificacao,0 as VlSaidaClassificacao"
        glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ", 0 as VLProcessoAquisicao "
        glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
        glbSQL = glbSQL & ", 0 as TpOperacao"
        glbSQL = glbSQL & " , -1 as cdUG "
        glbSQL = glbSQL & " , 0 as cdTpBaixa "
        glbSQL = glbSQL & " , 0 as cdTpIngresso "
        glbSQL = glbSQL & " , 0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & " , 0 as VlSaidaNaturezaBem "
        glbSQL = glbSQL & " FROM "
        glbSQL = glbSQL & "ItemComodato Inner Join "
        ' Uses the same latest-ingress rule as the owned-item query, read from MovimentoComodato.
        ' This subquery has no DtMovimento column, which the outer query does not need.
        glbSQL = glbSQL & "(SELECT CdItem,ChMovimento,VlAReavaliar,InTipoMovimento FROM MovimentoComodato M1 Where "
        glbSQL = glbSQL & "        M1.ChMovimento = (SELECT Max(ChMovimento) FROM MovimentoComodato M2 Where "
        glbSQL = glbSQL & "        M2.CdItem = M1.cdItem and "
        glbSQL = glbSQL & "        M2.InTipoMovimento in ('I','B') and "
        glbSQL = glbSQL & "       (M2.DtEstorno is Null or "
        glbSQL = glbSQL & "        M2.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ") and "
        glbSQL = glbSQL & "        M2.DtMovimento = (SELECT Max(DtMovimento) FROM MovimentoComodato M3 Where "
        glbSQL = glbSQL & "                                 M3.CdItem = M2.CdItem and "
        glbSQL = glbSQL & "                                 M3.InTipoMovimento in ('I','B') and "
        glbSQL = glbSQL & "                                 M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & " and "
        glbSQL = glbSQL & "                                (M3.DtEstorno is Null or"
        glbSQL = glbSQL & "                                 M3.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ")))) as Movto "
        glbSQL = glbSQL & " ON ItemComodato.CdItem = Movto.CdItem "
        glbSQL = glbSQL & " Inner Join "
        ' MovtoCla reads classifications from MovimentoClassificacao, the same table used for
        ' owned items, with the same date and reversal rule as the class update. Comodato items
        ' with no classification before the start are dropped by this inner join.
        glbSQL = glbSQL & "(SELECT M1.CdItem,M1.CdClasseReduzido FROM MovimentoClassificacao M1 Where "
        glbSQL = glbSQL & "        M1.ChMovimento = (SELECT Max(ChMovimento) FROM MovimentoClassificacao M2 Where "
        glbSQL = glbSQL & "                                 M2.CdItem = M1.CdItem and "
        glbSQL = glbSQL & "                                (M2.DtEstorno is Null or M2.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ") and "
        glbSQL = glbSQL & "                                 M2.DtMovimento = (SELECT Max(DtMovimento) FROM MovimentoClassificacao M3 Where "
        glbSQL = glbSQL & "                                                          M3.CdItem = M2.CdItem and "
        glbSQL = glbSQL & "                                                          M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & " and "
        glbSQL = glbSQL & "                                                         (M3.DtEstorno is Null or M3.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ")))) as MovtoCla "
        glbSQL = glbSQL & " ON ItemComodato.CdItem = MovtoCla.CdItem "
        glbSQL = glbSQL & " Inner Join "
        glbSQL = glbSQL & "(SELECT M1.CdItem, M1.InContabil FROM MovimentoInContabil M1 Where "
        glbSQL = glbSQL & "        M1.ChMovimento = (SELECT Max(ChMovimento) FROM MovimentoInContabil M2 Where "
        glbSQL = glbSQL & "                                 M2.CdItem = M1.CdItem and "
        glbSQL = glbSQL & "                                 M2.DtMovimento = (SELECT Max(DtMovimento) FROM MovimentoInContabil M3 Where "
        glbSQL = glbSQL & "                                                          M3.CdItem = M2.CdItem and "
        glbSQL = glbSQL & "                                                          M3.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & "))) as MovtoInContabil"
        glbSQL = glbSQL & " ON ItemComodato.CdItem = MovtoInContabil.CdItem"

        ' This inner join to ClassificacaoXContaContabil for the start year behaves differently
        ' from the owned-item path. There, a class with no mapping keeps the row with a NULL
        ' class; here, the comodato item gets no row at all. Each matching mapping row also yields
        ' its own inserted row.
        glbSQL = glbSQL & " Inner Join "
        glbSQL = glbSQL & "ClassificacaoXContaContabil"
        glbSQL = glbSQL & " ON ClassificacaoXContaContabil.CdClasseReduzido = MovtoCla.CdClasseReduzido and "
        glbSQL = glbSQL & "    ClassificacaoXContaContabil.AnoExercicioContabil = " & Year(glfDtInicio)

        ' Complementary values here are filtered only by date and reversal; the
        ' acquisition-process conditions of the owned-item query do not apply.
        glbSQL = glbSQL & " Left Join "
        glbSQL = glbSQL & "(SELECT MovimentoVlComplementar.CdItem,"
        glbSQL = glbSQL & "        Sum(MovimentoVlComplementar.VlComplementar) as VlComplementar FROM MovimentoVlComplementar Where "
        glbSQL = glbSQL & "        MovimentoVlComplementar.DtMovimento < " & supRetornaDataSQL(glfDtInicio) & " and "
        glbSQL = glbSQL & "       (MovimentoVlComplementar.DtEstorno is Null or MovimentoVlComplementar.DtESTORNO >= " & supRetornaDataSQL(glfDtInicio) & ")"
        glbSQL = glbSQL & "        Group by MovimentoVlComplementar.CdItem) as MovtoVlComplementar"
        glbSQL = glbSQL & " ON MovtoVlComplementar.CdItem = ItemComodato.CdItem "

        ' This block is paired with the depreciation term in VlItem above, under the same flag.
        If glfConsideraDepreciacao Then
            glbSQL = glbSQL & " Left Join (SELECT MovimentoDepreciacao.CdItem,"
            glbSQL = glbSQL & "            Sum(MovimentoDepreciacao.VlDepreciacao) as VLDepreciacao FROM MovimentoDepreciacao "
            glbSQL = glbSQL & "            WHERE MovimentoDepreciacao.DtMovimento < " & supRetornaDataSQL(glfDtInicio)
            glbSQL = glbSQL & "            AND (MovimentoDepreciacao.DtEstorno is Null or MovimentoDepreciacao.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ")"
            glbSQL = glbSQL & "            GROUP BY MovimentoDepreciacao.CdItem) as MovtoDepreciacao"
            glbSQL = glbSQL & " ON MovtoDepreciacao.CdItem = ItemComodato.CdItem "
        End If
        ' The evaluation effect is computed as in the owned-item query. The evaluation and its
        ' referenced movement come from MOVIMENTOCOMODATO, while linked complementary values,
        ' depreciation and AvaliacaoXItem links come from the shared tables.
        glbSQL = glbSQL & "    LEFT JOIN (SELECT cditem,"
        glbSQL = glbSQL & "                COALESCE(Sum(VlReflexoContabil), 0) As VL_AVALIACAO"
        glbSQL = glbSQL & "                FROM (SELECT M.cdItem,"
        glbSQL = glbSQL & "                            (M.VlAReavaliar"
        glbSQL = glbSQL & "                         - ((MovtoAnterior.VlAReavaliar"
        glbSQL = glbSQL & "                          + (SELECT COALESCE(SUM(VlComplementar), 0)"
        glbSQL = glbSQL & "                             FROM MovimentoVlComplementar AS MVC"
        glbSQL = glbSQL & "                             WHERE "
        glbSQL = glbSQL & "                              (MVC.DtEstorno is Null or MVC.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ") AND"
        glbSQL = glbSQL & "                               MVC.ChMovimento IN (SELECT AIVC.ChMovimentoVlComplementar"
        glbSQL = glbSQL & "                                                       FROM AvaliacaoXItemXVlComplementar as AIVC"
        glbSQL = glbSQL & "                                                       WHERE AIVC.ChAvaliacaoXItem = (SELECT AI.ChAvaliacaoXItem"
        glbSQL = glbSQL & "                                                                                      FROM AvaliacaoXItem AS AI"
        glbSQL = glbSQL & "                                                                                      WHERE AI.ChMovimento = M.ChMovimento))))"

        If glfConsideraDepreciacao Then
            glbSQL = glbSQL & "                          - (SELECT COALESCE(SUM(VlDepreciacao), 0)"
            glbSQL = glbSQL & "                             FROM MovimentoDepreciacao AS MD"
            glbSQL = glbSQL & "                             WHERE (MD.DtEstorno is Null or MD.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & ") AND"
            glbSQL = glbSQL & "                                    MD.ChMovimento IN (SELECT AID.ChMovimentoDepreciacao"
            glbSQL = glbSQL & "                                                      FROM AvaliacaoXItemXDepreciacao AS AID"
            glbSQL = glbSQL & "                                                      WHERE AID.ChAvaliacaoXItem = (SELECT AI.ChAvaliacaoXItem"
            glbSQL = glbSQL & "                                                                                    FROM AvaliacaoXItem AS AI"
            glbSQL = glbSQL & "                                                                                    WHERE AI.ChMovimento = M.ChMovimento)))"
        End If

        glbSQL = glbSQL & "                      )) AS VlReflexoContabil"
        glbSQL = glbSQL & "                      FROM MOVIMENTOCOMODATO M"
        glbSQL = glbSQL & "                      LEFT JOIN MOVIMENTOCOMODATO AS MovtoAnterior"
        glbSQL = glbSQL & "                           ON MovtoAnterior.ChMovimento = M.ChMovimentoReferencia"
        glbSQL = glbSQL & "                           AND MovtoAnterior.CdItem = M.CdItem"
        glbSQL = glbSQL & "                      WHERE M.InTipoMovimento = 'R'"
        glbSQL = glbSQL & "                      AND M.dtMovimento < " & supRetornaDataSQL(glfDtInicio)
        glbSQL = glbSQL & "                      AND (M.InEstorno = 0 OR (M.InEstorno = -1 AND M.DtEstorno >= " & supRetornaDataSQL(glfDtInicio) & "))"
        glbSQL = glbSQL & "                      ) AS MOVTOS_AVAL"
        glbSQL = glbSQL & "              GROUP BY cdItem) AS MOVTO_AVAL"
        glbSQL = glbSQL & "       ON movto.CDITEM = MOVTO_AVAL.CDITEM"

        ' Applies the same two filters as the owned-item query, without the acquisition-process
        ' condition.
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & "       MovtoInContabil.InContabil = " & CStr(True)
        glbSQL = glbSQL & "   AND Movto.InTipoMovimento <> 'B'"

        ' This is the last statement; only if it succeeds is the result set to True.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Exit Function
        End If

        ' Reached only after all four statements have succeeded.
        FunInsereRegistrosSaldoAnterior = True

        Exit Function

    End Function
End Module

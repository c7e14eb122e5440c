' Builds one T-SQL query string over MOVIMENTO. The inner query splits each qualifying movement's
' vlMovimento into separate value columns, chosen by cdTipoMovimento, cdHistoricoSistema,
' idEmpenho and idEstorno. It also resolves a reporting cdContaContabil and assigns a
' TipoGrupoExtra class. The outer SELECT adds those columns into vlPagoBruto and vlPagoLiquido and
' returns every inner column beside them. Every account-group test reads one source chosen by the
' caller's flag, and the emitted text also depends on the globals glbUFPrefeitura, glbExercicio,
' glbDtMovimento and glbPrefixoPPA, on whether MOVIMENTO has an inProcessado column, and on
' funLocalizaAtualizacao(452). Nothing runs here: the caller executes the returned text and must
' rebuild it after any of those inputs change.
Imports Torravo.SU
Imports System.Windows.Forms
Imports Torravo.Relatorio
Imports GARMETIX.Financeira.Dominio
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.ValidaCampo
Imports VBLibrary.ExcelHandle
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Module modQuery
    Private Function funMonta_SQL_Pagamento_Extra_AN13(ByVal parCriacaoView As Boolean) As String

        ' Built by appending fragments with +=. Each fragment carries its own leading or trailing
        ' blanks, so keep a space at every join when editing or adjacent tokens will run together.
        Dim strSQL As String = ""
        Dim vstrTabelaExtra As String = ""
        Dim vstrEmpenho As String = ""
        ' Evaluates to the text 2,1,17,13 and is spliced into IN lists that test account groups in
        ' the revenue and idFatoContabil branches of the WHERE clause.
        Dim vstrGrupoReceita_Rest As String = CStr(2) & "," & CStr(1) & "," & CStr(17) & "," & CStr(13)
        ' Evaluates to 4,5,42,43 and is used only after the receita list when testing a
        ' contrapartida, which yields IN (2,1,17,13,4,5,42,43).
        Dim vstrGrupoBens_Rest As String = CStr(4) & "," & CStr(5) & "," & CStr(42) & "," & CStr(43)

        ' The group source name is fixed once here and reused by every subquery below, so all
        ' group tests in one build read the same object.
        If parCriacaoView Then
            vstrTabelaExtra = "DATAVIEW_GRUPO_ASSUNTO"
        Else
            vstrTabelaExtra = "@GrupoAssunto"
        End If

        ' Defaults to the literal 0 and becomes the column name inProcessado when that column
        ' exists. It is spliced into the CASE expressions that pick the flag for movements dated
        ' after 2013, in place of inMovimentoRestos.
        vstrEmpenho = "0"
        ' The same column check runs again further down for one subquery, so both places follow
        ' the same database state.
        If fugExisteCampoTabela("inProcessado", "movimento", enuBancoFinanceira.CP) Then
            vstrEmpenho = "inProcessado"
        End If

        ' vlPagoBruto adds every non-reversal value column and subtracts the two deduction
        ' columns. For example, a row of type 453 with history 536 and amount 100 has
        ' vlPagamentoRestos 100 and zeros elsewhere, so its gross is 100. A type 474 row with
        ' idEmpenho 1 and amount 50 gives a gross of -50.
        strSQL += "SELECT (vlRepasseConcedido "
        strSQL += "        + vlPagamentoDocumentoExtra "
        strSQL += "        + vlPagamentoRestos "
        strSQL += "        + vlPagamentoSubempenhoRestos "
        strSQL += "        + vlRetencaoDocExtra"
        strSQL += "        + vlRetencao"
        strSQL += "        - vlDeducaoReceitaDocExtra"
        strSQL += "        + vlArrecadacaoDocExtra"
        strSQL += "        - vlDeducaoReceita"
        strSQL += "        + vlArrecadacao"
        strSQL += "        + vlLancamentoContabil) AS vlPagoBruto, "
        ' vlPagoLiquido nets each column against its reversal partner. A type 454 row with history
        ' 537 and amount 100 puts 100 only in vlEstornoPagamentoRestos, so its gross is 0 and its
        ' net is -100.
        strSQL += "       (vlRepasseConcedido - vlEstornoRepasseConcedido"
        strSQL += "        + vlPagamentoDocumentoExtra - vlEstornoPagamentoDocumentoExtra"
        strSQL += "        + vlPagamentoRestos - vlEstornoPagamentoRestos"
        strSQL += "        + vlPagamentoSubempenhoRestos - vlEstornoPagamentoSubempenhoRestos"
        strSQL += "        + (vlRetencaoDocExtra - vlEstornoRetencaoDocExtra)"
        strSQL += "        + (vlRetencao - vlEstornoRetencao)"
        strSQL += "        - (vlDeducaoReceitaDocExtra - vlEstornoDeducaoReceitaDocExtra)"
        strSQL += "        + (vlArrecadacaoDocExtra - vlEstornoArrecadacaoDocExtra) "
        strSQL += "        - (vlDeducaoReceita - vlEstornoDeducaoReceita)"
        strSQL += "        + (vlArrecadacao - vlEstornoArrecadacao)"
        strSQL += "        + (vlLancamentoContabil - vlEstornoLancamentoContabil)) AS vlPagoLiquido, "
        ' T.* exposes every inner column, including the derived cdContaContabil, inMovimentoRestos
        ' and TipoGrupoExtra, next to the two totals.
        strSQL += "       T.* "
        ' Each value column is a CASE that yields the amount or 0. The code sets tested are
        ' disjoint, so a row feeds at most one column. A row that passes the filter but matches
        ' none, such as type 445 with history 455, adds 0 to both totals and still appears.
        strSQL += "FROM   (SELECT "
        strSQL += "      CASE"
        ' SELECT TOP 1 1 compared with 1 is an existence test: when no group row matches, the
        ' subquery is NULL, the comparison is unknown and the WHEN fails. Here idEstorno, not the
        ' type code, decides between the repasse column and its reversal, so type 464 and type 465
        ' can each land in either.
        strSQL += "         WHEN  M.cdTipoMovimento in (464,465)"
        strSQL += "               AND 1 = (SELECT TOP 1 1"
        strSQL += "                           FROM " & vstrTabelaExtra & " GA"
        strSQL += "                           WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto IN (4,43))"
        strSQL += "            AND M.idEstorno = 0 THEN COALESCE(vlMovimento,0)"
        strSQL += "         ELSE 0 END AS vlRepasseConcedido,"
        strSQL += "      CASE"
        strSQL += "         WHEN M.cdTipoMovimento IN (464,465) "
        strSQL += "               AND 1 = (SELECT TOP 1 1"
        strSQL += "                           FROM " & vstrTabelaExtra & " GA"
        strSQL += "                           WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto IN (4,43))"
        strSQL += "            AND M.idEstorno = 1 THEN COALESCE(vlMovimento,0)"
        strSQL += "         ELSE 0 END AS vlEstornoRepasseConcedido,"
        ' In these four pairs the history code separates the plain, restos and subempenho-restos
        ' columns within the same type pair 453 and 454.
        strSQL += "               CASE WHEN M.cdTipoMovimento = 453 "
        strSQL += "                    AND M.cdHistoricoSistema = 453 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlPagamentoDocumentoExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 454"
        strSQL += "                    AND M.cdHistoricoSistema = 454 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoPagamentoDocumentoExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 453"
        strSQL += "                    AND M.cdHistoricoSistema = 536 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlPagamentoRestos, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 454"
        strSQL += "                    AND M.cdHistoricoSistema = 537 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoPagamentoRestos, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 453"
        strSQL += "                    AND M.cdHistoricoSistema = 543 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlPagamentoSubempenhoRestos, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 454"
        strSQL += "                    AND M.cdHistoricoSistema = 544 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoPagamentoSubempenhoRestos, "
        ' Retention and the following deduction and arrecadação columns split on idEmpenho = 2
        ' versus <> 2. A row whose idEmpenho is NULL satisfies neither condition, so it
        ' contributes 0.
        strSQL += "               CASE WHEN M.cdTipoMovimento = 453 AND M.cdHistoricoSistema = 455 AND idEmpenho = 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlRetencaoDocExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 454 AND M.cdHistoricoSistema = 456 AND idEmpenho = 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoRetencaoDocExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 453 AND M.cdHistoricoSistema = 455 AND idEmpenho <> 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlRetencao, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 454 AND M.cdHistoricoSistema = 456 AND idEmpenho <> 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoRetencao, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 474 AND idEmpenho = 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlDeducaoReceitaDocExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 475 AND idEmpenho = 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoDeducaoReceitaDocExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 474 AND idEmpenho <> 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlDeducaoReceita, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 475 AND idEmpenho <> 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoDeducaoReceita, "
        ' vlLancamentoContabil is taken from type 465 rows and its reversal from type 464 rows.
        ' Both need idEmpenho 0, and neither the account nor the contrapartida may belong to
        ' groups 4, 5, 42 or 43 (IS NULL means no group row was found).
        strSQL += "               CASE WHEN M.cdTipoMovimento = 465 AND idEmpenho = 0 "
        strSQL += "                  AND (SELECT TOP 1 cdGrupoAssunto"
        strSQL += "                                  FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                  WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto  IN (4,5,43,42)) IS NULL"
        strSQL += "                  AND (SELECT TOP 1 cdGrupoAssunto"
        strSQL += "                                  FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                  WHERE GA.cdContaContabil = M.cdContrapartida AND GA.cdGrupoAssunto  IN (4,5,43,42)) IS NULL"
        strSQL += "                  THEN COALESCE(M.vlMovimento, 0)   "
        strSQL += "               ELSE 0 END AS vlLancamentoContabil, "
        strSQL += "               CASE WHEN M.cdTipoMovimento = 464 AND idEmpenho = 0  "
        strSQL += "                  AND (SELECT TOP 1 cdGrupoAssunto"
        strSQL += "                                  FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                  WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto  IN (4,5,43,42)) IS NULL"
        strSQL += "                  AND (SELECT TOP 1 cdGrupoAssunto"
        strSQL += "                                  FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                  WHERE GA.cdContaContabil = M.cdContrapartida AND GA.cdGrupoAssunto  IN (4,5,43,42)) IS NULL"
        strSQL += "                  THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoLancamentoContabil, "
        ' Arrecadação uses three type codes for each side: 472, 476 and 520 add to the total,
        ' while 473, 477 and 521 are the reversal side.
        strSQL += "               CASE WHEN M.cdTipoMovimento IN (472,476,520) AND idEmpenho = 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlArrecadacaoDocExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento IN (473,477,521) AND idEmpenho = 2 THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoArrecadacaoDocExtra, "
        strSQL += "               CASE WHEN M.cdTipoMovimento IN (472,476,520) AND idEmpenho <> 2  THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlArrecadacao, "
        strSQL += "               CASE WHEN M.cdTipoMovimento IN(473,477,521) AND idEmpenho <> 2  THEN COALESCE(M.vlMovimento, 0) "
        strSQL += "               ELSE 0 END AS vlEstornoArrecadacao, "
        ' These source columns pass through unchanged so the outer query and its consumers can
        ' group or filter on them.
        strSQL += "               M.cdUnidadeGestora, "
        strSQL += "               M.cdTipoMovimento, "
        strSQL += "               M.cdHistoricoSistema, "
        strSQL += "               M.cdHistoricoPadrao, "
        strSQL += "               M.cdContrapartida, "
        strSQL += "               M.nrSequencia, "
        strSQL += "               M.nrSequenciaSistema, "

        ' The first WHEN that matches sets cdContaContabil, so branch order matters. For example,
        ' a 453 row with history 455 is settled by the retention branches and never reaches the
        ' general 453 companion lookup below. The first branch applies only to idEmpenho 1 rows
        ' whose dtAnoEmissao is below glbExercicio, for example 2023 when glbExercicio is 2024.
        strSQL += "  CASE WHEN M.cdTipoMovimento IN ( 453, 454 ) AND M.cdHistoricoSistema IN ( 455, 456 )"
        strSQL += "   AND M.dtAnoEmissao < " & glbExercicio & " AND M.idEmpenho = 1 THEN "
        ' Reads the control account from the PPA database, whose name is glbPrefixoPPA followed by
        ' PPA, matching on UG, empenho, year and sequence, with idOpcao 1 and the current
        ' exercise. If nothing matches, the value falls back to R.cdContaContabil, which is NULL
        ' when the LEFT JOIN found no retention.
        strSQL += "       COALESCE((SELECT TOP 1 cdContaContabil FROM " & glbPrefixoPPA & "PPA.dbo.PPAContasControleEmpenho A "
        strSQL += "                  WHERE A.cdUnidadeGestora = M.cdUnidadeGestora AND A.nrEmpenho = M.nrEmpenho "
        strSQL += "                    AND A.dtAnoEmissao = M.dtAnoEmissao"
        strSQL += "                    AND A.nrSequencia = M.nrSequencia AND A.idOpcao = 1 "
        strSQL += "                    AND A.dtExercicio = " & glbExercicio & "), R.cdContaContabil)"
        strSQL += "  WHEN M.cdTipoMovimento IN ( 453, 454 ) AND M.cdHistoricoSistema IN ( 455, 456 )"
        strSQL += "   AND M.idEmpenho = 2 THEN "
        ' Rows with idEmpenho 2 take the account from EMPENHOEXTRA. They keep the same R fallback
        ' when that table has no matching empenho.
        strSQL += "       COALESCE((SELECT TOP 1 cdContaContabil FROM EMPENHOEXTRA A "
        strSQL += "                  WHERE A.cdUnidadeGestora = M.cdUnidadeGestora "
        strSQL += "                    AND A.dtAnoEmissao = M.dtAnoEmissao AND A.nrEmpenho = M.nrEmpenho), R.cdContaContabil)"
        strSQL += "  WHEN M.cdTipoMovimento IN (453, 454) AND M.cdHistoricoSistema IN (455, 456) THEN R.cdContaContabil"
        ' And evaluates both operands here, with no effect on the result. Under this condition,
        ' idEmpenho 2 rows of type 453 or 454 with history 453 or 454 keep their own account.
        ' Otherwise those rows fall to the 453 and 454 companion lookups further down.
        If glbUFPrefeitura = "PR" And glbExercicio >= 2016 Then
            strSQL += "                 WHEN M.cdTipoMovimento IN (453, 454) AND M.cdHistoricoSistema IN (453, 454) AND idEmpenho = 2 THEN M.cdContaContabil"
        End If
        ' 474 and 475 rows with one of these histories keep their own account. Other 474 rows
        ' continue to the companion lookup in the next branch.
        strSQL += "                    WHEN M.cdTipoMovimento in (474, 475) AND M.cdHistoricoSistema IN (582,583,596,774,584,585,598,776,586,586,600,778,592,593,606,780,588,589,602,782,594,595,608,784,590,591,604,786) THEN M.cdContaContabil "
        ' Takes the account of a type 464 movement in the same UG whose nrSequenciaSistema equals
        ' this row's nrSequencia and whose account or contrapartida equals this row's account.
        ' With no such row the result is NULL, with no fallback.
        strSQL += "                    WHEN M.cdTipoMovimento in (472,474,476,520)"
        strSQL += "                                THEN ("
        strSQL += "                                      SELECT TOP 1 M2.cdContaContabil"
        strSQL += "                                      FROM MOVIMENTO M2"
        strSQL += "                                      Where M2.cdUnidadeGestora = m.cdUnidadeGestora"
        strSQL += "                                        AND M2.nrSequenciaSistema = M.nrSequencia"
        strSQL += "                                        AND M2.cdTipoMovimento = 464"
        strSQL += "                                        AND (M2.CDCONTACONTABIL = M.CDCONTACONTABIL"
        strSQL += "                                          OR M2.CDCONTRAPARTIDA = M.CDCONTACONTABIL)"
        strSQL += "                                      )"
        ' This is the reversal side of the branch above: it looks for a type 465 companion under
        ' the same matching rules.
        strSQL += "                    WHEN M.cdTipoMovimento  in (473,475,477,521)"
        strSQL += "                                THEN ("
        strSQL += "                                      SELECT TOP 1 M2.cdContaContabil"
        strSQL += "                                      FROM MOVIMENTO M2"
        strSQL += "                                      Where M2.cdUnidadeGestora = m.cdUnidadeGestora"
        strSQL += "                                        AND M2.nrSequenciaSistema = M.nrSequencia"
        strSQL += "                                        AND M2.cdTipoMovimento = 465"
        strSQL += "                                        AND (M2.CDCONTACONTABIL = M.CDCONTACONTABIL"
        strSQL += "                                          OR M2.CDCONTRAPARTIDA = M.CDCONTACONTABIL)"
        strSQL += "                                      )"
        ' Type 453 rows take the account of the type 464 companion that shares their
        ' contrapartida, and type 454 rows use a type 465 companion in the same way. Either can be
        ' NULL when no companion exists.
        strSQL += "                  WHEN M.cdTipoMovimento = 453 "
        strSQL += "                                              THEN (SELECT TOP 1 M2.cdContaContabil "
        strSQL += "                                                    FROM MOVIMENTO M2 "
        strSQL += "                                                    WHERE M2.cdUnidadeGestora = M.cdUnidadeGestora "
        strSQL += "                                                      AND M2.nrSequenciaSistema = M.nrSequencia "
        strSQL += "                                                      AND M2.cdTipoMovimento = 464 "
        strSQL += "                                                      AND M2.cdContrapartida = M.cdContrapartida )"
        strSQL += "                  WHEN M.cdTipoMovimento = 454 "
        strSQL += "                                                 THEN (SELECT TOP 1 M2.cdContaContabil "
        strSQL += "                                                       FROM MOVIMENTO M2 "
        strSQL += "                                                       WHERE M2.cdUnidadeGestora = M.cdUnidadeGestora "
        strSQL += "                                                         AND M2.nrSequenciaSistema = M.nrSequencia "
        strSQL += "                                                         AND M2.cdTipoMovimento = 465 "
        strSQL += "                                                         AND M2.cdContrapartida = M.cdContrapartida )"
        If glbUFPrefeitura = "PR" And glbExercicio >= 2016 Then
            ' Under this condition, a 464 or 465 row keeps its own account when any movement in
            ' the same UG has nrSequencia equal to this row's nrSequenciaSistema and type 663 or
            ' 667.
            strSQL += "                           WHEN M.cdTipoMovimento IN (464, 465) AND 1 = (SELECT TOP 1 1"
            strSQL += "                                                                             FROM MOVIMENTO MOV"
            strSQL += "                                                                            Where MOV.nrSequencia = m.nrSequenciaSistema"
            strSQL += "                                                                              AND MOV.cdUnidadeGestora = M.cdUnidadeGestora"
            strSQL += "                                                                              AND MOV.cdTipoMovimento IN (663, 667)"
            strSQL += "                                                               )"
            strSQL += "                           THEN M.cdContaContabil"
        Else
            ' Outside that mode, a 464 or 465 row keeps its own account only when the account is
            ' in group 4 or 43 and the contrapartida is in group 1, 2, 13 or 17. This is the same
            ' pairing that the WHERE clause admits for these types.
            strSQL += "         WHEN (M.cdTipoMovimento IN (464,465)"
            strSQL += "             AND 1 = (SELECT TOP 1 1"
            strSQL += "                     FROM " & vstrTabelaExtra & " GA"
            strSQL += "                     Where GA.cdContaContabil = M.cdContaContabil"
            strSQL += "                       AND GA.cdGrupoAssunto IN (4,43) )"
            strSQL += "             AND 1 = (SELECT TOP 1 1"
            strSQL += "                         FROM " & vstrTabelaExtra & " GA"
            strSQL += "                         Where GA.cdContaContabil = M.cdContrapartida"
            strSQL += "                           AND GA.cdgrupoassunto IN (1,2,13,17)"
            strSQL += "                     )) THEN M.cdContaContabil"
        End If
        ' Any other 464 or 465 row reports its contrapartida rather than its own account. Every
        ' remaining type keeps its own account.
        strSQL += "                  WHEN M.cdTipoMovimento IN (464, 465) THEN M.cdContrapartida"
        strSQL += "               ELSE M.cdContaContabil "
        strSQL += "               END AS cdContaContabil, "
        strSQL += "               M.dtMovimento, "
        strSQL += "               M.dtMesEmissaoEmpenho, "
        strSQL += "               M.dtAnoEmissao, "
        strSQL += "               M.nrEmpenho, "
        strSQL += "               M.idEmpenho, "
        strSQL += "               M.nrSequenciaSubempenho, "
        strSQL += "               M.idEstorno, "
        strSQL += "               M.idFatoContabil, "
        strSQL += "               M.nrControleFatoContabil, "
        strSQL += "               M.idConjuntoLancamento, "

        strSQL += "               M.idLancamento, M.cdRetencao, "
        strSQL += "               M.cdFornecedor, M.nrComplHistorico, M.nrArtigoCaixa, M.nrDocumentoPagto, M.dtDocumento,"
        strSQL += "               M.cdReceita, M.cdDespesa,"
        ' Flags 1 when the emission year is set and earlier than the movement year. For example,
        ' emission 2022 with movement 2023 gives 1. A dtAnoEmissao of 0, or the same year as the
        ' movement, gives 0.
        strSQL += "               CASE WHEN M.DtAnoEmissao > 0 AND M.DtAnoEmissao < YEAR(DtMovimento) THEN 1 "
        strSQL += "               ELSE 0 END AS inMovimentoRestos, "

        ' TipoGrupoExtra is a CASE whose first matching branch wins. Under this condition, class 5
        ' covers types 464, 465, 453 and 454 when either of two patterns holds: the account is in
        ' group 4 or 42 with the contrapartida in group 1, 2, 13 or 17, or the pattern below
        ' holds.
        If glbUFPrefeitura = "PR" And glbExercicio >= 2016 Then
            strSQL += "      CASE  "
            strSQL += "        WHEN M.cdTipoMovimento IN (464, 465, 453, 454) "
            strSQL += "           AND ( "
            strSQL += "              ( "
            strSQL += "                 1 = ( "
            strSQL += "                    SELECT TOP 1 1 "
            strSQL += "                    FROM " & vstrTabelaExtra & " GA "
            strSQL += "                    WHERE GA.cdContaContabil = M.cdContaContabil "
            strSQL += "                       AND GA.cdGrupoAssunto IN (4,42) "
            strSQL += "                    ) "
            strSQL += "                 AND 1 = ( "
            strSQL += "                    SELECT TOP 1 1 "
            strSQL += "                    FROM " & vstrTabelaExtra & " GA "
            strSQL += "                    WHERE GA.cdContaContabil = M.cdContrapartida "
            strSQL += "                      AND GA.cdGrupoAssunto IN ( 1,2,13,17) "
            strSQL += "                    ) "
            strSQL += "                 ) "

            'Retificação do Patrimônio 
            strSQL += "              OR ( "
            strSQL += "                 1 = ( "
            strSQL += "                    SELECT TOP 1 1 "
            strSQL += "                    FROM " & vstrTabelaExtra & " GA "
            strSQL += "                    WHERE GA.cdContaContabil = M.cdContaContabil "
            strSQL += "                      AND GA.cdGrupoAssunto IN ( 1,2,13,17) "
            strSQL += "                     ) "
            strSQL += "                 AND 1 = ( "
            strSQL += "                    SELECT TOP 1 1 "
            strSQL += "                    FROM MOVIMENTO MOV "
            ' The related movement is matched on nrSequenciaSistema for 464 and 465 rows and on
            ' nrSequencia for 453 and 454 rows. The related movement must be a 464 or 465 posted
            ' to the same account.
            strSQL += "                    WHERE MOV.nrSequenciaSistema = CASE  "
            strSQL += "                          WHEN M.cdTipoMovimento IN (464,465) "
            strSQL += "                             THEN m.nrSequenciaSistema "
            strSQL += "                          ELSE M.nrSequencia "
            strSQL += "                          END "
            strSQL += "                       AND ( "
            strSQL += "                          ( "
            strSQL += "                             MOV.cdTipoMovimento = 464"
            strSQL += "                             OR MOV.cdTipoMovimento = 465"
            strSQL += "                             ) "
            strSQL += "                          AND MOV.cdContaContabil = M.cdContaContabil "
            strSQL += "                          ) "
            ' The group 77 test joins DATAVIEW_CONTA_CONTABIL whichever group source
            ' parCriacaoView selected, so that view must exist in both modes.
            strSQL += "                       AND 1 = ( "
            strSQL += "                          SELECT TOP 1 1 "
            strSQL += "                          FROM DATAVIEW_CONTA_CONTABIL CC "
            strSQL += "                          INNER JOIN " & vstrTabelaExtra & " GA ON GA.cdContaContabil = CC.cdContaContabil "
            strSQL += "                          WHERE CC.cdContaContabil = MOV.cdContrapartida "
            strSQL += "                            AND GA.cdGrupoAssunto = 77"
            strSQL += "                          ) "
            strSQL += "                       AND 1 = ( "
            strSQL += "                          SELECT TOP 1 1 " 'Check se Tem o Movimento Contabilzado PCASP nas Variações Patrimoniais (MOVIMENTO MOV1)
            strSQL += "                          FROM MOVIMENTO MOV1 "
            ' The related movement must also have another entry in the same idConjuntoLancamento,
            ' under a different idLancamento, posted to its contrapartida, whose own contrapartida
            ' is in group 4 or 5.
            strSQL += "                          WHERE MOV1.nrSequenciaSistema = MOV.nrSequenciaSistema "
            strSQL += "                            AND MOV1.cdContaContabil = MOV.cdContraPartida "
            strSQL += "                            AND MOV1.idConjuntoLancamento = MOV.idConjuntoLancamento "
            strSQL += "                            AND MOV1.idLancamento <> MOV.idLancamento"
            strSQL += "                            AND MOV1.cdContraPartida IN ( "
            strSQL += "                                SELECT cdContaContabil "
            strSQL += "                                FROM " & vstrTabelaExtra & " GA"
            strSQL += "                                WHERE GA.cdGrupoAssunto IN ( 4,5) "
            strSQL += "                                ) "
            strSQL += "                          ) "
            strSQL += "                    ) "
            strSQL += "                 ) "
            strSQL += "              ) "
            strSQL += "           THEN 5 "
        Else
            ' Outside that mode, class 5 only needs a 464 or 465 row whose account is in group 4
            ' or 42. The contrapartida is not checked.
            strSQL += "              CASE"
            strSQL += "                 WHEN  M.cdTipoMovimento in (464,465)"
            strSQL += "                       AND 1 = (SELECT TOP 1 1"
            strSQL += "                            FROM " & vstrTabelaExtra & " GA"
            strSQL += "                            WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto IN (4,42)) THEN 5"
        End If

        ' Revenue-family rows whose account is outside groups 1, 2, 13 and 17 get class 4. Because
        ' this branch precedes the idEmpenho test, such rows get 4 even when idEmpenho is 2.
        strSQL += "                WHEN cdTipoMovimento IN (472,473,474,475,476,477,520,521)"
        strSQL += "                    AND ("
        strSQL += "                         SELECT TOP 1 1"
        strSQL += "                           FROM " & vstrTabelaExtra & " GA"
        strSQL += "                          WHERE GA.cdContaContabil = M.cdContaContabil"
        strSQL += "                            AND cdGrupoAssunto IN (1,2,13,17)"
        strSQL += "                         ) IS NULL THEN  4"

        ' Any other idEmpenho 2 row is class 1.
        strSQL += "                 WHEN idempenho = 2 THEN 1"

        ' idEmpenho 1 rows reach the 2-or-3 split only if every condition up to the fornecedor
        ' check holds. Otherwise they fall to ELSE 4.
        strSQL += "                 WHEN ( M.idEmpenho = 1"

        ' The year comes from glbDtMovimento, not glbExercicio, and is spliced in as a literal.
        ' For example, if glbDtMovimento falls in 2024, only empenhos emitted before 2024 qualify.
        ' nrSequenciaSubempenho must also be zero or positive.
        strSQL += "                       AND M.nrSequenciaSubempenho >= 0 AND M.dtAnoEmissao < " & VB.Year(glbDtMovimento)

        ' BETWEEN is inclusive, so this admits types 453 and 454, and also 472 and 473 unless
        ' their history is 538 or 539.
        strSQL += "                       AND ( M.cdTipoMovimento BETWEEN 453 AND 454"
        strSQL += "                           OR ( M.cdTipoMovimento BETWEEN 472 AND 473"
        strSQL += "                          AND cdHistoricoSistema <> 538"
        strSQL += "                          AND cdHistoricoSistema <> 539 ) )"
        strSQL += "                       AND ( cdHistoricoPadrao <> 576 AND cdHistoricoPadrao <> 577 )"
        strSQL += "                       AND ( cdHistoricoPadrao <> 582 AND cdHistoricoPadrao <> 583 )"
        '06/01/2010 - NÃO CONSIDERAR OS MOVIMENTOS QUE FORAM MARCADOS COMO RESTOS ERRONEAMENTE
        'E QUE O USUÁRIO FOI REALIZAR O ESTORNO VIA ROTINA DE RESTOS A PAGAR
        strSQL += "                       AND ( cdHistoricoPadrao <> 836 )"
        strSQL += "                       AND ( cdHistoricoPadrao <> 837 ) "

        '20090326 - ANALISAR OS ESTORNOS QUE FORAM FEITOS NO SISTEMA DEVIDO AO LANÇAMENTO DA UG 00000
        'Verificar se o Empenho tem o mesmo Fornecedor tanto do estorno quanto de origem.
        strSQL += "                     AND 1 = (SELECT TOP 1 1"
        strSQL += "                                FROM EMPENHO E"
        strSQL += "                               WHERE E.nrEmpenho = M.nrEmpenho"
        strSQL += "                                 AND E.cdUnidadeGestora = M.cdUnidadeGestora"
        strSQL += "                                 AND E.DTANOEMISSAO = M.DTANOEMISSAO"
        strSQL += "                                 AND E.cdFornecedor = M.cdFornecedor) ) THEN"
        ' Inside the split, class 2 corresponds to a restos flag of -1 and class 3 to other
        ' values, but which row supplies the flag depends on type and history.
        strSQL += "                  CASE"
        ' For types 454 and 473 the flag is read from the row whose nrSequencia equals this row's
        ' nrSequenciaSistema in the same UG. Unqualified dtMovimento and inMovimentoRestos resolve
        ' to the innermost table (M2 or MovimentoRestosEstorno), so both the year test and the
        ' flag come from that row. A result of -1 gives 2 and 0 gives 3.
        strSQL += "                    WHEN M.cdTipoMovimento IN ( 454, 473 ) THEN"
        strSQL += "                     CASE"
        ' These comparisons use scalar subqueries without TOP 1. SQL Server raises a run-time
        ' error if more than one MOVIMENTO row shares that nrSequencia and UG.
        strSQL += "                       WHEN (SELECT ( CASE"
        strSQL += "                                       WHEN M.cdHistoricoSistema = 456 THEN (SELECT CASE WHEN YEAR(dtMovimento) <= 2013 THEN inMovimentoRestos "
        ' Only this subquery asks about the column again. It emits inProcessado or 0 directly,
        ' which matches what vstrEmpenho holds.
        If fugExisteCampoTabela("inProcessado", "movimento", enuBancoFinanceira.CP) Then
            strSQL += "                                                                                                                     ELSE inProcessado "
        Else
            strSQL += "                                                                                                                     ELSE 0 "
        End If
        strSQL += "                                                                                     END AS inMovimentoRestos "
        strSQL += "                                                                                FROM Movimento AS MovimentoRestosEstorno"
        strSQL += "                                                                               Where MovimentoRestosEstorno.nrSequencia = M.nrSequenciaSistema"
        strSQL += "                                                                                 AND MovimentoRestosEstorno.cdUnidadeGestora = M.cdUnidadeGestora)"
        ' For histories other than 456, the flag also comes from the M2 row through the year rule:
        ' inMovimentoRestos up to 2013, otherwise the vstrEmpenho choice.
        strSQL += "                                       ELSE CASE WHEN YEAR(dtMovimento) <= 2013 THEN inMovimentoRestos ELSE " & vstrEmpenho & " END"
        strSQL += "                                       END )"
        strSQL += "                              FROM MOVIMENTO M2"
        strSQL += "                              Where M2.nrSequencia = M.nrSequenciaSistema"
        strSQL += "                                AND M2.cdUnidadeGestora = M.cdUnidadeGestora) = -1 THEN 2 "
        strSQL += "                       WHEN (SELECT ( CASE"
        strSQL += "                                         WHEN M.cdHistoricoSistema = 456 THEN (SELECT CASE WHEN YEAR(dtMovimento) <= 2013 THEN inMovimentoRestos ELSE " & vstrEmpenho & " END AS inMovimentoRestos "
        strSQL += "                                                                               FROM Movimento AS MovimentoRestosEstorno"
        strSQL += "                                                                               WHERE MovimentoRestosEstorno.nrSequencia = M.nrSequenciaSistema"
        strSQL += "                                                                                 AND MovimentoRestosEstorno.cdUnidadeGestora = M.cdUnidadeGestora)"
        strSQL += "                                         ELSE CASE WHEN YEAR(dtMovimento) <= 2013 THEN inMovimentoRestos ELSE " & vstrEmpenho & " END "
        strSQL += "                                       END )"
        strSQL += "                              FROM MOVIMENTO M2"
        strSQL += "                             Where M2.nrSequencia = M.nrSequenciaSistema"
        strSQL += "                               AND M2.cdUnidadeGestora = M.cdUnidadeGestora) = 0 THEN 3 "
        ' If the related row is missing, both subqueries yield NULL and neither comparison
        ' matches. The row's own flag then decides: -1 gives 2, anything else gives 3.
        strSQL += "                       WHEN CASE WHEN YEAR(dtMovimento) <= 2013 THEN M.inMovimentoRestos ELSE M." & vstrEmpenho & " END = -1 THEN 2"
        strSQL += "                       ELSE 3 "
        strSQL += "                      END"
        strSQL += "                    ELSE"
        strSQL += "                      CASE"
        ' For other types with history 455, the flag is read from the row sharing this row's own
        ' nrSequencia in the UG. A value of -1 gives 2; otherwise M's own flag decides, with -1
        ' giving 2 and anything else 3.
        strSQL += "                        WHEN M.cdHistoricoSistema = 455 THEN"
        strSQL += "                          CASE"
        strSQL += "                            WHEN (SELECT CASE WHEN YEAR(dtMovimento) <= 2013 THEN inMovimentoRestos ELSE " & vstrEmpenho & " END as InMovimentoRestos "
        strSQL += "                                    FROM Movimento M2"
        strSQL += "                                   WHERE M2.nrSequencia = M.nrSequencia"
        strSQL += "                                     AND M2.cdUnidadeGestora = M.cdUnidadeGestora) = -1 THEN 2 "
        strSQL += "                           WHEN (SELECT CASE WHEN YEAR(dtMovimento) <= 2013 THEN inMovimentoRestos ELSE " & vstrEmpenho & " END as InMovimentoRestos "
        strSQL += "                                   FROM Movimento M2"
        strSQL += "                                  WHERE M2.nrSequencia = M.nrSequencia"
        strSQL += "                                    AND M2.cdUnidadeGestora = M.cdUnidadeGestora) = -1 THEN 3"
        strSQL += "                            ELSE"
        strSQL += "                              CASE"
        strSQL += "                                WHEN CASE WHEN YEAR(dtMovimento) <= 2013 THEN M.inMovimentoRestos ELSE M." & vstrEmpenho & " END = -1 THEN 2 "
        strSQL += "                                ELSE 3 "
        strSQL += "                              End"
        strSQL += "                          END"
        ' All remaining rows in the split use only their own flag.
        strSQL += "                        ELSE"
        strSQL += "                          CASE"
        strSQL += "                            WHEN CASE WHEN YEAR(dtMovimento) <= 2013 THEN M.inMovimentoRestos ELSE M." & vstrEmpenho & " END = -1 THEN 2"
        strSQL += "                            ELSE 3 "
        strSQL += "                          END"
        strSQL += "                     END"
        strSQL += "                  END"
        ' Rows matching no earlier branch, including idEmpenho 1 rows that fail the restos
        ' conditions, are class 4.
        strSQL += "                ELSE 4"
        strSQL += "             END As TipoGrupoExtra"
        strSQL += "        FROM MOVIMENTO M"
        ' The LEFT JOIN keeps movements without a retention. Their R columns are NULL, which
        ' matters for the COALESCE fallbacks in cdContaContabil.
        strSQL += "        LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO R ON R.cdRetencao = M.cdRetencao"
        ' When funLocalizaAtualizacao(452) is true, the join also requires the retention's UG to
        ' equal the UG that the PPA function returns for this movement's UG and glbExercicio.
        ' Without it, retentions match on cdRetencao alone.
        If funLocalizaAtualizacao(452) Then
            strSQL += "            AND R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(M.cdUnidadeGestora," & glbExercicio & ") "
        End If

        ' Base filters apply before any category: idBcteFinanceiro must be N or M, and vlMovimento
        ' <> 0 excludes both zero and NULL amounts.
        strSQL += "        WHERE  M.idBcteFinanceiro IN ('N', 'M') "
        strSQL += "               AND M.vlMovimento <> 0 "
        ' A row is kept if it matches any of the OR-ed categories below. Overlaps between
        ' categories are harmless because each row appears once.
        strSQL += "               AND ("
        ' idEmpenho 1 rows of type 453 or 454 with the plain, restos or subempenho-restos history
        ' qualify, except those whose standard history is 576 or 577.
        strSQL += "                        (idEmpenho = 1 and M.cdTipoMovimento = 453 AND M.cdHistoricoSistema IN (453, 536, 543) AND (cdHistoricoPadrao <> 576 AND cdHistoricoPadrao <> 577)) "
        strSQL += "                     OR (idEmpenho = 1 and M.cdTipoMovimento = 454 AND M.cdHistoricoSistema IN (454, 537, 544) AND (cdHistoricoPadrao <> 576 AND cdHistoricoPadrao <> 577)) "
        ' An idEmpenho 2 row of type 453 with history 453 qualifies when it has no type 464
        ' companion, with the same contrapartida, posted to an account in group 4, 5, 42 or 43.
        ' The comma join with GA acts as an inner join through the WHERE.
        strSQL += "                     OR (idEmpenho = 2 and M.cdTipoMovimento = 453 AND M.cdHistoricoSistema = 453"
        strSQL += "                          AND (SELECT TOP 1 M2.cdContaContabil"
        strSQL += "                                 FROM MOVIMENTO M2," & vstrTabelaExtra & " GA"
        strSQL += "                                WHERE M2.cdUnidadeGestora = M.cdUnidadeGestora"
        strSQL += "                                  AND M2.nrSequenciaSistema = M.nrSequencia"
        strSQL += "                                  AND M2.cdTipoMovimento = 464"
        strSQL += "                                  AND M2.cdContrapartida = M.cdContrapartida"
        strSQL += "                                  AND GA.cdContaContabil = M2.cdContaContabil"
        strSQL += "                                  AND GA.cdGrupoAssunto IN (4,5,42,43)"
        strSQL += "                               ) IS NULL"
        strSQL += "                         )"
        ' Pagamento?cursos Próprios da participação
        strSQL += "                    OR ("
        ' This category also covers type 454 rows, pairing them with 465 companions in the first
        ' test. The second test always looks for a 464 companion whose account is in group 1, 2,
        ' 13 or 17 and whose contrapartida is not, and the row qualifies only when no such
        ' companion exists.
        strSQL += "                        idempenho = 2 AND M.cdtipomovimento IN (453,454) AND M.cdhistoricosistema IN (453,454)"
        strSQL += "                        AND ("
        strSQL += "                             SELECT TOP 1 m2.cdcontacontabil"
        strSQL += "                               FROM Movimento M2, " & vstrTabelaExtra & " GA"
        strSQL += "                              WHERE M2.cdUnidadeGestora = M.cdUnidadeGestora"
        strSQL += "                                AND M2.nrsequenciasistema = M.nrsequencia"
        strSQL += "                                AND ( (M2.cdTipoMovimento = 464 AND M.cdTipoMovimento = 453)"
        strSQL += "                                   OR (M2.cdTipoMovimento = 465 AND M.cdTipoMovimento = 454) )"
        strSQL += "                                AND M2.cdcontrapartida = M.cdcontrapartida"
        strSQL += "                                AND GA.cdcontacontabil = M2.cdcontacontabil"
        strSQL += "                                AND GA.cdgrupoassunto IN (4, 5, 42, 43)"
        strSQL += "                            ) IS NULL"
        strSQL += "                        AND ("
        strSQL += "                             SELECT TOP 1 m2.cdcontacontabil"
        strSQL += "                             FROM Movimento m2"
        strSQL += "                             WHERE M2.cdUnidadeGestora = m.cdUnidadeGestora"
        strSQL += "                               AND m2.nrsequenciasistema = m.nrsequencia"
        strSQL += "                               AND m2.cdtipomovimento = 464"
        strSQL += "                               AND m2.cdcontrapartida = m.cdcontrapartida"
        strSQL += "                               AND 1 = (SELECT TOP 1 1"
        strSQL += "                                          FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                         WHERE GA.cdContaContabil = M2.cdContaContabil"
        strSQL += "                                           AND GA.cdgrupoassunto IN (1, 2, 13, 17)"
        strSQL += "                                       )"
        strSQL += "                               AND (SELECT TOP 1 1"
        strSQL += "                                      FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                     WHERE GA.cdContaContabil = M2.cdContrapartida"
        strSQL += "                                       AND GA.cdgrupoassunto IN (1, 2, 13, 17)"
        strSQL += "                                   ) IS NULL"
        strSQL += "                             ) IS NULL"
        strSQL += "                        )"
        ' Retention rows of types 445, 446, 453 and 454 with history 455 or 456 qualify whatever
        ' their idEmpenho.
        strSQL += "                     OR (M.cdTipoMovimento IN (445,446,453,454) AND M.cdHistoricoSistema IN (455,456) )"

        ' Under this condition, 464 and 465 rows qualify through either of the same two patterns
        ' that set class 5, except that the account in the first pattern must be in group 4 alone.
        If glbUFPrefeitura = "PR" And glbExercicio >= 2016 Then
            ' RETIFICAÇÃO DO PATRIMÔNIO ##00#
            strSQL += "        OR ( "
            strSQL += "           ( "
            strSQL += "              M.cdTipoMovimento IN ( 464,465) "
            strSQL += "              AND 1 = ( "
            strSQL += "                       SELECT TOP 1 1 "
            strSQL += "                         FROM " & vstrTabelaExtra & " GA"
            strSQL += "                        WHERE GA.cdContaContabil = M.cdContaContabil "
            strSQL += "                          AND GA.cdGrupoAssunto = 4"
            strSQL += "                       )"
            strSQL += "              AND 1 = ( "
            strSQL += "                       SELECT TOP 1 1 "
            strSQL += "                         FROM " & vstrTabelaExtra & " GA"
            strSQL += "                        WHERE GA.cdContaContabil = M.cdContrapartida "
            strSQL += "                          AND GA.cdgrupoassunto IN ( 1,2,13,17) "
            strSQL += "                      )"
            strSQL += "            )"

            ' RETIFICAÇÃO DO PATRIMÔNIO ##00#
            strSQL += "              OR ( "
            strSQL += "                 1 = ( "
            strSQL += "                    SELECT TOP 1 1 "
            strSQL += "                    FROM " & vstrTabelaExtra & " GA "
            strSQL += "                    WHERE GA.cdContaContabil = M.cdContaContabil "
            strSQL += "                      AND GA.cdGrupoAssunto IN ( 1,2,13,17) "
            strSQL += "                     ) "
            strSQL += "              AND 1 = ( "
            strSQL += "                 SELECT TOP 1 1 "
            strSQL += "                 FROM MOVIMENTO MOV "
            strSQL += "                 WHERE MOV.nrSequenciaSistema = m.nrSequenciaSistema "
            strSQL += "                    AND ( "
            strSQL += "                         ( "
            strSQL += "                          MOV.cdTipoMovimento = 464"
            strSQL += "                          OR MOV.cdTipoMovimento = 465"
            strSQL += "                          ) "
            strSQL += "                       AND MOV.cdContaContabil = M.cdContaContabil "
            strSQL += "                      ) "
            strSQL += "                    AND 1 = ( "
            strSQL += "                             SELECT TOP 1 1 "
            strSQL += "                               FROM DATAVIEW_CONTA_CONTABIL CC"
            strSQL += "                               INNER JOIN " & vstrTabelaExtra & " GA ON GA.cdContaContabil = CC.cdContaContabil "
            strSQL += "                              WHERE CC.cdContaContabil = MOV.cdContrapartida"
            strSQL += "                                AND GA.cdGrupoAssunto = 77"
            strSQL += "                            )"
            strSQL += "                    AND 1 = ( "
            strSQL += "                             SELECT TOP 1 1 " 'Check se Tem o Movimento Contabilzado PCASP nas Variações Patrimoniais (MOVIMENTO MOV1)
            strSQL += "                               FROM MOVIMENTO MOV1 "
            strSQL += "                              WHERE MOV1.nrSequenciaSistema = MOV.nrSequenciaSistema "
            strSQL += "                                AND MOV1.cdContaContabil = MOV.cdContraPartida "
            strSQL += "                                AND MOV1.idConjuntoLancamento = MOV.idConjuntoLancamento "
            strSQL += "                                AND MOV1.idLancamento <> MOV.idLancamento"
            strSQL += "                                AND MOV1.cdContraPartida IN ( "
            strSQL += "                                           SELECT cdContaContabil "
            strSQL += "                                             FROM " & vstrTabelaExtra & " GA"
            strSQL += "                                WHERE GA.cdGrupoAssunto IN ( 4,5) "
            strSQL += "                                                             ) "
            strSQL += "                            ) "
            strSQL += "                 ) "
            strSQL += "              ) "
            strSQL += "           ) "
        Else
            ' Outside that mode, 464 and 465 rows qualify on the same account and contrapartida
            ' pairing that keeps their own cdContaContabil.
            strSQL += "         OR (M.cdTipoMovimento IN (464,465)"
            strSQL += "             AND 1 = (SELECT TOP 1 1"
            strSQL += "                        FROM " & vstrTabelaExtra & " GA"
            strSQL += "                       WHERE GA.cdContaContabil = M.cdContaContabil"
            strSQL += "                         AND GA.cdGrupoAssunto IN (4,43) )"
            strSQL += "             AND 1 = (SELECT TOP 1 1"
            strSQL += "                        FROM " & vstrTabelaExtra & " GA"
            strSQL += "                       WHERE GA.cdContaContabil = M.cdContrapartida"
            strSQL += "                         AND GA.cdgrupoassunto IN (1,2,13,17)"
            strSQL += "                     ))"
        End If
        '20080707 - nº 3019 - Em 2013, o Receita passou ser enviado também para o SAG pela
        '        Tela de Arrecadação, logo não será em sua grande maioria, os lançamentos de
        '        Orçados X Arrecadação os mesmos lançados via tela Movimento Contábil PCASP
        '        Será necessário montar os Restos com as receitas sw a aentidade não sw a contabilidade
        strSQL += "                     OR (cdReceita > 0 AND  M.cdTipoMovimento IN (472,474,476,520) "
        strSQL += "                         AND M.idArrecadacaoRenuncia = 0"
        '20141205 - Dedução de Receita devem ser originados Sempre pela Tela de Movimento

        strSQL += "                         AND (M.cdTipoMovimento <> 474 OR M.cdHistoricoSistema <> 582 OR M.idSistema <> 2)"

        strSQL += "                         AND (SELECT TOP 1 1 "
        strSQL += "                                FROM " & vstrTabelaExtra & " GA"
        strSQL += "                               WHERE GA.cdContaContabil = M.cdContaContabil "
        ' The account must also lie outside the vstrGrupoReceita_Rest groups. IS NULL means the
        ' group lookup found nothing.
        strSQL += "                                 AND GA.cdGrupoAssunto IN (" & vstrGrupoReceita_Rest & ")) IS NULL)"
        ' This reversal side applies the same rules to types 473, 475, 477 and 521, dropping only
        ' type 475 with history 583 and idSistema 2.
        strSQL += "                     OR (cdReceita > 0 AND M.cdTipoMovimento IN (473,475,477,521) "
        strSQL += "                         AND M.idArrecadacaoRenuncia = 0"
        '20141205 - Dedução de Receita devem ser originados Sempre pela Tela de Movimento

        strSQL += "                         AND (M.cdTipoMovimento <> 475 OR M.cdHistoricoSistema <> 583 OR M.idSistema <> 2)"

        strSQL += "                         AND (SELECT TOP 1 1 "
        strSQL += "                                FROM " & vstrTabelaExtra & " GA"
        strSQL += "                               WHERE GA.cdContaContabil = M.cdContaContabil "
        strSQL += "                                 AND GA.cdGrupoAssunto IN (" & vstrGrupoReceita_Rest & ")) IS NULL)"
        'ENTRADA TRIBUTÁRIA##00##
        'ALTERAÇÃO TRIBUTÁRIA TEM QUE SER CONSIDERADO EXECUÇÃO HOJE NA CONTABILIDADE
        strSQL += "                     OR (M.cdTipoMovimento = 465"
        strSQL += "                         AND M.idEstorno = 0"
        strSQL += " AND M.idFatoContabil IN (86,135,136,84,95,138,139,140,141,142,143,144,145,146,147,148,149,150,151,152,153) "
        strSQL += "                         AND 1 = (SELECT TOP 1 1 "
        strSQL += "                                    FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                   WHERE GA.cdContaContabil = M.cdContaContabil "
        strSQL += "                                     AND GA.cdGrupoAssunto IN (" & vstrGrupoReceita_Rest & ")) "
        strSQL += "                         AND (SELECT TOP 1 1 "
        strSQL += "                                FROM " & vstrTabelaExtra & " GA"
        strSQL += "                               WHERE GA.cdContaContabil = M.cdContrapartida "
        strSQL += "                                 AND GA.cdGrupoAssunto IN (" & vstrGrupoReceita_Rest & "," & vstrGrupoBens_Rest & ")) IS NULL) "
        ' The reversal side uses type 464 with idEstorno 1 and a list that also includes 85 and
        ' 72. Account and contrapartida must meet the same group tests.
        strSQL += "                     OR (M.cdTipoMovimento = 464"
        strSQL += "                         AND M.idEstorno = 1"
        strSQL += " AND M.idFatoContabil IN (86,135,136,85,72,95,138,139,140,141,142,143,144,145,146,147,148,149,150,151,152,153) "
        strSQL += "                         AND 1 = (SELECT TOP 1 1 "
        strSQL += "                                    FROM " & vstrTabelaExtra & " GA"
        strSQL += "                                   WHERE GA.cdContaContabil = M.cdContaContabil "
        strSQL += "                                     AND GA.cdGrupoAssunto IN (" & vstrGrupoReceita_Rest & ")) "
        strSQL += "                         AND (SELECT TOP 1 1 "
        strSQL += "                                FROM " & vstrTabelaExtra & " GA"
        strSQL += "                               WHERE GA.cdContaContabil = M.cdContrapartida "
        ' The closing parentheses end the last category, the OR group and the derived table, which
        ' the outer SELECT reads under the alias T.
        strSQL += "                                 AND GA.cdGrupoAssunto IN (" & vstrGrupoReceita_Rest & "," & vstrGrupoBens_Rest & ")) IS NULL))) T"
        '##00##

        Return strSQL
    End Function

End Module

' Rebuilds the database view DATAVIEW_LIQUIDACAO_SALDO_A_PAGAR. The view sums net liquidated
' amounts and the part still unpaid (liquidated minus paid) per unit, issue year, empenho,
' subempenho sequence, ementa, Tipo, liquidation sequence and movement date, and keeps only groups
' whose unpaid part is nonzero. The single function first drops the old view. It then builds the
' CREATE VIEW text in the shared glbSQL string and runs both statements through supCreateRecordset
' against glbDatabaseMvto. The view body combines three row sources with UNION ALL: SR rows paired
' with MovimentoRestos, SR rows paired with Movimento, and DATAVIEW_Movimento rows paired with
' Movimento for the current glbExercicio. Each row is tagged with a liquidation sequence derived
' from the movements it points at, so rows that point at the same earlier movement fall into one
' group.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Holds the query-building routine shown here, which leaves the SQL text it builds in the shared
''' glbSQL variable.
''' </summary>
Public Module modQuery

    ''' <summary>
    ''' Returns True only when the CREATE VIEW statement succeeds; the outcome of the DROP has no
    ''' effect on the result. Being Private, it can be called only from inside modQuery.
    ''' </summary>
    Private Function fun_DATAVIEW_Liquidacao_Saldo_a_Pagar() As Boolean

        ' Starts as failure, so the function reports False unless the final test on the create
        ' call passes.
        fun_DATAVIEW_Liquidacao_Saldo_a_Pagar = False

        ' The view is dropped first because CREATE VIEW fails when a view with that name already
        ' exists. glbSQL is shared, so whatever it held before is overwritten here.
        glbSQL = "DROP VIEW DATAVIEW_LIQUIDACAO_SALDO_A_PAGAR"
        ' The return value of the drop is not checked. The create below is attempted next whatever
        ' this call returns. The 128 argument differs from the 0 passed for the create call.
        supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma)
        ' The outer query groups the union rows below. SaldoLiquidacao is the net liquidated total
        ' of a group, and SaldoAPagarLiquidacao is net liquidated minus net paid for that group.
        glbSQL = "CREATE VIEW DATAVIEW_LIQUIDACAO_SALDO_A_PAGAR AS"
        glbSQL += " SELECT cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, cdEmenta, Tipo,"
        glbSQL += " nrSequenciaLiquidacao, dtMovimento, SUM(vlLiquidadoMenosEstorno) SaldoLiquidacao,"
        glbSQL += " SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) SaldoAPagarLiquidacao FROM"
        ' First branch: DATAVIEW_SALDO_EMPENHO_RESTOS rows (alias SR) joined to MovimentoRestos on
        ' unit, sequence, year, empenho and subempenho. In this branch the paid amount excludes
        ' retention.
        glbSQL += " (SELECT Movimento.cdTipoMovimento, Movimento.cdHistoricoSistema,"
        glbSQL += " SR.cdUnidadeGestora, SR.dtAnoEmissao, SR.nrEmpenho,"
        glbSQL += " SR.nrSequenciaSubempenho, SR.nrSequencia, SR.nrSequenciaSistema,"
        glbSQL += " SR.dtMovimento, SR.vlLiquidadoMenosEstorno,"
        glbSQL += " SR.vlPagoMenosEstorno,"
        ' cdEmenta is kept only for movement types 440 and 443, or for type 464 with history 534.
        ' Every other movement contributes 0, so those rows are not split into groups by ementa.
        glbSQL += " CASE WHEN Movimento.cdTipoMovimento IN (440,443) OR (Movimento.cdTipoMovimento = 464 AND Movimento.cdHistoricoSistema = 534) THEN Movimento.cdEmenta ELSE 0 END cdEmenta,"
        ' Tipo marks those same movements with 2 in this MovimentoRestos branch, while the two
        ' Movimento branches use 1, so such rows from different sources never merge in the GROUP
        ' BY. All other movements get 0 in every branch and can merge.
        glbSQL += " CASE WHEN Movimento.cdTipoMovimento IN (440,443) OR (Movimento.cdTipoMovimento = 464 AND Movimento.cdHistoricoSistema = 534) THEN 2 ELSE 0 END Tipo,"
        ' nrSequenciaLiquidacao comes from the first matching level of a nested CASE. A nonzero
        ' payment of type 445 or 453 whose history is not 455 points straight at
        ' SR.nrSequenciaSistema. The last CASE has no ELSE, so a row that matches no test gets
        ' NULL, and all such NULL rows form one group.
        glbSQL += " CASE WHEN vlPagoMenosEstorno <> 0 AND Movimento.cdTipoMovimento IN (445,453) AND Movimento.cdHistoricoSistema <> 455"
        glbSQL += "      THEN SR.nrSequenciaSistema"
        glbSQL += "      ELSE"
        ' One hop: a nonzero payment of type 445/453 with history 455, or of type 454/446 with any
        ' history except 456, takes the nrSequenciaSistema of the MovimentoRestos row whose
        ' nrSequencia equals SR.nrSequenciaSistema. Example: SR.nrSequenciaSistema 7 finds row 7,
        ' and that row's nrSequenciaSistema 3 becomes the value.
        glbSQL += " CASE WHEN vlPagoMenosEstorno <> 0"
        glbSQL += "           AND ((Movimento.cdTipoMovimento IN (445,453) AND Movimento.cdHistoricoSistema = 455)"
        glbSQL += "            OR  (Movimento.cdTipoMovimento IN (454,446) AND Movimento.cdHistoricoSistema <> 456))"
        glbSQL += "      THEN"
        ' TOP 1 keeps this scalar subquery to a single value. When no row matches, the subquery
        ' yields NULL, so the row joins the NULL group.
        glbSQL += "           (SELECT TOP 1 MR1.nrsequenciaSistema"
        glbSQL += "              FROM MovimentoRestos MR1"
        glbSQL += "             WHERE MR1.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "               AND MR1.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "               AND MR1.dtanoemissao = SR.dtanoemissao"
        glbSQL += "               AND MR1.nrempenho = SR.nrempenho"
        glbSQL += "               AND MR1.nrsequenciasubempenho = SR.nrsequenciasubempenho)"
        glbSQL += "      ELSE"
        ' Two hops: for type 454/446 with history 456, or for type 824, the inner subquery
        ' resolves SR.nrSequenciaSistema to the referenced row's nrSequenciaSistema. The outer
        ' subquery then returns the nrSequenciaSistema of the row with that sequence. Example: 7
        ' resolves to 3, and row 3 holding 1 gives 1.
        glbSQL += " CASE WHEN vlPagoMenosEstorno <> 0"
        glbSQL += "           AND ( (Movimento.cdTipoMovimento IN (454,446) AND Movimento.cdHistoricoSistema = 456)"
        glbSQL += "            OR (Movimento.cdTipoMovimento = 824) )"
        glbSQL += "      THEN"
        glbSQL += "           (SELECT TOP 1 MR.nrsequenciaSistema"
        glbSQL += "              FROM Movimentorestos MR"
        glbSQL += "             WHERE MR.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "               AND MR.dtanoemissao = SR.dtanoemissao"
        glbSQL += "               AND MR.nrempenho = SR.nrempenho"
        glbSQL += "               AND MR.nrsequenciasubempenho = SR.nrsequenciasubempenho"
        ' IN against a TOP 1 subquery compares with at most one value. An empty inner result
        ' leaves the outer lookup with no row, and the column becomes NULL.
        glbSQL += "               AND MR.nrSequencia IN (SELECT TOP 1 MR2.nrsequenciaSistema"
        glbSQL += "                                        FROM Movimentorestos MR2"
        glbSQL += "                                       WHERE MR2.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "                                         AND MR2.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "                                         AND MR2.dtanoemissao = SR.dtanoemissao"
        glbSQL += "                                         AND MR2.nrempenho = SR.nrempenho"
        glbSQL += "                                         AND MR2.nrsequenciasubempenho = SR.nrsequenciasubempenho))"
        glbSQL += "      ELSE"
        ' Liquidated amounts are examined only after every payment test fails. Type 453 uses its
        ' own SR.nrSequenciaSistema, 454 takes one hop and 825 takes two hops, the same patterns
        ' used for payments.
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0 AND Movimento.cdTipoMovimento = 453"
        glbSQL += "      THEN SR.nrSequenciaSistema"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0 AND Movimento.cdTipoMovimento = 454"
        glbSQL += "      THEN"
        glbSQL += "           (SELECT TOP 1 MR3.nrsequenciaSistema"
        glbSQL += "              FROM MovimentoRestos MR3"
        glbSQL += "             WHERE MR3.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "               AND MR3.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "               AND MR3.dtanoemissao = SR.dtanoemissao"
        ' This one-hop lookup also matches idEmpenho, which the MR1 lookup and the two-hop lookups
        ' of this branch do not.
        glbSQL += "               AND MR3.idEmpenho = SR.idEmpenho"
        glbSQL += "               AND MR3.nrempenho = SR.nrempenho"
        glbSQL += "               AND MR3.nrsequenciasubempenho = SR.nrsequenciasubempenho)"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0 AND Movimento.cdTipoMovimento = 825"
        glbSQL += "      THEN"
        glbSQL += "           (SELECT TOP 1 MR.nrsequenciaSistema"
        glbSQL += "              FROM Movimentorestos MR"
        glbSQL += "             WHERE MR.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "               AND MR.dtanoemissao = SR.dtanoemissao"
        glbSQL += "               AND MR.nrempenho = SR.nrempenho"
        glbSQL += "               AND MR.nrsequenciasubempenho = SR.nrsequenciasubempenho"
        glbSQL += "               AND MR.nrSequencia IN (SELECT TOP 1 MR2.nrsequenciaSistema"
        glbSQL += "                                        FROM Movimentorestos MR2"
        glbSQL += "                                       WHERE MR2.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "                                         AND MR2.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "                                         AND MR2.dtanoemissao = SR.dtanoemissao"
        glbSQL += "                                         AND MR2.nrempenho = SR.nrempenho"
        glbSQL += "                                         AND MR2.nrsequenciasubempenho = SR.nrsequenciasubempenho))"
        glbSQL += "      ELSE"
        ' Fallback for any other nonzero liquidation: types 441 and 444 use SR.nrSequenciaSistema,
        ' and every other type uses the row's own nrSequencia, so such a liquidation keys its own
        ' group.
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0"
        glbSQL += "      THEN CASE WHEN Movimento.cdTipoMovimento IN (441,444)"
        glbSQL += "                THEN SR.nrSequenciaSistema"
        glbSQL += "                ELSE SR.nrSequencia"
        glbSQL += "            END"
        ' Each END closes one of the eight nested CASE expressions opened above. The count must
        ' stay in step if a level is added or removed.
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END AS nrSequenciaLiquidacao"
        ' A comma join with the matching conditions in WHERE. Only SR rows with idEmpenho 1 take
        ' part in this branch.
        glbSQL += " FROM DATAVIEW_SALDO_EMPENHO_RESTOS SR, MovimentoRestos Movimento"
        ' Rows whose liquidated and paid amounts are both zero are left out, since they cannot
        ' change either sum.
        glbSQL += " WHERE (vlLiquidadoMenosEstorno <> 0 Or vlPagoMenosEstorno <> 0)"
        glbSQL += "   AND SR.idEmpenho = 1"
        glbSQL += "   AND SR.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL += "   AND SR.nrSequencia = Movimento.nrSequencia"
        glbSQL += "   AND SR.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL += "   AND SR.nrEmpenho = Movimento.nrEmpenho"
        glbSQL += "   AND SR.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho"
        ' Second branch: the same SR rows joined to Movimento instead of MovimentoRestos. Here
        ' retention is added into the paid amount, so withheld amounts reduce the unpaid balance
        ' just as payments do.
        glbSQL += " UNION ALL"
        glbSQL += " SELECT Movimento.cdTipoMovimento, Movimento.cdHistoricoSistema,"
        glbSQL += " SR.cdUnidadeGestora, SR.dtAnoEmissao, SR.nrEmpenho,"
        glbSQL += " SR.nrSequenciaSubempenho, SR.nrSequencia, SR.nrSequenciaSistema,"
        glbSQL += " SR.dtMovimento, SR.vlLiquidadoMenosEstorno,"
        ' The alias keeps the column name aligned with the first branch. UNION ALL pairs columns
        ' by position, and the outer SUM reads the names from the first branch.
        glbSQL += " SR.vlPagoMenosEstorno + vlRetencaoMenosEstorno vlPagoMenosEstorno,"
        glbSQL += " CASE WHEN Movimento.cdTipoMovimento IN (440,443) OR (Movimento.cdTipoMovimento = 464 AND Movimento.cdHistoricoSistema = 534) THEN Movimento.cdEmenta ELSE 0 END cdEmenta,"
        glbSQL += " CASE WHEN Movimento.cdTipoMovimento IN (440,443) OR (Movimento.cdTipoMovimento = 464 AND Movimento.cdHistoricoSistema = 534) THEN 1 ELSE 0 END Tipo,"
        ' The same nested CASE pattern as the first branch, but the one- and two-hop lookups read
        ' Movimento and also match idEmpenho. The 825 lookup further down still reads
        ' Movimentorestos.
        glbSQL += " CASE WHEN vlPagoMenosEstorno <> 0 AND Movimento.cdTipoMovimento IN (445,453) AND Movimento.cdHistoricoSistema <> 455"
        glbSQL += "      THEN SR.nrSequenciaSistema"
        glbSQL += "      ELSE"
        ' From this level on, the payment tests use paid plus retention, so a row with only
        ' retention can still take a lookup-derived sequence.
        glbSQL += " CASE WHEN vlPagoMenosEstorno + vlRetencaoMenosEstorno <> 0"
        glbSQL += "           AND ((Movimento.cdTipoMovimento IN (445,453) AND Movimento.cdHistoricoSistema = 455)"
        glbSQL += "            OR  (Movimento.cdTipoMovimento IN (454,446) AND Movimento.cdHistoricoSistema <> 456))"
        glbSQL += "      THEN"
        glbSQL += "           (SELECT TOP 1 M3.nrsequenciaSistema"
        glbSQL += "              FROM Movimento M3"
        glbSQL += "             WHERE M3.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "               AND M3.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "               AND M3.dtanoemissao = SR.dtanoemissao"
        glbSQL += "               AND M3.idEmpenho = SR.idEmpenho"
        glbSQL += "               AND M3.nrempenho = SR.nrempenho"
        glbSQL += "               AND M3.nrsequenciasubempenho = SR.nrsequenciasubempenho)"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlPagoMenosEstorno + vlRetencaoMenosEstorno <> 0"
        glbSQL += "           AND ( (Movimento.cdTipoMovimento IN (454,446) AND Movimento.cdHistoricoSistema = 456)"
        glbSQL += "            OR (Movimento.cdTipoMovimento = 824) )"
        glbSQL += "      THEN"
        glbSQL += "           (SELECT TOP 1 MR.nrsequenciaSistema"
        glbSQL += "              FROM Movimento MR"
        glbSQL += "             WHERE MR.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "               AND MR.dtanoemissao = SR.dtanoemissao"
        glbSQL += "               AND MR.idEmpenho = SR.idEmpenho"
        glbSQL += "               AND MR.nrempenho = SR.nrempenho"
        glbSQL += "               AND MR.nrsequenciasubempenho = SR.nrsequenciasubempenho"
        glbSQL += "               AND MR.nrSequencia IN (SELECT TOP 1 M1.nrsequenciaSistema"
        glbSQL += "                                        FROM Movimento M1"
        glbSQL += "                                       WHERE M1.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "                                         AND M1.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "                                         AND M1.dtanoemissao = SR.dtanoemissao"
        glbSQL += "                                         AND M1.idEmpenho = SR.idEmpenho"
        glbSQL += "                                         AND M1.nrempenho = SR.nrempenho"
        glbSQL += "                                         AND M1.nrsequenciasubempenho = SR.nrsequenciasubempenho))"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0 AND Movimento.cdTipoMovimento = 453"
        glbSQL += "      THEN SR.nrSequenciaSistema"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0 AND Movimento.cdTipoMovimento = 454"
        glbSQL += "      THEN"
        glbSQL += "          (SELECT TOP 1 M2.nrsequenciaSistema"
        glbSQL += "             FROM Movimento M2"
        glbSQL += "            WHERE M2.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "              AND M2.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "              AND M2.dtanoemissao = SR.dtanoemissao"
        glbSQL += "              AND M2.idEmpenho = SR.idEmpenho"
        glbSQL += "              AND M2.nrempenho = SR.nrempenho"
        glbSQL += "              AND M2.nrsequenciasubempenho = SR.nrsequenciasubempenho)"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0 AND Movimento.cdTipoMovimento = 825"
        glbSQL += "      THEN"
        glbSQL += "           (SELECT TOP 1 MR.nrsequenciaSistema"
        glbSQL += "              FROM Movimentorestos MR"
        glbSQL += "             WHERE MR.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "               AND MR.dtanoemissao = SR.dtanoemissao"
        glbSQL += "               AND MR.nrempenho = SR.nrempenho"
        glbSQL += "               AND MR.nrsequenciasubempenho = SR.nrsequenciasubempenho"
        glbSQL += "               AND MR.nrSequencia IN (SELECT TOP 1 MR2.nrsequenciaSistema"
        glbSQL += "                                        FROM Movimentorestos MR2"
        glbSQL += "                                       WHERE MR2.cdUnidadeGestora = SR.cdUnidadeGestora"
        glbSQL += "                                         AND MR2.nrsequencia = SR.nrsequenciaSistema"
        glbSQL += "                                         AND MR2.dtanoemissao = SR.dtanoemissao"
        glbSQL += "                                         AND MR2.nrempenho = SR.nrempenho"
        glbSQL += "                                         AND MR2.nrsequenciasubempenho = SR.nrsequenciasubempenho))"
        glbSQL += "       ELSE"
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0"
        glbSQL += "      THEN CASE WHEN Movimento.cdTipoMovimento IN (441,444)"
        glbSQL += "                THEN SR.nrSequenciaSistema"
        glbSQL += "                ELSE SR.nrSequencia"
        glbSQL += "            END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END AS nrSequenciaLiquidacao"
        glbSQL += "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS SR, Movimento"
        ' Retention alone is enough to keep a row here, because retention is part of the paid
        ' amount in this branch.
        glbSQL += " WHERE (vlLiquidadoMenosEstorno <> 0 Or vlPagoMenosEstorno <> 0 Or vlRetencaoMenosEstorno <> 0)"
        glbSQL += "   AND SR.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL += "   AND SR.nrSequencia = Movimento.nrSequencia"
        glbSQL += "   AND SR.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL += "   AND SR.nrEmpenho = Movimento.nrEmpenho"
        glbSQL += "   AND SR.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho"
        glbSQL += "   AND SR.idEmpenho = 1"
        ' Third branch: DATAVIEW_Movimento rows (alias DM) joined to Movimento and limited to the
        ' current exercise year. The paid amount is built from the separate payment, retention and
        ' reversal columns instead of a precomputed net column.
        glbSQL += " UNION ALL"
        glbSQL += " SELECT Movimento.cdTipoMovimento, Movimento.cdHistoricoSistema,"
        glbSQL += " DM.cdUnidadeGestora, DM.dtAnoEmissao, DM.nrEmpenho,"
        glbSQL += " DM.nrSequenciaSubempenho, DM.nrSequencia,"
        glbSQL += " DM.nrSequenciaSistema, DM.dtMovimento, "
        glbSQL += " DM.vlLiquidadoMenosEstorno,"
        ' Example: vlPago 500, vlRetencao 50, vlEstornoPago 100 and vlEstornoRetencao 0 give 500 +
        ' 50 - 100 - 0 = 450 paid.
        glbSQL += " vlPago + vlRetencao - vlEstornoPago - vlEstornoRetencao vlPagoMenosEstorno,"
        glbSQL += " CASE WHEN Movimento.cdTipoMovimento IN (440,443) OR (Movimento.cdTipoMovimento = 464 AND Movimento.cdHistoricoSistema = 534) THEN Movimento.cdEmenta ELSE 0 END cdEmenta,"
        glbSQL += " CASE WHEN Movimento.cdTipoMovimento IN (440,443) OR (Movimento.cdTipoMovimento = 464 AND Movimento.cdHistoricoSistema = 534) THEN 1 ELSE 0 END Tipo,"
        ' This branch has only six CASE levels. The payment tests recognise 445 and 446 but not
        ' 453 or 454, and 824 is not tested. A liquidation of type 453 or 454 therefore falls
        ' through to the generic rule and uses DM.nrSequencia.
        glbSQL += " CASE WHEN vlPago + vlRetencao - vlEstornoPago - vlEstornoRetencao <> 0 "
        glbSQL += "           AND Movimento.cdTipoMovimento = 445 AND Movimento.cdHistoricoSistema <> 455"
        glbSQL += "      THEN DM.nrSequenciaSistema"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlPago + vlRetencao - vlEstornoPago - vlEstornoRetencao <> 0"
        glbSQL += "           AND ((Movimento.cdTipoMovimento = 445 AND Movimento.cdHistoricoSistema = 455)"
        glbSQL += "            OR  (Movimento.cdTipoMovimento = 446 AND Movimento.cdHistoricoSistema <> 456))"
        glbSQL += "      THEN"
        glbSQL += "          (SELECT TOP 1 M2.nrsequenciaSistema"
        glbSQL += "             FROM Movimento M2"
        glbSQL += "            WHERE M2.cdUnidadeGestora = DM.cdUnidadeGestora"
        glbSQL += "              AND M2.nrsequencia = DM.nrsequenciaSistema"
        glbSQL += "              AND M2.idEmpenho = DM.idEmpenho"
        glbSQL += "              AND M2.dtanoemissao = DM.dtanoemissao"
        glbSQL += "              AND M2.nrempenho = DM.nrempenho"
        glbSQL += "              AND M2.nrsequenciasubempenho = DM.nrsequenciasubempenho)"
        glbSQL += "      ELSE"
        glbSQL += " CASE WHEN vlPago + vlRetencao - vlEstornoPago - vlEstornoRetencao <> 0"
        glbSQL += "          AND Movimento.cdTipoMovimento = 446 AND Movimento.cdHistoricoSistema = 456"
        glbSQL += "      THEN"
        glbSQL += "          (SELECT TOP 1 MR.nrsequenciaSistema"
        glbSQL += "             FROM Movimento MR"
        glbSQL += "            WHERE MR.cdUnidadeGestora = DM.cdUnidadeGestora"
        glbSQL += "              AND MR.dtanoemissao = DM.dtanoemissao"
        glbSQL += "              AND MR.idEmpenho = DM.idEmpenho"
        glbSQL += "              AND MR.nrempenho = DM.nrempenho"
        glbSQL += "              AND MR.nrsequenciasubempenho = DM.nrsequenciasubempenho"
        glbSQL += "              AND MR.nrSequencia IN (SELECT TOP 1 M1.nrsequenciaSistema"
        glbSQL += "                                       FROM Movimento M1"
        glbSQL += "                                      WHERE M1.cdUnidadeGestora = DM.cdUnidadeGestora"
        glbSQL += "                                        AND M1.nrsequencia = DM.nrsequenciaSistema"
        glbSQL += "                                        AND M1.dtanoemissao = DM.dtanoemissao"
        glbSQL += "                                        AND M1.idEmpenho = DM.idEmpenho"
        glbSQL += "                                        AND M1.nrempenho = DM.nrempenho"
        glbSQL += "                                        AND M1.nrsequenciasubempenho = DM.nrsequenciasubempenho))"
        glbSQL += "      ELSE"
        ' The 825 two-hop lookup reads Movimentorestos here as in the other branches, without an
        ' idEmpenho match.
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0 AND Movimento.cdTipoMovimento = 825"
        glbSQL += "      THEN"
        glbSQL += "           (SELECT TOP 1 MR.nrsequenciaSistema"
        glbSQL += "              FROM Movimentorestos MR"
        glbSQL += "             WHERE MR.cdUnidadeGestora = DM.cdUnidadeGestora"
        glbSQL += "               AND MR.dtanoemissao = DM.dtanoemissao"
        glbSQL += "               AND MR.nrempenho = DM.nrempenho"
        glbSQL += "               AND MR.nrsequenciasubempenho = DM.nrsequenciasubempenho"
        glbSQL += "               AND MR.nrSequencia IN (SELECT TOP 1 MR2.nrsequenciaSistema"
        glbSQL += "                                        FROM Movimentorestos MR2"
        glbSQL += "                                       WHERE MR2.cdUnidadeGestora = DM.cdUnidadeGestora"
        glbSQL += "                                         AND MR2.nrsequencia = DM.nrsequenciaSistema"
        glbSQL += "                                         AND MR2.dtanoemissao = DM.dtanoemissao"
        glbSQL += "                                         AND MR2.nrempenho = DM.nrempenho"
        glbSQL += "                                         AND MR2.nrsequenciasubempenho = DM.nrsequenciasubempenho))"
        glbSQL += "      ELSE"
        ' As in the earlier branches, a row with a zero liquidated amount that reaches this level
        ' ends up with NULL.
        glbSQL += " CASE WHEN vlLiquidadoMenosEstorno <> 0"
        glbSQL += "      THEN CASE WHEN Movimento.cdTipoMovimento IN (441,444)"
        glbSQL += "                THEN DM.nrSequenciaSistema"
        glbSQL += "                ELSE DM.nrSequencia"
        glbSQL += "           END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END"
        glbSQL += "  END AS nrSequenciaLiquidacao"
        glbSQL += "  FROM DATAVIEW_Movimento DM, Movimento"
        ' Keeps a row when either its liquidated amount or its computed paid amount (with
        ' retention and reversals) is nonzero.
        glbSQL += " WHERE (vlLiquidadoMenosEstorno <> 0"
        glbSQL += "    OR vlPago + vlRetencao - vlEstornoPago - vlEstornoRetencao <> 0)"
        glbSQL += "   AND DM.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL += "   AND DM.nrSequencia = Movimento.nrSequencia"
        glbSQL += "   AND DM.idEmpenho = Movimento.idEmpenho"
        glbSQL += "   AND DM.dtAnoEmissao = Movimento.dtAnoEmissao"
        glbSQL += "   AND DM.nrEmpenho = Movimento.nrEmpenho"
        glbSQL += "   AND DM.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho"
        ' Only this branch is limited by year. The value of glbExercicio is written into the view
        ' text when the view is created, so the view keeps that year until this function runs
        ' again.
        glbSQL = glbSQL & "   AND DM.dtAnoEmissao = " & glbExercicio
        glbSQL += "   AND DM.idEmpenho = 1"
        ' Closes the derived table. The alias SaldoLiquidacao names the row set the outer SELECT
        ' groups.
        glbSQL += " ) SaldoLiquidacao"
        ' dtMovimento is part of the key, so amounts with different dates stay in separate groups
        ' even when they share a liquidation sequence.
        glbSQL += " GROUP BY cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, cdEmenta, "
        glbSQL += " Tipo, nrSequenciaLiquidacao, dtMovimento"
        ' HAVING drops fully settled groups. Example: a liquidation of 1000 and a payment of 1000
        ' in one group give 0 and disappear. With a payment of 600 instead, the group stays with
        ' 400 left to pay.
        glbSQL += " HAVING SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) <> 0"
        ' Success is reported only when Not applied to supCreateRecordset's result gives zero,
        ' which holds for a True (-1) result. Any other result leaves the function returning
        ' False.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma)) = 0 Then
            fun_DATAVIEW_Liquidacao_Saldo_a_Pagar = True
        End If
    End Function
End Module

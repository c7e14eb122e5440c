' Builds, without running it, the SQL text for the single "Desincorporação do Ativo" line of this
' annex: the current-period value, plus the prior-year value when parCarregaAnoAnterior is set.
' The outer query sums two derived sets: one for the current period in the current database, and
' one for the prior year read through a database prefix. Each set is a UNION ALL of revenue
' balances, expense balances, carried-over commitments and net accounting movements. Placeholders
' in braces are written first and replaced only at the end, so every fragment must be appended
' before the Replace calls run.
Imports VBLibrary

Partial Public Module modAnexo_Anexo15

    ''' <summary>
    ''' Only glbExercicio and locDataBasePrefixoSQL come from outside the parameter list. With
    ''' parCarregaAnalitico False the query returns one row: a label plus the two totals. With it
    ''' True, each level also carries nature, commitment number, issue year and movement type, and
    ''' is grouped by them.
    ''' </summary>
    Function fugMontaSQL_VPQ_DesincorporacaoAtivo(parConsolidado As Boolean, parinGrupoUG As String, parInUGAnoAnt As String, parDataInicial As Date, parDataFinal As Date, parMilhares As Boolean, parListaPerdaGanho As Boolean, parListaIntraOFSS As Boolean, Optional parListaAnoAnterior As String = "1", Optional parCarregaAnoAnterior As Boolean = False, Optional parCarregaAnalitico As Boolean = False)
        Dim varSQL As String
        Dim varPrimeiroDiaAnoAnterior As Date
        Dim varUltimoDiaAnoAnterior As Date

        ' "1" means the whole prior calendar year. For glbExercicio 2024 this gives 01/01/2023 to
        ' 31/12/2023, with the string written day first. Any other value shifts the chosen period
        ' back one year instead.
        If parListaAnoAnterior = "1" Then
            varPrimeiroDiaAnoAnterior = VB6Methods.CDate6("01/01/" & CStr(glbExercicio - 1))
            varUltimoDiaAnoAnterior = VB6Methods.CDate6("31/12/" & CStr(glbExercicio - 1))
        Else
            ' A period of 15/03/2024 to 30/06/2024 becomes 15/03/2023 to 30/06/2023. These two
            ' dates are used only inside the prior-year block.
            varPrimeiroDiaAnoAnterior = VB6VariantMethods.DateAdd6("yyyy", -1, parDataInicial)
            varUltimoDiaAnoAnterior = VB6VariantMethods.DateAdd6("yyyy", -1, parDataFinal)
        End If

        ' The string starts empty and grows by concatenation. The order of the appends is the
        ' order of the SQL clauses, so a fragment moved out of place breaks the statement.
        varSQL = ""
        varSQL = varSQL & " SELECT "
        ' These are the outer detail columns. They read T, so every branch under T must expose the
        ' same names when parCarregaAnalitico is True.
        If parCarregaAnalitico Then
            varSQL = varSQL & "T.NATUREZAS,T.NREMPENHO ,T.DTANOEMISSAO, T.TIPOMOVIMENTO,SUM(DISTINCT T.VLDEDRENUNCIA) AS VLDEDRENUNCIA,SUM(DISTINCT T.VLEMLIQUIDACAO) AS VLEMLIQUIDACAO,SUM(DISTINCT T.APAGAR) AS APAGAR ,SUM(DISTINCT T.VLPAGO) as VLPAGO,"
        End If
        'Select
        varSQL = varSQL & "  'Desincorporação do Ativo' AS Descricao "
        ' The current block sets vlVPQAnterior to 0 and the prior-year block sets vlVPQ to 0.
        ' Summing over T therefore merges both into one row, or into one row per detail key.
        varSQL = varSQL & "  ,SUM(vlVPQ) AS vlVPQ "
        varSQL = varSQL & "  ,SUM(vlVPQAnterior) AS vlVPQAnterior "
        'Pegando informacao de Adendos
        varSQL = varSQL & " FROM ( "

        'Pegando informacao de Adendos
        varSQL = varSQL & " SELECT "
        ' In detail mode this select re-aggregates the four value columns from every UNION member
        ' below. Each member must supply them in the same position and order.
        If parCarregaAnalitico Then
            varSQL = varSQL & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,"
            varSQL = varSQL & " COALESCE (Sum (vlDedRenuncia), 0)  AS vlDedRenuncia,COALESCE (Sum (vlEmLiquidacao), 0) AS vlEmLiquidacao,COALESCE (Sum (APagar), 0) AS APagar,COALESCE (Sum (VLPAGO), 0) AS VLPAGO,"
        End If
        varSQL = varSQL & "  Sum( "
        ' {chkMilhares} becomes 1 or 1000. When it is 1 the raw value passes through. When it is
        ' 1000, for example, 12345.67 becomes FLOOR(12.34567) = 12.
        varSQL = varSQL & "  CASE WHEN {chkMilhares} = 1 THEN "
        varSQL = varSQL & "          VALOR "
        varSQL = varSQL & "     ELSE   "
        ' Rounding happens per inner row before the sum, because Valor is already aggregated per
        ' branch or per detail key. A total in thousands can therefore differ from rounding the
        ' grand total.
        varSQL = varSQL & "          FLOOR(VALOR/{chkMilhares}) "
        varSQL = varSQL & "     END) AS vlVPQ "
        ' This is a zero placeholder, so the column list matches the prior-year select that fills
        ' vlVPQAnterior.
        varSQL = varSQL & "  ,0 AS vlVPQAnterior "
        varSQL = varSQL & " FROM "
        varSQL = varSQL & "   ( "
        varSQL = varSQL & " SELECT "
        If parCarregaAnalitico Then
            ' This is the revenue branch, with movement type 1. The commitment number is the
            ' literal '000000', although the GROUP BY below still groups by QSR.NREMPENHO.
            varSQL = varSQL & " DVNR.cdNaturezaReceita NATUREZAS,'000000' NREMPENHO,QSR.dtAnoEmissao,1 TIPOMOVIMENTO,"
            varSQL = varSQL & " Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO,"
        End If
        varSQL = varSQL & "  Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
        varSQL = varSQL & "  FROM "
        varSQL = varSQL & "  QuerySaldoReceita QSR"
        If parCarregaAnalitico Then
            varSQL = varSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita"
        End If
        ' The DISTINCT subquery restricts revenue natures to subject group 50. It also keeps a
        ' nature listed more than once in that view from multiplying the balance rows.
        varSQL = varSQL & "  INNER JOIN (SELECT DISTINCT idnaturezaReceita "
        varSQL = varSQL & "  FROM "
        varSQL = varSQL & "  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
        varSQL = varSQL & "  WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdgrupoAssunto = " & CStr(50) & ") AS "
        varSQL = varSQL & "                                         DATAVIEW_GRUPO_ASSUNTO "
        varSQL = varSQL & "       ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "
        ' The UG and date filters sit in the ON clause of an INNER JOIN. This filters the same way
        ' a WHERE clause would.
        varSQL = varSQL & "      AND QSR.cdUnidadeGestora in {inUG} "
        ' funSQLAjustaData formats each date as SQL text. BETWEEN includes both end dates.
        varSQL = varSQL & "      AND QSR.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        If parCarregaAnalitico Then
            ' Without parCarregaAnalitico there is no GROUP BY, so this branch returns one
            ' aggregate row. Coalesce turns an empty match into 0.
            varSQL = varSQL & "   GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao "
        End If
        'Outras Despesas Correntes REST
        varSQL = varSQL & " UNION ALL "

        ' This is the expense-balance branch, with movement type 2. APagar is liquidated minus
        ' paid, and VLPAGO is paid, both net of reversals.
        varSQL = varSQL & " SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & " DVND.cdnaturezadespesa NATUREZAS,DVSD.NREMPENHO,DVSD.dtAnoEmissao,2 TIPOMOVIMENTO,"
            varSQL = varSQL & " 0  vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) APagar, COALESCE(SUM(vlPagoMenosEstorno),0) VLPAGO,"
        End If
        ' Valor = (in liquidation − liquidated with in-liquidation) + (liquidated − paid) + paid.
        ' For example, with 100, 40, 70 and 50 this gives 60 + 20 + 50 = 130.
        varSQL = varSQL & "  Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) + ( "
        varSQL = varSQL & "  Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
        varSQL = varSQL & "  Coalesce(Sum(vlPagoMenosEstorno), 0) AS Valor "
        varSQL = varSQL & "  FROM "
        varSQL = varSQL & "  DATAVIEW_SALDO_DESPESA DVSD"
        varSQL = varSQL & "     INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DDDS "
        ' When the balance row has a secondary expense code greater than 0, the nature comes from
        ' that code. Otherwise it comes from the main expense code. The match also requires the
        ' same UG.
        varSQL = varSQL & "       ON DDDS.cdDespesa = CASE WHEN DVSD.cdDespesaSecundaria > 0 "
        varSQL = varSQL & "                                                         THEN "
        varSQL = varSQL & "                                                           DVSD.cdDespesaSecundaria "
        varSQL = varSQL & "                                                           ELSE DVSD.cdDespesa "
        varSQL = varSQL & "                                                         END "
        varSQL = varSQL & "          AND DDDS.cdUnidadeGestora = DVSD.cdUnidadeGestora "
        varSQL = varSQL & "     INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        varSQL = varSQL & "       ON DVND.idNaturezaDespesa = DDDS.idNaturezaDespesa "
        ' Expense natures are limited to subject group 54. Group 54 is used here and again in the
        ' carried-over commitments branch.
        varSQL = varSQL & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa "
        varSQL = varSQL & "  FROM "
        varSQL = varSQL & "  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        varSQL = varSQL & "  WHERE  cdgrupoAssunto = " & CStr(54) & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        varSQL = varSQL & "       ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        varSQL = varSQL & "          DVND.idNaturezaDespesa "
        ' The expense side uses a plain WHERE for the UG and period. {inUG} is replaced at the end
        ' by a parenthesised list or a subquery.
        varSQL = varSQL & "   WHERE  DVSD.cdUnidadeGestora in {inUG} "
        varSQL = varSQL & "      AND DVSD.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        ' Each SELECT in a UNION ALL takes its own GROUP BY. This one must list the same
        ' non-aggregated keys as the select above it.
        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa,DVSD.NREMPENHO,DVSD.dtAnoEmissao "
        End If
        varSQL = varSQL & " UNION ALL "
        varSQL = varSQL & " SELECT "
        If parCarregaAnalitico Then
            ' This is the carried-over commitments branch. The nature comes from the commitment's
            ' idNaturezaDespesaRestos through the EMPENHO join, not from the balance row.
            varSQL = varSQL & " DVND.cdnaturezadespesa NATUREZAS,DVSER.NREMPENHO,DVSER.dtAnoEmissao,2 TIPOMOVIMENTO,"
            varSQL = varSQL & " 0 vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho),0) APagar,"
            ' VLPAGO counts paid plus retained amounts, net of reversals. It counts them only for
            ' movements whose year equals the value returned by dbo.Fc_dtanomovimento.
            varSQL = varSQL & " COALESCE (Sum ( CASE WHEN dtAnoMovimento = dbo.Fc_dtanomovimento () THEN vlpagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END ), 0) AS VLPAGO,"
        End If
        ' COALESCE wraps the sum of two SUMs. If either SUM yields NULL, the whole addition
        ' becomes NULL and Valor is 0.
        varSQL = varSQL & " COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) + "
        ' glbExercicio is concatenated as a number. Liquidations from earlier movement years are
        ' left out of Valor, and in-liquidation amounts count for every year the filter admits.
        varSQL = varSQL & "                 SUM(CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlLiquidadoMenosEstorno ELSE 0 END)"
        varSQL = varSQL & "                 , 0) AS VALOR "
        varSQL = varSQL & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS DVSER"
        varSQL = varSQL & "  INNER JOIN EMPENHO "
        varSQL = varSQL & "       ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
        varSQL = varSQL & "      AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
        varSQL = varSQL & "      AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
        varSQL = varSQL & "    INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        varSQL = varSQL & "            ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "
        varSQL = varSQL & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        varSQL = varSQL & "  WHERE cdgrupoAssunto = " & CStr(54) & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
        varSQL = varSQL & "            ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        varSQL = varSQL & "               DVND.idNaturezaDespesa "
        If parCarregaAnalitico Then
            ' In detail mode the filter also admits every movement dated in a year before
            ' glbExercicio. Older balances then reach the detail rows; the summary filter below
            ' keeps only the period.
            varSQL = varSQL & " Where (DVSER.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal) & " Or (Year(DVSER.dtMovimento) < " & glbExercicio & "))"
        Else
            varSQL = varSQL & "    WHERE DVSER.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        End If

        ' This condition follows whichever WHERE clause was written just above. Both variants end
        ' without a trailing AND, so it can join either one.
        varSQL = varSQL & "      AND DVSER.cdUnidadeGestora in {inUG} "
        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
        End If
        'VPD
        varSQL = varSQL & " UNION ALL "

        varSQL = varSQL & " SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,"
            varSQL = varSQL & " 0  vlDedRenuncia,0  vlEmLiquidacao,0  APagar,0 VLPAGO,"
        End If
        ' {inTotalizarVPD} is 1 only when parListaPerdaGanho is True. With 0, this branch still
        ' returns its rows, but with Valor 0, so accounting movements add nothing.
        varSQL = varSQL & "  CASE WHEN {inTotalizarVPD} = 1 "
        varSQL = varSQL & "             THEN COALESCE(SUM(CASE  "
        ' PGA rows carry their amount in one column and 0 in the other. A 3.6.2 row of 500 and a
        ' 4.6.2 row of −200 add up to 300.
        varSQL = varSQL & "                                 WHEN Valor362 > 0 AND Valor462 < 0 THEN Valor362 - ABS(Valor462) "
        varSQL = varSQL & "                                 WHEN Valor362 < 0 AND Valor462 > 0 THEN ABS(Valor362) + Valor462 "
        varSQL = varSQL & "                                 ELSE (Valor362 + Valor462) "
        varSQL = varSQL & "                               END),0)  "
        varSQL = varSQL & "        ELSE 0 "
        varSQL = varSQL & "        END AS Valor "
        varSQL = varSQL & " FROM  "
        varSQL = varSQL & " ( "
        varSQL = varSQL & " SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & " c.cdNivelContabil NATUREZAS,NREMPENHO,dtAnoEmissao,2 TIPOMOVIMENTO,"
        End If
        ' The amount is debit minus credit, so a credit-heavy account gives a negative value. The
        ' other column is fixed at 0 so both PGA selects share the same layout.
        varSQL = varSQL & "  0 as Valor462, SUM(vldebitoliquido-s.vlcreditoliquido) as Valor362  "
        varSQL = varSQL & "  FROM DATAVIEW_CONTA_CONTABIL C "
        ' With a LEFT JOIN and the period in the ON clause, an account with no matching balance
        ' row still appears. Its SUM is then NULL, which the outer COALESCE turns into 0.
        varSQL = varSQL & "   LEFT JOIN DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO S  "
        varSQL = varSQL & "     ON dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        varSQL = varSQL & "    AND S.cdUnidadeGestora IN {inUG} "
        varSQL = varSQL & "    AND S.cdContaContabil = c.cdContaContabil "
        varSQL = varSQL & "    AND S.idBcteFinanceiro <> 'F'               "
        ' Accounts are chosen by the first five characters of their level code. That means the
        ' 3.6.2 prefix here and 4.6.2 in the next select.
        varSQL = varSQL & "   WHERE LEFT(c.cdNivelContabil,5) = '3.6.2' "

        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY c.cdNivelContabil,NREMPENHO,dtAnoEmissao "
        End If
        varSQL = varSQL & "   UNION ALL        "
        varSQL = varSQL & " SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & " c.cdNivelContabil NATUREZAS,NREMPENHO,dtAnoEmissao,2 TIPOMOVIMENTO,"
        End If
        varSQL = varSQL & " SUM(vldebitoliquido-s.vlcreditoliquido) AS Valor462, 0 as Valor362 "
        varSQL = varSQL & "  FROM DATAVIEW_CONTA_CONTABIL C "
        varSQL = varSQL & "   LEFT JOIN DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO S  "
        varSQL = varSQL & "     ON dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        varSQL = varSQL & "    AND S.cdUnidadeGestora IN {inUG} "
        varSQL = varSQL & "    AND S.cdContaContabil = c.cdContaContabil               "
        varSQL = varSQL & "    AND S.idBcteFinanceiro <> 'F'               "
        varSQL = varSQL & "   WHERE LEFT(c.cdNivelContabil,5) = '4.6.2' "

        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY c.cdNivelContabil,NREMPENHO,dtAnoEmissao "
        End If
        ' PGA is grouped by the four detail keys in detail mode. This requires both PGA selects to
        ' expose NATUREZAS, NREMPENHO, dtAnoEmissao and TIPOMOVIMENTO.
        varSQL = varSQL & " ) PGA "
        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY  PGA.NATUREZAS,PGA.NREMPENHO,PGA.DTANOEMISSAO,PGA.TIPOMOVIMENTO"
        End If
        varSQL = varSQL & "           "
        ' VPQ closes the current-period derived table. Everything appended after this point
        ' belongs either to the optional prior-year member of T or to the closing of T.
        varSQL = varSQL & " ) VPQ  "
        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
        End If
        ' The prior-year block mirrors the current one with three changes: tables read through
        ' {dsDataBaseExercicioAnterior}, UGs from {inUGAnoAnt}, and the prior-year dates. Its
        ' output goes to vlVPQAnterior.
        If parCarregaAnoAnterior Then
            varSQL = varSQL & " UNION ALL "
            'Pegando informacao de Adendos
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,"
                varSQL = varSQL & " COALESCE (Sum (vlDedRenuncia), 0) AS vlDedRenuncia,COALESCE (Sum (vlEmLiquidacao), 0) AS vlEmLiquidacao,COALESCE (Sum (APagar), 0) AS APagar,COALESCE (Sum (VLPAGO), 0) AS VLPAGO,"
            End If
            ' vlVPQ is 0 in this block. As a result the outer HAVING on SUM(vlVPQ) drops detail
            ' keys that appear only in the prior year.
            varSQL = varSQL & "  0 AS vlVPQ "
            varSQL = varSQL & "  ,Sum( "
            varSQL = varSQL & "  CASE WHEN {chkMilhares} = 1 THEN "
            varSQL = varSQL & "          VALOR "
            varSQL = varSQL & "     ELSE   "
            varSQL = varSQL & "          FLOOR(VALOR/{chkMilhares}) "
            varSQL = varSQL & "     END) AS vlVPQAnterior  "
            varSQL = varSQL & "   "
            varSQL = varSQL & " FROM "
            varSQL = varSQL & "   ( "
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                ' Unlike the current revenue branch, this one takes the commitment number from
                ' QSR.NREMPENHO instead of '000000'.
                varSQL = varSQL & " DVNR.cdNaturezaReceita NATUREZAS,QSR.NREMPENHO,QSR.dtAnoEmissao,1 TIPOMOVIMENTO,"
                varSQL = varSQL & " Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO, "
            End If
            varSQL = varSQL & "  Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
            varSQL = varSQL & "  FROM "
            ' The prefix is replaced by locDataBasePrefixoSQL and followed by ".dbo.". The prefix
            ' value therefore has to name the prior-year database.
            varSQL = varSQL & "  {dsDataBaseExercicioAnterior}.dbo.QuerySaldoReceita QSR"
            If parCarregaAnalitico Then
                varSQL = varSQL & "  INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita"
            End If
            varSQL = varSQL & " INNER JOIN (SELECT DISTINCT idnaturezaReceita"
            varSQL = varSQL & "  FROM "
            varSQL = varSQL & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
            varSQL = varSQL & "  WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdgrupoAssunto = " & CStr(50) & ") AS "
            varSQL = varSQL & "                                         DATAVIEW_GRUPO_ASSUNTO "
            varSQL = varSQL & "       ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "
            ' {inUGAnoAnt} lets the prior year use a different UG list. When no separate list is
            ' given, the current UG list is used.
            varSQL = varSQL & "      AND QSR.cdUnidadeGestora in {inUGAnoAnt} "
            ' The range comes from varPrimeiroDiaAnoAnterior and varUltimoDiaAnoAnterior, worked
            ' out at the top of the function.
            varSQL = varSQL & "   AND QSR.dtmovimento BETWEEN " & funSQLAjustaData(varPrimeiroDiaAnoAnterior) & " AND " & funSQLAjustaData(varUltimoDiaAnoAnterior)
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao"
            End If

            'Outras Despesas Correntes REST
            varSQL = varSQL & " UNION ALL "

            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " DVND.cdnaturezadespesa NATUREZAS,DVSD.NREMPENHO,DVSD.dtAnoEmissao,2 TIPOMOVIMENTO,"
                varSQL = varSQL & " 0  vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) APagar, COALESCE(SUM(vlPagoMenosEstorno),0) VLPAGO,"
            End If
            varSQL = varSQL & "  Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) + ( "
            varSQL = varSQL & "  Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
            varSQL = varSQL & "  Coalesce(Sum(vlPagoMenosEstorno), 0) AS Valor "
            varSQL = varSQL & "  FROM "
            varSQL = varSQL & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_DESPESA DVSD"
            varSQL = varSQL & "     INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA DDDS "
            varSQL = varSQL & "       ON DDDS.cdDespesa = CASE WHEN DVSD.cdDespesaSecundaria > 0 "
            varSQL = varSQL & "                                                         THEN "
            varSQL = varSQL & "                                                           DVSD.cdDespesaSecundaria "
            varSQL = varSQL & "                                                           ELSE DVSD.cdDespesa "
            varSQL = varSQL & "                                                         END "
            varSQL = varSQL & "          AND DDDS.cdUnidadeGestora = DVSD.cdUnidadeGestora "
            varSQL = varSQL & "     INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            varSQL = varSQL & "       ON DVND.idNaturezaDespesa = DDDS.idNaturezaDespesa "
            varSQL = varSQL & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa"
            varSQL = varSQL & "  FROM "
            varSQL = varSQL & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            varSQL = varSQL & "  WHERE  cdgrupoAssunto = " & CStr(54) & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            varSQL = varSQL & "       ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            varSQL = varSQL & "          DVND.idNaturezaDespesa "
            varSQL = varSQL & "   WHERE  DVSD.cdUnidadeGestora in {inUGAnoAnt} "
            varSQL = varSQL & "     AND DVSD.dtmovimento BETWEEN " & funSQLAjustaData(varPrimeiroDiaAnoAnterior) & " AND " & funSQLAjustaData(varUltimoDiaAnoAnterior)
            varSQL = varSQL & "       "
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa,DVSD.NREMPENHO,DVSD.dtAnoEmissao "
            End If

            varSQL = varSQL & " UNION ALL "
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " DVND.cdnaturezadespesa NATUREZAS,DVSER.NREMPENHO,DVSER.dtAnoEmissao,2 TIPOMOVIMENTO,"
                varSQL = varSQL & " 0 vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho),0) APagar,"
                varSQL = varSQL & " COALESCE (Sum ( CASE WHEN dtAnoMovimento = dbo.Fc_dtanomovimento () THEN vlpagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END ), 0) AS VLPAGO,"
            End If
            varSQL = varSQL & " COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) + "
            ' The liquidated-in-year test uses glbExercicio − 1, for example 2023 when the
            ' exercise is 2024. This mirrors the current-year test.
            varSQL = varSQL & "                 SUM(CASE WHEN dtAnoMovimento = " & (glbExercicio - 1) & " THEN vlLiquidadoMenosEstorno ELSE 0 END)"
            varSQL = varSQL & "                 , 0) AS VALOR "
            varSQL = varSQL & "  FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_EMPENHO_RESTOS DVSER"
            varSQL = varSQL & "  INNER JOIN {dsDataBaseExercicioAnterior}.dbo.EMPENHO "
            varSQL = varSQL & "       ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
            varSQL = varSQL & "      AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
            varSQL = varSQL & "      AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
            varSQL = varSQL & "    INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            varSQL = varSQL & "            ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "
            varSQL = varSQL & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            varSQL = varSQL & "  WHERE cdgrupoAssunto = " & CStr(54) & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
            varSQL = varSQL & "            ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            varSQL = varSQL & "               DVND.idNaturezaDespesa "
            ' The UG filter comes first here. The date condition is then appended with AND in both
            ' modes.
            varSQL = varSQL & "    WHERE DVSER.cdUnidadeGestora in {inUGAnoAnt} "
            If parCarregaAnalitico Then
                ' In detail mode, movements from any year before glbExercicio − 1 are also
                ' admitted, together with the prior-year range.
                varSQL = varSQL & " and (DVSER.dtMovimento BETWEEN " & funSQLAjustaData(varPrimeiroDiaAnoAnterior) & " AND " & funSQLAjustaData(varUltimoDiaAnoAnterior) & "  Or (Year(DVSER.dtMovimento) < " & (glbExercicio - 1) & "))"
                varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
            Else
                varSQL = varSQL & "     AND DVSER.dtmovimento BETWEEN " & funSQLAjustaData(varPrimeiroDiaAnoAnterior) & " AND " & funSQLAjustaData(varUltimoDiaAnoAnterior)
            End If

            'VPD
            varSQL = varSQL & " UNION ALL "

            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,"
                varSQL = varSQL & " 0  vlDedRenuncia,0  vlEmLiquidacao,0  APagar,0 VLPAGO,"
            End If
            ' The same {inTotalizarVPD} switch applies. Prior-year accounting movements count only
            ' when parListaPerdaGanho is True.
            varSQL = varSQL & "CASE WHEN {inTotalizarVPD} = 1 "
            varSQL = varSQL & "             THEN COALESCE(SUM(CASE  "
            varSQL = varSQL & "                                 WHEN Valor362 > 0 AND Valor462 < 0 THEN Valor362 - ABS(Valor462) "
            varSQL = varSQL & "                                 WHEN Valor362 < 0 AND Valor462 > 0 THEN ABS(Valor362) + Valor462 "
            varSQL = varSQL & "                                 ELSE (Valor362 + Valor462) "
            varSQL = varSQL & "                               END),0)  "
            varSQL = varSQL & "        ELSE 0 "
            varSQL = varSQL & "        END AS Valor "
            varSQL = varSQL & " FROM  "
            varSQL = varSQL & " ( "
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " c.cdNivelContabil NATUREZAS,NREMPENHO,dtAnoEmissao,2 TIPOMOVIMENTO,"
            End If
            varSQL = varSQL & " 0 as Valor462, SUM(vldebitoliquido-s.vlcreditoliquido) as Valor362  "
            varSQL = varSQL & "  FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_CONTA_CONTABIL C "
            ' In this block the date test sits in the WHERE clause, not in the ON clause. An
            ' account with no balance row in the range is therefore dropped, not kept with a NULL
            ' sum.
            varSQL = varSQL & "   LEFT JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO S  "
            varSQL = varSQL & "     ON S.cdUnidadeGestora IN {inUGAnoAnt} "
            varSQL = varSQL & "    AND S.cdContaContabil = c.cdContaContabil "
            varSQL = varSQL & "    AND S.idBcteFinanceiro <> 'F'               "
            varSQL = varSQL & "   WHERE LEFT(c.cdNivelContabil,5) = '3.6.2' "
            ' The prior-year PGA selects take extra filters right after this date test.
            varSQL = varSQL & "     AND S.dtmovimento BETWEEN " & funSQLAjustaData(varPrimeiroDiaAnoAnterior) & " AND " & funSQLAjustaData(varUltimoDiaAnoAnterior)
            ' These conditions are added only when parListaIntraOFSS is False. The two prefix
            ' exclusions below also require glbExercicio to be at least 2020.
            varSQL = varSQL & If(Not parListaIntraOFSS, "AND .dbo.funRetornaNivel(c.cdNivelContabil,5) <> 2", "")
            ' The If operator returns an empty string when its condition is False. The WHERE
            ' clause then ends at the date test or at the previous filter.
            varSQL = varSQL & If(Not parListaIntraOFSS And glbExercicio >= 2020, "AND LEFT(c.cdNivelContabil,5) <> '4.5.1' ", "")
            varSQL = varSQL & If(Not parListaIntraOFSS And glbExercicio >= 2020, "AND LEFT(c.cdNivelContabil,5) <> '3.5.1' ", "")
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY c.cdNivelContabil,NREMPENHO,dtAnoEmissao "
            End If
            varSQL = varSQL & "   UNION ALL        "
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " c.cdNivelContabil NATUREZAS,NREMPENHO,dtAnoEmissao,2 TIPOMOVIMENTO,"
            End If
            varSQL = varSQL & " SUM(vldebitoliquido-s.vlcreditoliquido) AS Valor462, 0 as Valor362 "
            varSQL = varSQL & "  FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_CONTA_CONTABIL C "
            varSQL = varSQL & "   LEFT JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO S  "
            varSQL = varSQL & "     ON S.cdUnidadeGestora IN {inUGAnoAnt} "
            varSQL = varSQL & "    AND S.cdContaContabil = c.cdContaContabil               "
            varSQL = varSQL & "    AND S.idBcteFinanceiro <> 'F'               "
            varSQL = varSQL & "   WHERE LEFT(c.cdNivelContabil,5) = '4.6.2' "
            varSQL = varSQL & "     AND S.dtmovimento BETWEEN " & funSQLAjustaData(varPrimeiroDiaAnoAnterior) & " AND " & funSQLAjustaData(varUltimoDiaAnoAnterior)
            varSQL = varSQL & If(Not parListaIntraOFSS, "AND .dbo.funRetornaNivel(c.cdNivelContabil,5) <> 2", "")
            varSQL = varSQL & If(Not parListaIntraOFSS And glbExercicio >= 2020, "AND LEFT(c.cdNivelContabil,5) <> '4.5.1' ", "")
            varSQL = varSQL & If(Not parListaIntraOFSS And glbExercicio >= 2020, "AND LEFT(c.cdNivelContabil,5) <> '3.5.1' ", "")
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY c.cdNivelContabil,NREMPENHO,dtAnoEmissao "
            End If
            varSQL = varSQL & " ) PGA "
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY  PGA.NATUREZAS,PGA.NREMPENHO,PGA.DTANOEMISSAO,PGA.TIPOMOVIMENTO"
            End If
            varSQL = varSQL & " ) VPQ  "
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
            End If
        End If
        ' T closes here. In detail mode the outer level regroups by the four keys, merging the
        ' current-period and prior-year rows that share a key.
        varSQL = varSQL & " ) T "
        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY T.NATUREZAS,T.NREMPENHO ,T.DTANOEMISSAO, T.TIPOMOVIMENTO"
            ' Detail rows whose current-period value nets to 0 are removed. This happens even when
            ' they carry a prior-year value.
            varSQL = varSQL & " Having SUM(vlVPQ) <> 0 "
            ' The rows are ordered by nature, then movement type (1 revenue, 2 expense), then
            ' issue year and commitment number.
            varSQL = varSQL & " ORDER BY T.NATUREZAS,T.TIPOMOVIMENTO,T.DTANOEMISSAO,T.NREMPENHO "
        End If
        ' The placeholders are replaced only after every fragment is built. Each token is replaced
        ' everywhere it appears, in both the current and prior-year blocks.
        varSQL = Replace(varSQL, "{dsDataBaseExercicioAnterior}", locDataBasePrefixoSQL)
        ' A True parListaPerdaGanho writes "1" into every VPD CASE. A False one writes "0", which
        ' zeroes those branches.
        varSQL = Replace(varSQL, "{inTotalizarVPD}", If(parListaPerdaGanho, "1", "0"))
        ' This writes the divisor used in the FLOOR expressions: "1000" when parMilhares is set,
        ' otherwise "1".
        varSQL = Replace(varSQL, "{chkMilhares}", CStr(If(parMilhares, 1000, 1)))
        ' In consolidated mode both UG placeholders become the same subquery, which selects every
        ' UG with a code below 9998. parinGrupoUG and parInUGAnoAnt are then ignored.
        If parConsolidado Then
            varSQL = Replace(varSQL, "{inUG}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
            varSQL = Replace(varSQL, "{inUGAnoAnt}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
        Else
            ' parinGrupoUG is inserted as-is after IN. It must therefore already be a
            ' parenthesised list, such as "(1,2,3)".
            varSQL = Replace(varSQL, "{inUG}", parinGrupoUG)
            ' An empty parInUGAnoAnt makes the prior year reuse the current UG list.
            If parInUGAnoAnt = "" Then
                varSQL = Replace(varSQL, "{inUGAnoAnt}", parinGrupoUG)
            Else
                varSQL = Replace(varSQL, "{inUGAnoAnt}", parInUGAnoAnt)
            End If
        End If



        ' The caller receives SQL text with no placeholders left; the function does not run it.
        Return varSQL

    End Function


End Module

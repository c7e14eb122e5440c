' Builds one SQL statement for the "Desincorporação do Passivo" line of an annex report and
' returns it as text; nothing is executed here. The main function combines four current-period
' sources with UNION ALL: net revenue for natures in subject group 48, plus three expense and
' restos a pagar balances for natures in subject group 52. It can append a matching prior-year
' block that reads tables through a database prefix, and can add per-nature and per-empenho detail
' columns. Placeholders are filled in at the end. The month wrapper turns a month number into a
' year-to-date range and delegates to the incorporation builder.
Imports System.Text.RegularExpressions
Imports GARMETIX.Financeira.Dados
Imports Microsoft.Office.Interop
Imports CP.ExportadorStimulsoft.Anexos

Partial Public Module modAnexo_Anexo15

    ''' <summary>
    ''' Returns the SQL text with no As clause, so the declared result is Object. The synthetic
    ''' shape is one row of Descricao, vlVPQ and vlVPQAnterior; analytic mode adds nature, empenho,
    ''' year, movement type and four detail amounts. parinGrupoUG and parInUGAnoAnt are pasted
    ''' verbatim after "in", so each must already be a parenthesised SQL list such as "(1,2)".
    ''' </summary>
    Public Function fugMontaSQL_VPQ_DesincorporacaoPassivo(ByVal parConsolidado As Boolean, ByVal parinGrupoUG As String, ByVal parInUGAnoAnt As String, ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parMilhares As Boolean, Optional ByVal parListaAnoAnterior As String = "1", Optional ByVal parCarregaAnoAnterior As Boolean = False, Optional ByVal parCarregaAnalitico As Boolean = False)
        Dim sqlSELECT As String
        ' These prior-period bounds feed only the prior-year block, so they have no effect when
        ' parCarregaAnoAnterior is False.
        Dim locdtInicioAnt As Date
        Dim locdtFimAnt As Date

        ' "1" takes the whole previous exercise: with glbExercicio 2024 the range is 01/01/2023 to
        ' 31/12/2023. Any other value shifts the caller's own dates back one year, so
        ' 01/03/2024–30/06/2024 becomes 01/03/2023–30/06/2023.
        If parListaAnoAnterior = "1" Then
            locdtInicioAnt = VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio - 1)
            locdtFimAnt = VBLibrary.VB6Methods.CDate6("31/12/" & glbExercicio - 1)
        Else
            locdtInicioAnt = VBLibrary.VB6VariantMethods.DateAdd6("yyyy", -1, parDataInicial)
            locdtFimAnt = VBLibrary.VB6VariantMethods.DateAdd6("yyyy", -1, parDataFinal)
        End If

        sqlSELECT = ""
        sqlSELECT += " SELECT "
        ' The outer level reads derived table T. In analytic mode, SUM(DISTINCT) adds each
        ' different value only once within a detail group.
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & "T.NATUREZAS,T.NREMPENHO ,T.DTANOEMISSAO, T.TIPOMOVIMENTO,SUM(DISTINCT T.VLDEDRENUNCIA) AS VLDEDRENUNCIA,SUM(DISTINCT T.VLEMLIQUIDACAO) AS VLEMLIQUIDACAO,SUM(DISTINCT T.APAGAR) AS APAGAR ,SUM(DISTINCT T.VLPAGO) as VLPAGO,"
        End If
        sqlSELECT = sqlSELECT & "  'Desincorporação do Passivo' AS Descricao "
        ' The current block sets vlVPQAnterior to 0 and the prior block sets vlVPQ to 0. Summing
        ' both columns over T therefore merges the two blocks into one row that carries both
        ' figures.
        sqlSELECT = sqlSELECT & " ,SUM(vlVPQ) AS vlVPQ "
        sqlSELECT = sqlSELECT & " ,SUM(vlVPQAnterior) AS vlVPQAnterior "
        sqlSELECT = sqlSELECT & " FROM "
        sqlSELECT = sqlSELECT & " ( "
        sqlSELECT = sqlSELECT & " SELECT  "
        ' The middle level totals the four current branches held in derived table VPQ. In analytic
        ' mode it re-aggregates the detail amounts per group.
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,COALESCE (Sum (vlDedRenuncia), 0) AS vlDedRenuncia,COALESCE (Sum (vlEmLiquidacao), 0) AS vlEmLiquidacao,COALESCE (Sum (APagar), 0) AS APagar,COALESCE (Sum (VLPAGO), 0) VLPAGO,"
        End If

        ' {chkMilhares} becomes 1 or 1000. With thousands, a VALOR of 12345.67 gives
        ' FLOOR(12.34567) = 12. FLOOR rounds negatives downward, so -1500 gives -2. With 1, the
        ' value passes through unscaled.
        sqlSELECT = sqlSELECT & "  Sum( "
        sqlSELECT = sqlSELECT & "  CASE WHEN {chkMilhares} = 1 THEN "
        sqlSELECT = sqlSELECT & "          VALOR "
        sqlSELECT = sqlSELECT & "     ELSE   "
        sqlSELECT = sqlSELECT & "          FLOOR(VALOR/{chkMilhares}) "
        sqlSELECT = sqlSELECT & "     END) AS vlVPQ "
        ' This zero placeholder keeps the column count and order equal to the prior-year block,
        ' which UNION ALL requires.
        sqlSELECT = sqlSELECT & "  ,0 AS vlVPQAnterior "

        sqlSELECT = sqlSELECT & " FROM "
        sqlSELECT = sqlSELECT & "   ( "
        sqlSELECT = sqlSELECT & " SELECT "

        ' In the revenue branch, TIPOMOVIMENTO 1 marks revenue rows, and the literal '000000'
        ' fills NREMPENHO because no empenho column is selected here.
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & " DVNR.cdNaturezaReceita NATUREZAS,'000000' NREMPENHO,QSR.dtAnoEmissao,1 TIPOMOVIMENTO,"
            sqlSELECT = sqlSELECT & " Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO,"
        End If
        ' Without a GROUP BY (synthetic mode), this aggregate yields exactly one row even when
        ' nothing matches, and Coalesce turns the empty sum into 0. In analytic mode an empty
        ' branch contributes no rows.
        sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
        sqlSELECT = sqlSELECT & "  FROM "
        sqlSELECT = sqlSELECT & "  QuerySaldoReceita QSR"
        ' The nature table is joined only when its code is needed for the analytic NATUREZAS
        ' column.
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita"
        End If
        ' DISTINCT ids from subject group 48 mean a nature listed several times in the group
        ' cannot multiply the revenue rows it joins.
        sqlSELECT = sqlSELECT & "  INNER JOIN (SELECT DISTINCT idnaturezaReceita"
        sqlSELECT = sqlSELECT & "  FROM "
        sqlSELECT = sqlSELECT & "  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
        sqlSELECT = sqlSELECT & "  WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdGrupoAssunto = " & 48 & ") AS "
        sqlSELECT = sqlSELECT & "                                         DATAVIEW_GRUPO_ASSUNTO "
        sqlSELECT = sqlSELECT & "       ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "
        ' The UG and date filters sit in the ON clause of an inner join, which filters the same
        ' way a WHERE would.
        sqlSELECT = sqlSELECT & "      AND QSR.cdUnidadeGestora in {inUG} "
        ' funSQLAjustaData renders each Date as an SQL literal. BETWEEN includes both ends of the
        ' range.
        sqlSELECT = sqlSELECT & "      AND QSR.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & "   GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao "
        End If
        ' Every branch adds its analytic columns under the same flag, so all branches keep the
        ' same column list for UNION ALL.
        sqlSELECT = sqlSELECT & "   UNION ALL "

        sqlSELECT = sqlSELECT & " SELECT "
        If parCarregaAnalitico Then
            ' In the expense balance branch, TIPOMOVIMENTO 2 marks expense rows. APagar is
            ' liquidated minus paid per empenho.
            sqlSELECT = sqlSELECT & " DVND.cdnaturezadespesa NATUREZAS,DVSD.NREMPENHO,DVSD.dtAnoEmissao,2 TIPOMOVIMENTO,"
            sqlSELECT = sqlSELECT & " 0  vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) APagar, COALESCE(SUM(vlPagoMenosEstorno),0) VLPAGO,"
        End If

        ' Valor = (in liquidation − liquidated from in-liquidation) + (liquidated − paid) + paid.
        ' For example, 100, 40, 70 and 30 give 60 + 40 + 30 = 130. Each Sum is wrapped in
        ' Coalesce, so a NULL total counts as 0.
        sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) + ( "
        sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
        sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlPagoMenosEstorno), 0) AS Valor "
        sqlSELECT = sqlSELECT & "  FROM "

        sqlSELECT = sqlSELECT & "  DATAVIEW_SALDO_DESPESA DVSD"
        sqlSELECT = sqlSELECT & "     INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DDDS "
        ' A positive cdDespesaSecundaria takes precedence over cdDespesa when matching DDDS within
        ' the same UG. The nature then comes from that matched row.
        sqlSELECT = sqlSELECT & "       ON DDDS.cdDespesa = CASE WHEN DVSD.cdDespesaSecundaria > 0 "
        sqlSELECT = sqlSELECT & "                                                         THEN "
        sqlSELECT = sqlSELECT & "                                                           DVSD.cdDespesaSecundaria "
        sqlSELECT = sqlSELECT & "                                                           ELSE DVSD.cdDespesa "
        sqlSELECT = sqlSELECT & "                                                         END "
        sqlSELECT = sqlSELECT & "          AND DVSD.cdUnidadeGestora = DDDS.cdUnidadeGestora "
        sqlSELECT = sqlSELECT & "     INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"

        sqlSELECT = sqlSELECT & "       ON DDDS.idNaturezaDespesa = DVND.idNaturezaDespesa "
        sqlSELECT = sqlSELECT & "    WHERE DVSD.cdUnidadeGestora in {inUG} "
        sqlSELECT = sqlSELECT & "      AND DVSD.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        ' EXISTS only checks membership in group 52, so several group rows for one nature never
        ' duplicate balance rows. TOP 1 stops at the first match.
        sqlSELECT = sqlSELECT & "   AND EXISTS (SELECT TOP 1 1 "
        sqlSELECT = sqlSELECT & "                    FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        sqlSELECT = sqlSELECT & "                WHERE cdGrupoAssunto = " & 52
        sqlSELECT = sqlSELECT & "                     AND DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = DVND.idNaturezaDespesa) "
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & " GROUP BY DVND.cdnaturezadespesa,DVSD.NREMPENHO,DVSD.dtAnoEmissao "
        End If
        sqlSELECT = sqlSELECT & "    UNION ALL "
        sqlSELECT = sqlSELECT & " SELECT "
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & " DVND.cdNaturezaDespesa NATUREZAS,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao,2 TIPOMOVIMENTO,"
            sqlSELECT = sqlSELECT & " 0 vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO,"
        End If

        ' This restos branch computes (liquidation − reversal) − unprocessed paid + unprocessed
        ' paid, which nets to liquidation minus reversal. For example, 50, 5 and 20 give 45 − 20 +
        ' 20 = 45.
        sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlLiquidacao-vlEstornoLiquidacao), 0) - Coalesce(Sum(vlPagoNaoProcessado), 0) + "
        sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlPagoNaoProcessado), 0) "
        sqlSELECT = sqlSELECT & "  AS VALOR "
        sqlSELECT = sqlSELECT & "  FROM "
        sqlSELECT = sqlSELECT & "  QuerySaldoRestosAPagar QSRAP"
        ' EMPENHO is matched on UG, issue year and number. Its idNaturezaDespesaRestos supplies
        ' the nature used for the group 52 filter.
        sqlSELECT = sqlSELECT & "  INNER JOIN EMPENHO "
        sqlSELECT = sqlSELECT & "        ON EMPENHO.cdUnidadeGestora = QSRAP.cdUnidadeGestora "
        sqlSELECT = sqlSELECT & "           AND EMPENHO.dtAnoEmissao = QSRAP.dtAnoEmissao "
        sqlSELECT = sqlSELECT & "           AND EMPENHO.nrEmpenho = QSRAP.nrEmpenho "
        sqlSELECT = sqlSELECT & "      INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        sqlSELECT = sqlSELECT & "        ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos "
        sqlSELECT = sqlSELECT & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa "
        sqlSELECT = sqlSELECT & "  FROM "
        sqlSELECT = sqlSELECT & "  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        sqlSELECT = sqlSELECT & "  WHERE  cdGrupoAssunto = " & 52 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        sqlSELECT = sqlSELECT & "        ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        sqlSELECT = sqlSELECT & "           DVND.idNaturezaDespesa "
        sqlSELECT = sqlSELECT & "    WHERE  QSRAP.cdUnidadeGestora in {inUG} "
        sqlSELECT = sqlSELECT & "       AND QSRAP.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        If parCarregaAnalitico = True Then
            sqlSELECT = sqlSELECT & " GROUP BY DVND.cdNaturezaDespesa,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao"
        End If

        sqlSELECT = sqlSELECT & " UNION ALL "
        sqlSELECT = sqlSELECT & " SELECT "
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & " DVND.cdnaturezadespesa NATUREZAS,DVSER.NREMPENHO,DVSER.dtAnoEmissao,2 TIPOMOVIMENTO,"
            sqlSELECT = sqlSELECT & " 0 vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho),0) APagar,"
            ' Analytic VLPAGO counts paid plus retention only for movements whose dtAnoMovimento
            ' equals dbo.Fc_dtanomovimento(). Rows from other years add 0.
            sqlSELECT = sqlSELECT & " COALESCE (Sum ( CASE WHEN dtAnoMovimento = dbo.Fc_dtanomovimento () THEN vlpagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END ), 0) AS VLPAGO,"
        End If

        ' For restos empenho balances, the value is the amount in liquidation not yet liquidated
        ' from it.
        sqlSELECT = sqlSELECT & "  COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) AS VALOR "
        sqlSELECT = sqlSELECT & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS DVSER"
        sqlSELECT = sqlSELECT & "  INNER JOIN EMPENHO "
        sqlSELECT = sqlSELECT & "       ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
        sqlSELECT = sqlSELECT & "      AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
        sqlSELECT = sqlSELECT & "      AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
        sqlSELECT = sqlSELECT & "    INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        sqlSELECT = sqlSELECT & "            ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "
        sqlSELECT = sqlSELECT & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        sqlSELECT = sqlSELECT & "  WHERE cdgrupoAssunto = " & 52 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
        sqlSELECT = sqlSELECT & "            ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        sqlSELECT = sqlSELECT & "               DVND.idNaturezaDespesa "
        ' Analytic mode keeps glbExercicio movements inside the period plus every movement from an
        ' earlier year. With glbExercicio 2024 and Jan–Jun 2024, a 2022 movement is included.
        ' Synthetic mode keeps only the period.
        If parCarregaAnalitico = True Then
            sqlSELECT = sqlSELECT & " Where ((Year(DVSER.dtMovimento) = " & glbExercicio & " And DVSER.dtMovimento  BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal) & " ) Or (Year(DVSER.dtMovimento) < " & glbExercicio & "))"
        Else
            sqlSELECT = sqlSELECT & "    WHERE DVSER.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        End If
        ' This AND joins whichever WHERE clause the branch above chose.
        sqlSELECT = sqlSELECT & "      AND DVSER.cdUnidadeGestora in {inUG} "

        If parCarregaAnalitico = True Then
            sqlSELECT = sqlSELECT & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
        End If
        ' This closes the four-branch union as VPQ. Without the analytic GROUP BY below, the
        ' middle level collapses to a single row.
        sqlSELECT = sqlSELECT & " ) VPQ "

        If parCarregaAnalitico = True Then
            sqlSELECT = sqlSELECT & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
        End If

        ' The prior-year block repeats the four branches against
        ' {dsDataBaseExercicioAnterior}-prefixed objects. It uses {inUGAnoAnt} and the bounds from
        ' the start of the function, and is joined onto T with UNION ALL.
        If parCarregaAnoAnterior Then
            sqlSELECT = sqlSELECT & " UNION ALL "
            sqlSELECT = sqlSELECT & " SELECT  "
            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,"
                sqlSELECT = sqlSELECT & " COALESCE (Sum (vlDedRenuncia), 0) AS vlDedRenuncia,COALESCE (Sum (vlEmLiquidacao), 0) AS vlEmLiquidacao,COALESCE (Sum (APagar), 0) AS APagar,COALESCE (Sum (VLPAGO), 0) AS VLPAGO,"
            End If

            ' The prior-year block puts its total only in vlVPQAnterior, mirroring the current
            ' block.
            sqlSELECT = sqlSELECT & "  0 AS vlVPQ "
            sqlSELECT = sqlSELECT & "  ,Sum( "
            sqlSELECT = sqlSELECT & "  CASE WHEN {chkMilhares} = 1 THEN "
            sqlSELECT = sqlSELECT & "          VALOR "
            sqlSELECT = sqlSELECT & "     ELSE   "
            sqlSELECT = sqlSELECT & "          FLOOR(VALOR/{chkMilhares}) "
            sqlSELECT = sqlSELECT & "     END) AS vlVPQAnterior   "
            sqlSELECT = sqlSELECT & " FROM "
            sqlSELECT = sqlSELECT & "   ( "

            sqlSELECT = sqlSELECT & " SELECT "
            If parCarregaAnalitico Then
                ' Unlike the current revenue branch, NREMPENHO here is read from QSR rather than
                ' set to a literal.
                sqlSELECT = sqlSELECT & " DVNR.cdNaturezaReceita NATUREZAS,QSR.NREMPENHO,QSR.dtAnoEmissao,1 TIPOMOVIMENTO,"
                sqlSELECT = sqlSELECT & " Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO, "
            End If
            sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
            sqlSELECT = sqlSELECT & "  FROM "
            sqlSELECT = sqlSELECT & "  {dsDataBaseExercicioAnterior}.dbo.QuerySaldoReceita QSR"
            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita"
            End If
            sqlSELECT = sqlSELECT & "  INNER JOIN (SELECT DISTINCT idnaturezaReceita "
            sqlSELECT = sqlSELECT & "  FROM "
            sqlSELECT = sqlSELECT & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
            sqlSELECT = sqlSELECT & "  WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdgrupoAssunto = " & 48 & ") AS "
            sqlSELECT = sqlSELECT & "                                         DATAVIEW_GRUPO_ASSUNTO "
            sqlSELECT = sqlSELECT & "       ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "
            sqlSELECT = sqlSELECT & "      AND QSR.cdUnidadeGestora in {inUGAnoAnt} "
            sqlSELECT = sqlSELECT & "      AND QSR.dtmovimento BETWEEN " & funSQLAjustaData(locdtInicioAnt) & " AND " & funSQLAjustaData(locdtFimAnt)
            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & " GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao"
            End If

            sqlSELECT = sqlSELECT & "   UNION ALL "

            sqlSELECT = sqlSELECT & " SELECT "
            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & " DVND.cdnaturezadespesa NATUREZAS,DVSD.NREMPENHO,DVSD.dtAnoEmissao,2 TIPOMOVIMENTO,"
                sqlSELECT = sqlSELECT & " 0  vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) APagar, COALESCE(SUM(vlPagoMenosEstorno),0) VLPAGO,"
            End If
            sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) + ( "
            sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
            sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlPagoMenosEstorno), 0) AS Valor "
            sqlSELECT = sqlSELECT & "  FROM "

            ' The same secondary-expense matching rule applies, with every table taken from the
            ' prior-year database.
            sqlSELECT = sqlSELECT & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_DESPESA DVSD"
            sqlSELECT = sqlSELECT & "     INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA DDDS "
            sqlSELECT = sqlSELECT & "       ON DDDS.cdDespesa = CASE WHEN DVSD.cdDespesaSecundaria > 0 "
            sqlSELECT = sqlSELECT & "                                                         THEN "
            sqlSELECT = sqlSELECT & "                                                           DVSD.cdDespesaSecundaria "
            sqlSELECT = sqlSELECT & "                                                           ELSE DVSD.cdDespesa "
            sqlSELECT = sqlSELECT & "                                                         END "
            sqlSELECT = sqlSELECT & "          AND DDDS.cdUnidadeGestora = DVSD.cdUnidadeGestora "
            sqlSELECT = sqlSELECT & "     INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            sqlSELECT = sqlSELECT & "       ON DVND.idNaturezaDespesa = DDDS.idNaturezaDespesa "

            sqlSELECT = sqlSELECT & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa "
            sqlSELECT = sqlSELECT & "  FROM "
            sqlSELECT = sqlSELECT & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            sqlSELECT = sqlSELECT & "  WHERE  cdgrupoAssunto = " & 52 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            sqlSELECT = sqlSELECT & "       ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            sqlSELECT = sqlSELECT & "          DVND.idNaturezaDespesa "
            sqlSELECT = sqlSELECT & "   WHERE  DVSD.cdUnidadeGestora in {inUGAnoAnt} "
            sqlSELECT = sqlSELECT & "           AND DVSD.dtmovimento BETWEEN " & funSQLAjustaData(locdtInicioAnt) & " AND " & funSQLAjustaData(locdtFimAnt)
            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & " GROUP BY DVND.cdnaturezadespesa,DVSD.NREMPENHO,DVSD.dtAnoEmissao "
            End If
            sqlSELECT = sqlSELECT & "    UNION ALL "
            sqlSELECT = sqlSELECT & " SELECT "
            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & " DVND.cdNaturezaDespesa NATUREZAS,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao,2 TIPOMOVIMENTO,"
                sqlSELECT = sqlSELECT & " 0 vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO,"
            End If
            ' This uses the same netting as the current restos branch: liquidation minus reversal.
            sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlLiquidacao-vlEstornoLiquidacao), 0) - Coalesce(Sum(vlPagoNaoProcessado), 0) + "
            sqlSELECT = sqlSELECT & "  Coalesce(Sum(vlPagoNaoProcessado), 0) "
            sqlSELECT = sqlSELECT & "  AS VALOR "
            sqlSELECT = sqlSELECT & "  FROM "
            sqlSELECT = sqlSELECT & "  {dsDataBaseExercicioAnterior}.dbo.QuerySaldoRestosAPagar QSRAP"
            sqlSELECT = sqlSELECT & "  INNER JOIN {dsDataBaseExercicioAnterior}.dbo.EMPENHO "
            sqlSELECT = sqlSELECT & "        ON EMPENHO.cdUnidadeGestora = QSRAP.cdUnidadeGestora "
            sqlSELECT = sqlSELECT & "           AND EMPENHO.dtAnoEmissao = QSRAP.dtAnoEmissao "
            sqlSELECT = sqlSELECT & "           AND EMPENHO.nrEmpenho = QSRAP.nrEmpenho "
            sqlSELECT = sqlSELECT & "      INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            sqlSELECT = sqlSELECT & "        ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos "

            sqlSELECT = sqlSELECT & "  INNER JOIN (SELECT DISTINCT IDnaturezaDespesa "
            sqlSELECT = sqlSELECT & "  FROM "
            sqlSELECT = sqlSELECT & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            sqlSELECT = sqlSELECT & "  WHERE  cdgrupoAssunto = " & 52 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            sqlSELECT = sqlSELECT & "        ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            sqlSELECT = sqlSELECT & "           DVND.idNaturezaDespesa "
            sqlSELECT = sqlSELECT & "    WHERE  QSRAP.cdUnidadeGestora in {inUGAnoAnt} "
            sqlSELECT = sqlSELECT & "           AND QSRAP.dtmovimento BETWEEN " & funSQLAjustaData(locdtInicioAnt) & " AND " & funSQLAjustaData(locdtFimAnt)

            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & " GROUP BY DVND.cdNaturezaDespesa,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao"
            End If

            sqlSELECT = sqlSELECT & " UNION ALL "
            sqlSELECT = sqlSELECT & " SELECT "
            If parCarregaAnalitico Then
                sqlSELECT = sqlSELECT & " DVND.cdnaturezadespesa NATUREZAS,DVSER.NREMPENHO,DVSER.dtAnoEmissao,2 TIPOMOVIMENTO,"
                sqlSELECT = sqlSELECT & " 0 vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho),0) APagar,"
                sqlSELECT = sqlSELECT & " COALESCE (Sum ( CASE WHEN dtAnoMovimento = dbo.Fc_dtanomovimento () THEN vlpagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END ), 0) AS VLPAGO,"
            End If
            sqlSELECT = sqlSELECT & " COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) AS VALOR "
            sqlSELECT = sqlSELECT & "  FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_EMPENHO_RESTOS DVSER"
            sqlSELECT = sqlSELECT & "  INNER JOIN {dsDataBaseExercicioAnterior}.dbo.EMPENHO "
            sqlSELECT = sqlSELECT & "       ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
            sqlSELECT = sqlSELECT & "      AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
            sqlSELECT = sqlSELECT & "      AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
            sqlSELECT = sqlSELECT & "    INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            sqlSELECT = sqlSELECT & "            ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "
            sqlSELECT = sqlSELECT & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            sqlSELECT = sqlSELECT & "  WHERE cdgrupoAssunto = " & 52 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
            sqlSELECT = sqlSELECT & "            ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            sqlSELECT = sqlSELECT & "               DVND.idNaturezaDespesa "
            sqlSELECT = sqlSELECT & "    WHERE DVSER.cdUnidadeGestora in {inUGAnoAnt} "
            ' Analytic mode applies the same year test as the current block, still comparing
            ' against glbExercicio, with the prior-period bounds. Synthetic mode restricts to the
            ' prior range only.
            If parCarregaAnalitico = True Then
                sqlSELECT = sqlSELECT & " AND ((Year(DVSER.dtMovimento) = " & glbExercicio & " And DVSER.dtMovimento BETWEEN " & funSQLAjustaData(locdtInicioAnt) & " AND " & funSQLAjustaData(locdtFimAnt) & " ) Or (Year(DVSER.dtMovimento) < " & glbExercicio & "))"
                sqlSELECT = sqlSELECT & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
            Else
                sqlSELECT = sqlSELECT & "  AND DVSER.dtmovimento BETWEEN " & funSQLAjustaData(locdtInicioAnt) & " AND " & funSQLAjustaData(locdtFimAnt)
            End If
            sqlSELECT = sqlSELECT & " ) VPQ "
            If parCarregaAnalitico = True Then
                sqlSELECT = sqlSELECT & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
            End If
        End If

        ' T holds the current block, plus the prior block when it was requested.
        sqlSELECT = sqlSELECT & " ) T "

        ' Analytic rows are grouped by nature, empenho, year and movement type. HAVING drops
        ' groups whose current value nets to zero, which also removes groups that have only
        ' prior-year amounts. Ordering puts revenue (1) before expense (2) within each nature.
        If parCarregaAnalitico Then
            sqlSELECT = sqlSELECT & " GROUP BY T.NATUREZAS,T.NREMPENHO ,T.DTANOEMISSAO, T.TIPOMOVIMENTO"
            sqlSELECT = sqlSELECT & " Having SUM(vlVPQ) <> 0 "
            sqlSELECT = sqlSELECT & " ORDER BY T.NATUREZAS,T.TIPOMOVIMENTO,T.DTANOEMISSAO,T.NREMPENHO "
        End If

        ' locDataBasePrefixoSQL is not declared in this function, so its value at call time
        ' decides which database the prior-year tables are read from.
        sqlSELECT = Replace(sqlSELECT, "{dsDataBaseExercicioAnterior}", locDataBasePrefixoSQL)
        ' The If yields 1000 or 1, and Replace substitutes its text, so every {chkMilhares}
        ' becomes "1000" or "1" in all branches.
        sqlSELECT = Replace(sqlSELECT, "{chkMilhares}", If(parMilhares, 1000, 1))

        ' In consolidated mode, both UG lists become a subquery selecting every UnidadeGestora
        ' code below 9998 in the current database. The caller's lists are ignored.
        If parConsolidado Then
            sqlSELECT = Replace(sqlSELECT, "{inUG}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
            sqlSELECT = Replace(sqlSELECT, "{inUGAnoAnt}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
        Else
            sqlSELECT = Replace(sqlSELECT, "{inUG}", parinGrupoUG)
            ' An empty prior-year list falls back to the current list, so the same UGs are
            ' compared across both years.
            If parInUGAnoAnt = "" Then
                sqlSELECT = Replace(sqlSELECT, "{inUGAnoAnt}", parinGrupoUG)
            Else
                sqlSELECT = Replace(sqlSELECT, "{inUGAnoAnt}", parInUGAnoAnt)
            End If
        End If

        ' The result is assigned to the function name, which VB returns on exit.
        fugMontaSQL_VPQ_DesincorporacaoPassivo = sqlSELECT
    End Function

    ''' <summary>
    ''' Builds a year-to-date range ending at a month and delegates to
    ''' fugMontaSQL_VPQ_IncorporacaoPassivo, passing the other parameters through. Optional flags
    ''' left out by the caller arrive with this wrapper's defaults.
    ''' </summary>
    Public Function fugMontaSQL_VPQ_IncorporacaoPassivoPorMes(ByVal parConsolidado As Boolean, ByVal parinGrupoUG As String, ByVal parInUGAnoAnt As String, ByVal pardtMesFinal As Short, ByVal parMilhares As Boolean, Optional ByVal parListaAnoAnterior As String = "1", Optional ByVal parCarregaAnoAnterior As Boolean = False, Optional ByVal parCarregaAnalitico As Boolean = False)
        Dim locdtInicial As Date
        Dim locdtFinal As Date

        ' Month values 13 and 14 both become 12, so those codes cover the full year. Any other
        ' value passes through unchanged.
        If pardtMesFinal = 13 Then
            pardtMesFinal = pardtMesFinal - 1
        ElseIf pardtMesFinal = 14 Then
            pardtMesFinal = pardtMesFinal - 2
        End If

        ' The range always starts on 1 January of glbExercicio.
        locdtInicial = VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio)
        ' The end bound is built from day 1 of the chosen month. For month 2 in 2024, the string
        ' "01/2/2024" goes to fugRetornaUltimoDiaMes, whose Date result closes the range.
        locdtFinal = fugRetornaUltimoDiaMes("01/" & CStr(pardtMesFinal) & "/" & CStr(glbExercicio))

        ' CStr converts the delegate's result to text before this wrapper returns it.
        fugMontaSQL_VPQ_IncorporacaoPassivoPorMes = CStr(fugMontaSQL_VPQ_IncorporacaoPassivo(parConsolidado, parinGrupoUG, parInUGAnoAnt, locdtInicial, locdtFinal, parMilhares, parListaAnoAnterior, parCarregaAnoAnterior, parCarregaAnalitico))
    End Function

End Module

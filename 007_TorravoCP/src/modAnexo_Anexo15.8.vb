' Builds the SQL text for the 'Incorporação do Passivo' line and, by closing month, the query text
' from fugMontaSQL_VPQ_DesincorporacaoAtivo. The main builder concatenates a nested query. An
' inner UNION ALL gathers revenue and expense values from four sources, filtered by unit and
' period. The same four sources can optionally be read again from a prior-year database. The {…}
' placeholders are substituted only at the end. Nothing is executed here; the caller runs the
' returned string, which is a single summary row or an analytic breakdown by nature, commitment,
' emission year and movement type.
Option Strict Off
Option Explicit On

Imports Torravo.GARMETIX.Financeira.Dominio
Imports Torravo.GARMETIX.Financeira.Dados
Imports Torravo.SiafemWeb.PLConstantes

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modAnexo_Anexo15

    '**************************************************************************************
    ' fugMontaSQL_VPQ_IncorporacaoPassivo
    ' Montar SQL busca VPQ Incorporação do Passivo
    '**************************************************************************************
    Public Function fugMontaSQL_VPQ_IncorporacaoPassivo(ByVal parConsolidado As Boolean, ByVal parinGrupoUG As String, ByVal parInUGAnoAnt As String, _
                              ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parMilhares As Boolean, Optional ByVal parListaAnoAnterior As String = "1", Optional ByVal parCarregaAnoAnterior As Boolean = False, Optional ByVal parCarregaAnalitico As Boolean = False)


        ' The function is declared without a return type, so under Option Strict Off it returns
        ' Object holding the String. Unit lists, the scale divisor and the prior-year database
        ' prefix are written as named placeholders and filled in after the whole statement exists.
        ' Dates, by contrast, are written into the text at once through funSQLAjustaData.
        Dim locSql As String
        Dim locDataInicialAnoAnterior As Date
        Dim locDataFinalAnoAnterior As Date

        ' The prior-year window is used only when parCarregaAnoAnterior is True. With the default
        ' "1" it is the whole previous exercise, from the first to the last day of glbExercicio
        ' minus one. Any other value shifts the requested period back one year, so a March-to-June
        ' request compares against March to June of the year before.
        If parListaAnoAnterior = "1" Then
            locDataInicialAnoAnterior = CDate6("01/01/" & (glbExercicio - 1))
            locDataFinalAnoAnterior = CDate6("31/12/" & (glbExercicio - 1))
        Else
            locDataInicialAnoAnterior = DateAdd6("yyyy", -1, parDataInicial)
            locDataFinalAnoAnterior = DateAdd6("yyyy", -1, parDataFinal)
        End If


        ' The outer level runs over derived table T. In summary mode there is no GROUP BY, so
        ' every row collapses into one row with the fixed description and the two totals. In
        ' analytic mode the detail columns come first and become the grouping keys at the end.
        locSql = " SELECT "
        If parCarregaAnalitico Then
            ' SUM(DISTINCT …) adds each distinct value only once per group. Two rows in the same
            ' group carrying an equal amount therefore contribute that amount a single time.
            locSql = locSql & "T.NATUREZAS,T.NREMPENHO ,T.DTANOEMISSAO, T.TIPOMOVIMENTO,SUM(DISTINCT T.VLDEDRENUNCIA) AS VLDEDRENUNCIA,SUM(DISTINCT T.VLEMLIQUIDACAO) AS VLEMLIQUIDACAO,SUM(DISTINCT T.APAGAR) AS APAGAR ,SUM(DISTINCT T.VLPAGO) as VLPAGO,"
        End If
        locSql = locSql & "  'Incorporação do Passivo' AS Descricao "
        locSql = locSql & "  ,SUM(vlVPQ) AS vlVPQ "
        ' vlVPQAnterior stays zero unless the prior-year block is appended, because the
        ' current-year subquery emits a literal 0 for it.
        locSql = locSql & "  ,SUM(vlVPQAnterior) AS vlVPQAnterior "

        locSql = locSql & " FROM ( "
        ' The current-year subquery scales VALOR from the union below and sums it into vlVPQ. In
        ' analytic mode it also re-sums the detail amounts per key.
        locSql = locSql & " SELECT  "
        If parCarregaAnalitico Then
            locSql = locSql & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,COALESCE (Sum (vlDedRenuncia), 0) AS vlDedRenuncia,COALESCE (Sum (vlEmLiquidacao), 0) AS vlEmLiquidacao,COALESCE (Sum (APagar), 0) AS APagar,COALESCE (Sum (VLPAGO), 0) VLPAGO,"
        End If
        locSql = locSql & "  Sum( "
        ' {chkMilhares} later becomes 1 or 1000. With 1, the CASE returns VALOR untouched. With
        ' 1000, FLOOR rounds toward minus infinity, e.g. 12345.67 gives 12 and -1500 gives -2. The
        ' scaling is applied to each union row before the SUM (one row per source in summary
        ' mode), so a total in thousands is a sum of floored pieces.
        locSql = locSql & "  CASE WHEN {chkMilhares} = 1 THEN "
        locSql = locSql & "          VALOR "
        locSql = locSql & "     ELSE   "
        locSql = locSql & "          FLOOR(VALOR/{chkMilhares}) "
        locSql = locSql & "     END) AS vlVPQ "

        locSql = locSql & "  ,0 AS vlVPQAnterior "
        locSql = locSql & " FROM "
        locSql = locSql & "   ( "

        ' Source 1 is revenue: net collected revenue for natures in subject group 49. In analytic
        ' mode rows are tagged TIPOMOVIMENTO 1, carry the revenue nature code and the constant
        ' '000000' as commitment number, and sum vlDedRenuncia. The expense-only columns are
        ' literal zeros so all four UNION ALL branches line up column for column.
        locSql = locSql & " SELECT "
        If parCarregaAnalitico Then
            locSql = locSql & " DVNR.cdNaturezaReceita NATUREZAS,'000000' NREMPENHO,QSR.dtAnoEmissao,1 TIPOMOVIMENTO,"
            locSql = locSql & " Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO,"
        End If
        ' In summary mode this aggregate has no GROUP BY, so it still yields one row when nothing
        ' matches, and Coalesce turns that empty SUM into 0.
        locSql = locSql & "  Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
        locSql = locSql & "  FROM "
        locSql = locSql & "  QuerySaldoReceita QSR"
        If parCarregaAnalitico Then
            locSql = locSql & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita"
        End If
        ' Taking DISTINCT nature ids from the group table keeps a nature listed there more than
        ' once from multiplying the revenue rows.
        locSql = locSql & "  INNER JOIN (SELECT DISTINCT idnaturezaReceita "
        locSql = locSql & "  FROM "
        locSql = locSql & "  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
        locSql = locSql & "  WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdgrupoAssunto = " & 49 & ") AS "
        locSql = locSql & "                                         DATAVIEW_GRUPO_ASSUNTO "
        locSql = locSql & "       ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "

        ' The unit and period filters sit in the ON clause of this inner join instead of a WHERE.
        ' For an inner join, that keeps the same rows.
        locSql = locSql & "      AND QSR.cdUnidadeGestora in {inUG} "
        locSql = locSql & "      AND QSR.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        If parCarregaAnalitico Then
            locSql = locSql & "   GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao "
        End If

        ' Source 2 is current-year expense balances from DATAVIEW_SALDO_DESPESA.
        locSql = locSql & "   UNION ALL "
        locSql = locSql & " SELECT "
        If parCarregaAnalitico Then
            locSql = locSql & " DVND.cdnaturezadespesa NATUREZAS,DVSD.NREMPENHO,DVSD.dtAnoEmissao,2 TIPOMOVIMENTO,"
            locSql = locSql & " 0  vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) APagar, COALESCE(SUM(vlPagoMenosEstorno),0) VLPAGO,"
        End If
        ' Paid is subtracted and added back, so the expression equals in-liquidation minus
        ' liquidated-from-in-liquidation plus liquidated. For example, 100, 40, liquidated 300 and
        ' paid 250 give 60 + 50 + 250 = 360.
        locSql = locSql & "  Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) + ( "
        locSql = locSql & "  Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
        locSql = locSql & "  Coalesce(Sum(vlPagoMenosEstorno), 0) AS Valor "
        locSql = locSql & "  FROM "
        locSql = locSql & "  DATAVIEW_SALDO_DESPESA DVSD"
        locSql = locSql & "     INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DDDS "
        ' A balance row is mapped to its nature through the secondary expense code when that code
        ' is greater than zero, and otherwise through its own code. The match is always made
        ' within the same unit.
        locSql = locSql & "       ON DDDS.cdDespesa = CASE WHEN DVSD.cdDespesaSecundaria > 0 "
        locSql = locSql & "                                                         THEN "
        locSql = locSql & "                                                           DVSD.cdDespesaSecundaria "
        locSql = locSql & "                                                           ELSE DVSD.cdDespesa "
        locSql = locSql & "                                                         END "
        locSql = locSql & "          AND DDDS.cdUnidadeGestora = DVSD.cdUnidadeGestora "

        locSql = locSql & "     INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        locSql = locSql & "       ON DVND.idNaturezaDespesa = DDDS.idNaturezaDespesa "

        ' Only natures in subject group 53 count. The same group filter is repeated in every
        ' expense branch, current and prior year.
        locSql = locSql & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa "
        locSql = locSql & "  FROM "
        locSql = locSql & "  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        locSql = locSql & "  WHERE  cdgrupoAssunto = " & 53 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        locSql = locSql & "       ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        locSql = locSql & "          DVND.idNaturezaDespesa "
        locSql = locSql & "   WHERE  DVSD.cdUnidadeGestora in {inUG} "
        locSql = locSql & "      AND DVSD.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        If parCarregaAnalitico Then
            locSql = locSql & " GROUP BY DVND.cdnaturezadespesa,DVSD.NREMPENHO,DVSD.dtAnoEmissao "
        End If
        ' Source 3 is restos a pagar. The nature is the commitment's idNaturezaDespesaRestos,
        ' found by joining EMPENHO on unit, emission year and commitment number.
        locSql = locSql & "    UNION ALL "
        locSql = locSql & " SELECT "
        If parCarregaAnalitico Then
            locSql = locSql & " DVND.cdNaturezaDespesa NATUREZAS,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao,2 TIPOMOVIMENTO,"
            locSql = locSql & " 0 vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO,"
        End If
        ' Subtracting and re-adding vlPagoNaoProcessado leaves liquidation net of reversal. For
        ' example, 500 liquidated, 50 reversed and 200 paid give 450 - 200 + 200 = 450. In
        ' analytic mode this branch adds zeros to the detail amounts and feeds only vlVPQ.
        locSql = locSql & "  Coalesce(Sum(vlLiquidacao-vlEstornoLiquidacao), 0) - Coalesce(Sum((vlPagoNaoProcessado)), 0) + "
        locSql = locSql & "  Coalesce(Sum((vlPagoNaoProcessado)), 0) "
        locSql = locSql & "  AS VALOR "
        locSql = locSql & "  FROM "
        locSql = locSql & "  QuerySaldoRestosAPagar QSRAP"
        locSql = locSql & "  INNER JOIN EMPENHO "
        locSql = locSql & "        ON EMPENHO.cdUnidadeGestora = QSRAP.cdUnidadeGestora "
        locSql = locSql & "           AND EMPENHO.dtAnoEmissao = QSRAP.dtAnoEmissao "
        locSql = locSql & "           AND EMPENHO.nrEmpenho = QSRAP.nrEmpenho "
        locSql = locSql & "      INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        locSql = locSql & "        ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos "
        locSql = locSql & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa "
        locSql = locSql & "  FROM "
        locSql = locSql & "  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        locSql = locSql & "  WHERE  cdgrupoAssunto = " & 53 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        locSql = locSql & "        ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        locSql = locSql & "           DVND.idNaturezaDespesa "
        locSql = locSql & "    WHERE  QSRAP.cdUnidadeGestora in {inUG} "
        locSql = locSql & "       AND QSRAP.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        If parCarregaAnalitico Then
            locSql = locSql & " GROUP BY DVND.cdNaturezaDespesa,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao"
        End If
        ' Source 4 is restos commitment balances. Their nature is also taken from
        ' EMPENHO.idNaturezaDespesaRestos.
        locSql = locSql & " UNION ALL "
        locSql = locSql & " SELECT "
        If parCarregaAnalitico Then
            locSql = locSql & " DVND.cdnaturezadespesa NATUREZAS,DVSER.NREMPENHO,DVSER.dtAnoEmissao,2 TIPOMOVIMENTO,"
            locSql = locSql & " 0 vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho),0) APagar,"
            ' VLPAGO adds payments plus retentions only for rows whose dtAnoMovimento equals what
            ' dbo.Fc_dtanomovimento() returns. Every other row adds 0.
            locSql = locSql & " COALESCE (Sum ( CASE WHEN dtAnoMovimento = dbo.Fc_dtanomovimento () THEN vlpagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END ), 0) AS VLPAGO,"
        End If
        ' Only the amount still in liquidation, net of what was liquidated from it, enters VALOR
        ' here.
        locSql = locSql & "  COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) AS VALOR "
        locSql = locSql & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS DVSER"
        locSql = locSql & "  INNER JOIN EMPENHO "
        locSql = locSql & "       ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
        locSql = locSql & "      AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
        locSql = locSql & "      AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
        locSql = locSql & "    INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        locSql = locSql & "            ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "
        locSql = locSql & " INNER JOIN (SELECT * FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        locSql = locSql & "  WHERE cdgrupoAssunto = " & 53 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
        locSql = locSql & "            ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        locSql = locSql & "               DVND.idNaturezaDespesa "
        ' Analytic mode widens this filter to every movement from years before glbExercicio as
        ' well as the requested period. Those older rows also feed vlVPQ. Summary mode uses the
        ' requested period alone.
        If parCarregaAnalitico Then
            locSql = locSql & " Where (DVSER.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal) & "  Or (Year(DVSER.dtMovimento) < " & glbExercicio & "))"
        Else
            locSql = locSql & "    WHERE DVSER.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        End If
        locSql = locSql & "      AND DVSER.cdUnidadeGestora in {inUG} "
        If parCarregaAnalitico Then
            locSql = locSql & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
        End If
        ' This closes the current-year union as VPQ. In analytic mode it is regrouped on the four
        ' detail keys, so the same nature, commitment, year and type coming from different sources
        ' merge into one row.
        locSql = locSql & " ) VPQ "
        If parCarregaAnalitico Then
            locSql = locSql & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
        End If

        'Só busca ano Anterior se pedir
        If parCarregaAnoAnterior Then

            ' The prior-year half repeats the four sources. It reads them from the database named
            ' by {dsDataBaseExercicioAnterior} and filters them by {inUGAnoAnt} and the prior-year
            ' window. It puts the results in vlVPQAnterior with a literal 0 in vlVPQ, so the outer
            ' SUMs keep the two years apart.
            locSql = locSql & " UNION ALL "

            locSql = locSql & " SELECT  "
            If parCarregaAnalitico Then
                locSql = locSql & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,"
                locSql = locSql & " COALESCE (Sum (vlDedRenuncia), 0) AS vlDedRenuncia,COALESCE (Sum (vlEmLiquidacao), 0) AS vlEmLiquidacao,COALESCE (Sum (APagar), 0) AS APagar,COALESCE (Sum (VLPAGO), 0) AS VLPAGO,"
            End If
            locSql = locSql & "  0 AS vlVPQ "

            locSql = locSql & "  ,Sum( "
            locSql = locSql & "  CASE WHEN {chkMilhares} = 1 THEN "
            locSql = locSql & "          VALOR "
            locSql = locSql & "     ELSE   "
            locSql = locSql & "          FLOOR(VALOR/{chkMilhares}) "
            locSql = locSql & "     END) AS vlVPQAnterior    "
            locSql = locSql & " FROM "
            locSql = locSql & "   ( "

            locSql = locSql & " SELECT "
            If parCarregaAnalitico Then
                locSql = locSql & " DVNR.cdNaturezaReceita NATUREZAS,QSR.NREMPENHO,QSR.dtAnoEmissao,1 TIPOMOVIMENTO,"
                locSql = locSql & " Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO, "
            End If
            locSql = locSql & "  Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
            locSql = locSql & "  FROM "
            locSql = locSql & "  {dsDataBaseExercicioAnterior}.dbo.QuerySaldoReceita QSR"
            If parCarregaAnalitico Then
                ' This nature lookup has no database prefix, so revenue nature codes come from the
                ' current database's DATAVIEW_NATUREZA_RECEITA.
                locSql = locSql & "  INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita"
            End If
            locSql = locSql & "  INNER JOIN (SELECT DISTINCT idnaturezaReceita"
            locSql = locSql & "  FROM "
            locSql = locSql & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
            locSql = locSql & "  WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdgrupoAssunto = " & 49 & ") AS "
            locSql = locSql & "                                         DATAVIEW_GRUPO_ASSUNTO "
            locSql = locSql & "       ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "

            ' From here on the prior-year unit list and dates apply instead of the current ones.
            locSql = locSql & "      AND QSR.cdUnidadeGestora in {inUGAnoAnt} "
            locSql = locSql & "      AND QSR.dtmovimento BETWEEN " & funSQLAjustaData(locDataInicialAnoAnterior) & " AND " & funSQLAjustaData(locDataFinalAnoAnterior)
            locSql = locSql & "       "
            If parCarregaAnalitico Then
                locSql = locSql & " GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao"
            End If

            locSql = locSql & "   UNION ALL "
            locSql = locSql & " SELECT "
            If parCarregaAnalitico Then
                locSql = locSql & " DVND.cdnaturezadespesa NATUREZAS,DVSD.NREMPENHO,DVSD.dtAnoEmissao,2 TIPOMOVIMENTO,"
                locSql = locSql & " 0  vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) APagar, COALESCE(SUM(vlPagoMenosEstorno),0) VLPAGO,"
            End If
            locSql = locSql & "  Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) + ( "
            locSql = locSql & "  Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
            locSql = locSql & "  Coalesce(Sum(vlPagoMenosEstorno), 0) AS Valor "
            locSql = locSql & "  FROM "
            locSql = locSql & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_DESPESA DVSD"
            locSql = locSql & "     INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA DDDS "
            locSql = locSql & "       ON DDDS.cdDespesa = CASE WHEN DVSD.cdDespesaSecundaria > 0 "
            locSql = locSql & "                                                         THEN "
            locSql = locSql & "                                                           DVSD.cdDespesaSecundaria "
            locSql = locSql & "                                                           ELSE DVSD.cdDespesa "
            locSql = locSql & "                                                         END "
            locSql = locSql & "          AND DDDS.cdUnidadeGestora = DVSD.cdUnidadeGestora "
            locSql = locSql & "     INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            locSql = locSql & "       ON DVND.idNaturezaDespesa = DDDS.idNaturezaDespesa "

            locSql = locSql & " INNER JOIN (SELECT DISTINCT IDnaturezaDespesa  "
            locSql = locSql & "  FROM "
            locSql = locSql & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            locSql = locSql & "  WHERE  cdgrupoAssunto = " & 53 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            locSql = locSql & "       ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            locSql = locSql & "          DVND.idNaturezaDespesa "
            locSql = locSql & "   WHERE  DVSD.cdUnidadeGestora in {inUGAnoAnt} "
            locSql = locSql & "            AND DVSD.dtmovimento BETWEEN " & funSQLAjustaData(locDataInicialAnoAnterior) & " AND " & funSQLAjustaData(locDataFinalAnoAnterior)

            If parCarregaAnalitico Then
                locSql = locSql & " GROUP BY DVND.cdnaturezadespesa,DVSD.NREMPENHO,DVSD.dtAnoEmissao "
            End If


            locSql = locSql & "    UNION ALL "
            locSql = locSql & " SELECT "
            If parCarregaAnalitico Then
                locSql = locSql & " DVND.cdNaturezaDespesa NATUREZAS,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao,2 TIPOMOVIMENTO,"
                locSql = locSql & " 0 vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO,"
            End If
            locSql = locSql & "  Coalesce(Sum(vlLiquidacao-vlEstornoLiquidacao), 0) - Coalesce(Sum((vlPagoNaoProcessado)), 0) + "
            locSql = locSql & "  Coalesce(Sum((vlPagoNaoProcessado)), 0) "
            locSql = locSql & "  AS VALOR "
            locSql = locSql & "  FROM "
            locSql = locSql & "  {dsDataBaseExercicioAnterior}.dbo.QuerySaldoRestosAPagar QSRAP"
            locSql = locSql & "  INNER JOIN {dsDataBaseExercicioAnterior}.dbo.EMPENHO "
            locSql = locSql & "        ON EMPENHO.cdUnidadeGestora = QSRAP.cdUnidadeGestora "
            locSql = locSql & "           AND EMPENHO.dtAnoEmissao = QSRAP.dtAnoEmissao "
            locSql = locSql & "           AND EMPENHO.nrEmpenho = QSRAP.nrEmpenho "
            locSql = locSql & "      INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            locSql = locSql & "        ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos "
            locSql = locSql & " INNER JOIN (SELECT "
            locSql = locSql & "  * "
            locSql = locSql & "  FROM "
            locSql = locSql & "  {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            locSql = locSql & "  WHERE  cdgrupoAssunto = " & 53 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            locSql = locSql & "        ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            locSql = locSql & "           DVND.idNaturezaDespesa "
            locSql = locSql & "    WHERE  QSRAP.cdUnidadeGestora in {inUGAnoAnt} "
            locSql = locSql & "      AND QSRAP.dtmovimento BETWEEN " & funSQLAjustaData(locDataInicialAnoAnterior) & " AND " & funSQLAjustaData(locDataFinalAnoAnterior)
            If parCarregaAnalitico Then
                locSql = locSql & " GROUP BY DVND.cdNaturezaDespesa,QSRAP.NREMPENHO,QSRAP.dtAnoEmissao"
            End If

            locSql = locSql & " UNION ALL "
            locSql = locSql & " SELECT "

            If parCarregaAnalitico Then
                locSql = locSql & " DVND.cdnaturezadespesa NATUREZAS,DVSER.NREMPENHO,DVSER.dtAnoEmissao,2 TIPOMOVIMENTO,"

                locSql = locSql & " 0 vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho),0) APagar,"
                locSql = locSql & " COALESCE (Sum ( CASE WHEN dtAnoMovimento = dbo.Fc_dtanomovimento () THEN vlpagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END ), 0) AS VLPAGO,"
            End If
            locSql = locSql & " COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) AS VALOR "
            locSql = locSql & "  FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_EMPENHO_RESTOS DVSER"
            locSql = locSql & "  INNER JOIN {dsDataBaseExercicioAnterior}.dbo.EMPENHO "
            locSql = locSql & "       ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
            locSql = locSql & "      AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
            locSql = locSql & "      AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
            locSql = locSql & "    INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            locSql = locSql & "            ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "
            locSql = locSql & " INNER JOIN (SELECT * FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            locSql = locSql & "  WHERE cdgrupoAssunto = " & 53 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
            locSql = locSql & "            ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
            locSql = locSql & "               DVND.idNaturezaDespesa "
            locSql = locSql & "    WHERE DVSER.cdUnidadeGestora in {inUGAnoAnt} "
            If parCarregaAnalitico Then
                ' Analytic prior-year restos keep two kinds of rows: those dated in the year equal
                ' to glbExercicio that also fall in the prior-year window, and all rows from
                ' earlier years. Summary mode keeps only the prior-year window.
                locSql = locSql & " AND ((Year(DVSER.dtMovimento) = " & glbExercicio & " And DVSER.dtMovimento BETWEEN " & funSQLAjustaData(locDataInicialAnoAnterior) & " AND " & funSQLAjustaData(locDataFinalAnoAnterior) & " ) Or (Year(DVSER.dtMovimento) < " & glbExercicio & "))"
                locSql = locSql & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
            Else
                locSql = locSql & "      AND DVSER.dtmovimento BETWEEN " & funSQLAjustaData(locDataInicialAnoAnterior) & " AND " & funSQLAjustaData(locDataFinalAnoAnterior)
            End If
            locSql = locSql & " ) VPQ "
            If parCarregaAnalitico Then
                locSql = locSql & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
            End If

        End If
        ' This closes derived table T around the current-year block and, when requested, the
        ' prior-year block.
        locSql = locSql & " ) T "

        'OBS: Sempre Somar e agrupar, pois para evitar repetição TIPOMOVIMENTO = 1, em alguns casos 
        '     foi necessário somar o valor e agrupar a natureza, para considerar somente uma vez

        If parCarregaAnalitico Then

            locSql = locSql & " GROUP BY T.NATUREZAS,T.NREMPENHO ,T.DTANOEMISSAO, T.TIPOMOVIMENTO"

            ' HAVING drops keys whose current-year total is zero, so a key with only prior-year
            ' value is left out of the analytic list.
            locSql = locSql & " Having SUM(vlVPQ) <> 0 "
            ' Within the same nature code, revenue rows (type 1) sort before expense rows (type
            ' 2), then rows are ordered by emission year and commitment.
            locSql = locSql & " ORDER BY T.NATUREZAS,T.TIPOMOVIMENTO,T.DTANOEMISSAO,T.NREMPENHO "
        End If

        ' Substitution replaces every occurrence, with case-sensitive binary compare. The prefix
        ' comes from locDataBasePrefixoSQL, which this function does not set. Without the
        ' prior-year block the placeholder never appears, and this call changes nothing.
        locSql = Replace(locSql, "{dsDataBaseExercicioAnterior}", locDataBasePrefixoSQL, 1, -1, vbBinaryCompare) 'NOVO
        ' parMilhares selects the divisor used in both CASE expressions: 1000 yields values in
        ' thousands, and 1 leaves them as stored.
        locSql = Replace(locSql, "{chkMilhares}", If(parMilhares, 1000, 1), 1, -1, vbBinaryCompare)


        ' Replacing {inUG} cannot touch {inUGAnoAnt}, because the closing brace follows 'inUG'
        ' only in the first. The order of these replacements therefore does not matter.
        If parConsolidado Then
            ' -- ATENÇÃO!!!
            ' -- Devido a problemas de performance, reescrevi o select para pegar todas as UGs com código abaixo das Unidades Especiais de Ativo Imobilizado em Andamento....
            locSql = Replace(locSql, "{inUG}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)", 1, -1, vbBinaryCompare)
            locSql = Replace(locSql, "{inUGAnoAnt}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)", 1, -1, vbBinaryCompare)
        Else
            ' The caller's text is pasted verbatim after IN, so it must already be a parenthesised
            ' list or subquery such as "(1,2)". An empty string would leave IN with nothing after
            ' it.
            locSql = Replace(locSql, "{inUG}", parinGrupoUG, 1, -1, vbBinaryCompare)
            ' An empty prior-year list falls back to the current one, so both years filter on the
            ' same units.
            If parInUGAnoAnt = "" Then
                locSql = Replace(locSql, "{inUGAnoAnt}", parinGrupoUG, 1, -1, vbBinaryCompare)
            Else
                locSql = Replace(locSql, "{inUGAnoAnt}", parInUGAnoAnt, 1, -1, vbBinaryCompare)
            End If
        End If

        Return locSql
    End Function
    ''' <summary>
    ''' This month-based wrapper turns a closing month of the exercise into a period from the start
    ''' of the year to the end of that month. It forwards every other argument unchanged to
    ''' fugMontaSQL_VPQ_DesincorporacaoAtivo and returns that function's SQL.
    ''' </summary>
    Public Function fugMontaSQL_VPQ_DesincorporacaoAtivoPorMes(ByVal parConsolidado As Boolean, ByVal parinGrupoUG As String, ByVal parInUGAnoAnt As String,
                                                    ByVal pardtMesFinal As Short, ByVal parMilhares As Boolean,
                                                    ByVal parListaPerdaGanho As Boolean, ByVal parListaIntraOFSS As Boolean,
                                                    Optional ByVal parListaAnoAnterior As String = "1", Optional ByVal parCarregaAnoAnterior As Boolean = False, Optional ByVal parCarregaAnalitico As Boolean = False) As String

        Dim dtDataInicial As Date
        Dim dtDataFinal As Date

        ' Months 13 and 14 both fold to 12, e.g. 14 - 2 = 12, so they end on the last day of
        ' December like month 12. The parameter is ByVal, so only the local copy changes.
        If pardtMesFinal = 13 Then
            pardtMesFinal = pardtMesFinal - 1
        ElseIf pardtMesFinal = 14 Then
            pardtMesFinal = pardtMesFinal - 2
        End If
        ' The period always starts on the first of January of glbExercicio, so the result covers
        ' the year to date.
        dtDataInicial = CDate6("01/01/" & glbExercicio)
        ' This builds the first day of the chosen month, and fugRetornaUltimoDiaMes moves it to
        ' that month's last day.
        dtDataFinal = fugRetornaUltimoDiaMes(CDate("01/" & pardtMesFinal & "/" & glbExercicio))

        Return fugMontaSQL_VPQ_DesincorporacaoAtivo(parConsolidado, parinGrupoUG, parInUGAnoAnt, dtDataInicial, dtDataFinal, parMilhares, parListaPerdaGanho,
                                                         parListaIntraOFSS, parListaAnoAnterior, parCarregaAnoAnterior, parCarregaAnalitico)

    End Function
End Module

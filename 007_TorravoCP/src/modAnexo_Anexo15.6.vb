' Builds SQL Server query text for the "Incorporação do Ativo" figure, plus a month-based entry
' point that turns a month number into a date range for the liability query builder. The main
' builder concatenates one string in stages: a current-period part that unions receipts, expense
' balances and unprocessed carried-over commitments, and, on request, a previous-year part read
' through a database prefix. While building, it writes placeholders ({inUG}, {inUGAnoAnt},
' {chkMilhares}, {dsDataBaseExercicioAnterior}) and fills them only at the very end. Dates come
' from the parameters and the shared glbExercicio value, and the prefix from
' locDataBasePrefixoSQL. The analytic flag adds detail columns and GROUP BY clauses at each level,
' and the same branch must be taken at every level for the SQL to stay consistent.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary


Partial Public Module modAnexo_Anexo15
    Public Function fugMontaSQL_VPQ_IncorporacaoAtivo(ByVal parConsolidado As Boolean, ByVal parinGrupoUG As String, ByVal parInUGAnoAnt As String, ByVal parDataInicial As Date, ByVal parDataFinal As Date,
                                                      ByVal parMilhares As Boolean,
                                                  Optional ByVal parListaAnoAnterior As String = "1",
                                                  Optional ByVal parCarregaAnoAnterior As Boolean = False, Optional ByVal parCarregaAnalitico As Boolean = False) As String

        Dim varSQL As String
        Dim varDataInicialAnoAnterior As Date
        Dim varDataFinalAnoAnterior As Date
        ' "1" compares against the whole previous exercise (1 January to 31 December of
        ' glbExercicio - 1); any other value shifts the caller's own range back one year, so a
        ' range from the first of March to the end of May becomes those same days one year
        ' earlier.
        If parListaAnoAnterior = "1" Then
            varDataInicialAnoAnterior = VB6Methods.CDate6("01/01/" & (glbExercicio - 1))
            varDataFinalAnoAnterior = VB6Methods.CDate6("31/12/" & (glbExercicio - 1))
        Else
            varDataInicialAnoAnterior = VB6VariantMethods.DateAdd6("yyyy", -1, parDataInicial)
            varDataFinalAnoAnterior = VB6VariantMethods.DateAdd6("yyyy", -1, parDataFinal)
        End If

        ' The outer SELECT reads derived table T. Without the analytic flag it has SUMs and no
        ' GROUP BY, so it always returns exactly one row, and the sums are NULL when no source
        ' rows match.
        varSQL = " SELECT  "
        If parCarregaAnalitico Then
            varSQL = varSQL & "  T.NATUREZAS "
            varSQL = varSQL & " ,T.NREMPENHO "
            varSQL = varSQL & " ,T.DTANOEMISSAO "
            varSQL = varSQL & " ,T.TIPOMOVIMENTO "
            varSQL = varSQL & " ,SUM(T.VLDEDRENUNCIA) AS VLDEDRENUNCIA "
            varSQL = varSQL & " ,SUM(T.VLEMLIQUIDACAO) AS VLEMLIQUIDACAO "
            varSQL = varSQL & " ,SUM(T.APAGAR) AS APAGAR  "
            varSQL = varSQL & " ,SUM(T.VLPAGO) as VLPAGO "
            ' Every analytic column block ends with a trailing comma because the fixed columns are
            ' appended right after it; if the comma is dropped here or in the matching blocks
            ' further down, the generated SQL no longer parses.
            varSQL = varSQL & " , "
        End If
        ' The description is a constant label, so in summary mode the single result row carries
        ' this text with the two totals.
        varSQL = varSQL & "  'Incorporação do Ativo' AS Descricao "
        varSQL = varSQL & "  ,SUM(vlVPQ) AS vlVPQ "
        varSQL = varSQL & "  ,SUM(vlVPQAnterior) AS vlVPQAnterior "
        varSQL = varSQL & " FROM ( "
        varSQL = varSQL & "        SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & "              NATUREZAS "
            varSQL = varSQL & "             ,NREMPENHO "
            varSQL = varSQL & "             ,dtAnoEmissao "
            varSQL = varSQL & "             ,TIPOMOVIMENTO "
            varSQL = varSQL & "             ,COALESCE(SUM(vlDedRenuncia), 0) AS vlDedRenuncia"
            varSQL = varSQL & "             ,COALESCE(SUM(vlEmLiquidacao), 0) AS vlEmLiquidacao"
            varSQL = varSQL & "             ,COALESCE(SUM(APagar), 0) AS APagar"
            varSQL = varSQL & "             ,COALESCE(SUM(vlPago), 0) VLPAGO"
            varSQL = varSQL & "             , "
        End If
        ' The current-period branch fills vlVPQ and puts 0 in vlVPQAnterior, and the previous-year
        ' branch does the opposite, so the outer SUM can merge both periods into one row per
        ' group. With milhares on, {chkMilhares} becomes 1000 and a VALOR of 12345 yields
        ' FLOOR(12345/1000) = 12.
        varSQL = varSQL & "                 SUM( "
        varSQL = varSQL & "                       CASE WHEN {chkMilhares} = 1 THEN "
        varSQL = varSQL & "                          VALOR "
        varSQL = varSQL & "                       ELSE   "
        varSQL = varSQL & "                          FLOOR(VALOR/{chkMilhares}) "
        varSQL = varSQL & "                       END) AS vlVPQ "
        varSQL = varSQL & "                ,0 AS vlVPQAnterior "
        varSQL = varSQL & "        FROM "
        varSQL = varSQL & "              ( "
        ' First source: net collected receipts, limited to revenue natures that belong to subject
        ' group 47.
        varSQL = varSQL & "                 SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & "                       DVNR.cdNaturezaReceita NATUREZAS "
            ' Receipts have no commitment number, so the analytic column takes a fixed text, and
            ' TIPOMOVIMENTO 1 marks receipt rows against 2 for expense rows.
            varSQL = varSQL & "                      ,'000000' NREMPENHO "
            varSQL = varSQL & "                      ,QSR.dtAnoEmissao "
            varSQL = varSQL & "                      ,1 TIPOMOVIMENTO "
            varSQL = varSQL & "                      ,Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia "
            varSQL = varSQL & "                      ,0 vlEmLiquidacao "
            varSQL = varSQL & "                      ,0 APagar "
            varSQL = varSQL & "                      ,0 VLPAGO "
            varSQL = varSQL & "                      , "
        End If
        varSQL = varSQL & "                          Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
        varSQL = varSQL & "                 FROM QuerySaldoReceita QSR "
        If parCarregaAnalitico Then
            varSQL = varSQL & "              INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita "
        End If
        ' DISTINCT keeps a nature listed more than once in group 47 from multiplying receipt rows.
        ' Because this is an inner join, the UG and date conditions placed in the ON clause filter
        ' rows the same way a WHERE clause would.
        varSQL = varSQL & "                 INNER JOIN (SELECT DISTINCT idnaturezaReceita"
        varSQL = varSQL & "                             FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
        varSQL = varSQL & "                             WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdGrupoAssunto = " & 47 & ") AS DATAVIEW_GRUPO_ASSUNTO "
        varSQL = varSQL & "                 ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "
        varSQL = varSQL & "                                                           AND QSR.cdUnidadeGestora in {inUG} "
        varSQL = varSQL & "                                                           AND QSR.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        If parCarregaAnalitico Then
            varSQL = varSQL & "              GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao "
        End If
        ' Second source: current-year expense balances for natures in subject group 51.
        varSQL = varSQL & "   UNION ALL "
        varSQL = varSQL & "  SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & "     DVND.cdnaturezadespesa NATUREZAS "
            varSQL = varSQL & "    ,DVSD.NREMPENHO "
            varSQL = varSQL & "    ,DVSD.dtAnoEmissao "
            varSQL = varSQL & "    ,2 TIPOMOVIMENTO "
            varSQL = varSQL & "    ,0 AS vlDedRenuncia "
            varSQL = varSQL & "    ,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) AS vlEmLiquidacao "
            varSQL = varSQL & "    ,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) AS APagar "
            varSQL = varSQL & "    ,COALESCE(SUM(vlPagoMenosEstorno),0) AS vlPago "
            varSQL = varSQL & "    , "
        End If
        ' Per group, Valor = (em liquidação − liquidado com em liquidação) + (liquidado − pago) +
        ' pago, which reduces to the first difference plus liquidado. For example, 100 em
        ' liquidação, 40 of it liquidated, 70 liquidated and 50 paid gives 60 + 20 + 50 = 130.
        varSQL = varSQL & "        Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) + ( "
        varSQL = varSQL & "        Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
        varSQL = varSQL & "        Coalesce "
        varSQL = varSQL & "        (Sum(vlPagoMenosEstorno), 0) AS Valor "
        varSQL = varSQL & "  FROM DATAVIEW_SALDO_DESPESA DVSD "
        varSQL = varSQL & " INNER JOIN dataview_despesa_despesasecundaria ddds"
        ' The expense is matched to the record of its secondary expense code when that code is
        ' above zero, and otherwise to the main code, always within the same managing unit.
        varSQL = varSQL & "            ON ddds.cddespesa = CASE"
        varSQL = varSQL & "                                  WHEN dvsd.cddespesasecundaria > 0 THEN dvsd.cddespesasecundaria"
        varSQL = varSQL & "                                  ELSE dvsd.cdDespesa"
        varSQL = varSQL & "                                END"
        varSQL = varSQL & "           AND DVSD.cdUnidadeGestora = ddds.cdUnidadeGestora"
        varSQL = varSQL & "  INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND ON ddds.idNaturezaDespesa = DVND.idNaturezaDespesa "
        varSQL = varSQL & "  WHERE  DVSD.cdUnidadeGestora in {inUG} "
        varSQL = varSQL & "     AND DVSD.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        ' EXISTS checks membership in group 51 without adding rows, so a nature mapped to the
        ' group more than once does not double the sums.
        varSQL = varSQL & "     AND EXISTS (SELECT TOP 1 1 FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
        varSQL = varSQL & "                 WHERE cdGrupoAssunto = " & 51
        varSQL = varSQL & "                   AND DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = DVND.idNaturezaDespesa) "

        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa "
            varSQL = varSQL & "         ,DVSD.nrEmpenho "
            varSQL = varSQL & "         ,DVSD.dtAnoEmissao "
        End If
        ' Third source: balances of carried-over commitments, whose nature comes from the
        ' commitment's idNaturezaDespesaRestos rather than from the expense record.
        varSQL = varSQL & " UNION ALL "
        varSQL = varSQL & " SELECT "
        If parCarregaAnalitico Then
            varSQL = varSQL & " DVND.cdnaturezadespesa NATUREZAS,DVSER.NREMPENHO,DVSER.dtAnoEmissao,2 TIPOMOVIMENTO,"
            varSQL = varSQL & " 0 vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(vlLiquidadoPosicaoEmpenho - vlPagoPosicaoEmpenho),0) APagar,"
            varSQL = varSQL & " COALESCE (Sum ( CASE WHEN dtAnoMovimento = dbo.Fc_dtanomovimento () THEN vlpagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END ), 0) AS VLPAGO,"
        End If
        ' Liquidated amounts count only for rows whose movement year equals
        ' dbo.fc_dtanoMovimento() and whose net cancellation is zero. The outer COALESCE wraps the
        ' sum of both SUMs, so a NULL from either one turns the whole value into 0.
        varSQL = varSQL & " COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) + "
        varSQL = varSQL & "                 SUM(CASE WHEN dtAnoMovimento = dbo.fc_dtanoMovimento() AND vlCancelamentoRestosMenosEstorno =0 THEN vlLiquidadoMenosEstorno ELSE 0 END)"
        varSQL = varSQL & "                 , 0) AS VALOR "
        varSQL = varSQL & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS DVSER"
        varSQL = varSQL & "  INNER JOIN EMPENHO "
        varSQL = varSQL & "       ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
        varSQL = varSQL & "      AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
        varSQL = varSQL & "      AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
        varSQL = varSQL & "    INNER JOIN DATAVIEW_NATUREZA_DESPESA DVND"
        varSQL = varSQL & "            ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "

        varSQL = varSQL & " INNER JOIN (SELECT DISTINCT idNaturezaDespesa FROM DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
        varSQL = varSQL & "  WHERE cdGrupoAssunto = " & 51 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
        varSQL = varSQL & "            ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = "
        varSQL = varSQL & "               DVND.idNaturezaDespesa "
        If parCarregaAnalitico Then
            ' In analytic mode the range also admits any movement dated before glbExercicio. The
            ' OR is kept inside parentheses so that the UG and inProcessado conditions appended
            ' next still apply to both alternatives.
            varSQL = varSQL & " WHERE ( DVSER.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal) & " Or (Year(DVSER.dtMovimento) < " & glbExercicio & "))"
        Else
            varSQL = varSQL & "  WHERE DVSER.dtMovimento BETWEEN " & funSQLAjustaData(parDataInicial) & " AND " & funSQLAjustaData(parDataFinal)
        End If


        ' Only commitment balances flagged inProcessado = 0 are counted, both here and in the
        ' previous-year part.
        varSQL = varSQL & "   AND DVSER.inProcessado = 0"
        varSQL = varSQL & "   AND DVSER.cdUnidadeGestora in {inUG} "
        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
        End If
        ' Closes derived table VPQ for the current period. The analytic GROUP BY that follows
        ' collapses the three sources into one row per nature, commitment, issue year and movement
        ' type.
        varSQL = varSQL & " ) VPQ "

        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
        End If
        '3.Carrega valores do ano anterior:
        If parCarregaAnoAnterior Then
            varSQL = varSQL & " UNION ALL "
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " NATUREZAS,NREMPENHO,dtAnoEmissao,TIPOMOVIMENTO,"
                varSQL = varSQL & " COALESCE (Sum (vlDedRenuncia), 0) AS vlDedRenuncia,COALESCE (Sum (vlEmLiquidacao), 0) AS vlEmLiquidacao,COALESCE (Sum (APagar), 0) AS APagar,COALESCE (Sum (VLPAGO), 0) AS VLPAGO,"
            End If
            varSQL = varSQL & "  0 AS vlVPQ "
            varSQL = varSQL & "  ,Sum( "
            varSQL = varSQL & "  CASE WHEN {chkMilhares} = 1 THEN VALOR ELSE FLOOR(VALOR/{chkMilhares}) END) AS vlVPQAnterior  "
            varSQL = varSQL & " FROM "
            varSQL = varSQL & "   ( "
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " DVNR.cdNaturezaReceita NATUREZAS,QSR.NREMPENHO,QSR.dtAnoEmissao,1 TIPOMOVIMENTO,"
                varSQL = varSQL & " Coalesce(Sum(vlDedRenuncia), 0) AS vlDedRenuncia,0 vlEmLiquidacao,0 APagar,0 VLPAGO, "
            End If
            varSQL = varSQL & " Coalesce(Sum(vlReceitaArrecadadaLiquida), 0) AS Valor "
            varSQL = varSQL & "  FROM {dsDataBaseExercicioAnterior}.dbo.QuerySaldoReceita QSR"
            If parCarregaAnalitico Then
                varSQL = varSQL & "   INNER JOIN DATAVIEW_NATUREZA_RECEITA DVNR ON DVNR.idnaturezareceita = QSR.idnaturezareceita"
            End If
            varSQL = varSQL & "  INNER JOIN (SELECT DISTINCT idnaturezaReceita FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA "
            varSQL = varSQL & "  WHERE  DATAVIEW_GRUPO_ASSUNTO_NATUREZA_RECEITA.cdGrupoAssunto = " & 47 & ") AS DATAVIEW_GRUPO_ASSUNTO "
            varSQL = varSQL & "             ON DATAVIEW_GRUPO_ASSUNTO.idnaturezaReceita = QSR.idnaturezaReceita "
            ' The previous-year UG list is a separate placeholder, so the caller can name units
            ' that existed in that exercise; when none is given it falls back to the current list
            ' further down.
            varSQL = varSQL & "                                            AND QSR.cdUnidadeGestora in {inUGAnoAnt} "
            varSQL = varSQL & "            AND QSR.dtMovimento BETWEEN " & funSQLAjustaData(varDataInicialAnoAnterior) & " AND " & funSQLAjustaData(varDataFinalAnoAnterior)
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY DVNR.cdNaturezaReceita,QSR.NREMPENHO,QSR.dtAnoEmissao"
            End If
            varSQL = varSQL & "  UNION ALL "
            varSQL = varSQL & "         "
            varSQL = varSQL & " SELECT "
            If parCarregaAnalitico Then
                varSQL = varSQL & " DVND.cdnaturezadespesa NATUREZAS,DVSD.NREMPENHO,DVSD.dtAnoEmissao,2 TIPOMOVIMENTO,"
                varSQL = varSQL & " 0  vlDedRenuncia,COALESCE(SUM(vlEmLiquidacaoMenosEstorno),0) vlEmLiquidacao,COALESCE(SUM(VLlIQUIDADOMenosEstorno - vlPagoMenosEstorno),0) APagar, COALESCE(SUM(vlPagoMenosEstorno),0) VLPAGO,"
            End If
            varSQL = varSQL & " Coalesce(Sum(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao), 0) +  "

            varSQL = varSQL & "  (Coalesce(Sum(vlLiquidadoMenosEstorno), 0) - Coalesce(Sum(vlPagoMenosEstorno), 0) ) + "
            varSQL = varSQL & "  Coalesce(Sum(vlPagoMenosEstorno), 0) AS Valor "
            varSQL = varSQL & "  FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_DESPESA DVSD"


            varSQL = varSQL & " INNER JOIN {dsDataBaseExercicioAnterior}.dbo.dataview_despesa_despesasecundaria ddds"
            varSQL = varSQL & "            ON ddds.cddespesa = CASE"
            varSQL = varSQL & "                                  WHEN dvsd.cddespesasecundaria > 0 THEN dvsd.cddespesasecundaria"
            varSQL = varSQL & "                                  ELSE dvsd.cdDespesa"
            varSQL = varSQL & "                                END"
            varSQL = varSQL & "           AND DVSD.cdUnidadeGestora = ddds.cdUnidadeGestora"

            varSQL = varSQL & "        INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
            varSQL = varSQL & "                                        ON DVND.idNaturezaDespesa = ddds.idNaturezaDespesa "
            varSQL = varSQL & " INNER JOIN (SELECT DISTINCT idNaturezaDespesa FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            varSQL = varSQL & "  WHERE  cdGrupoAssunto = " & 51 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
            varSQL = varSQL & "                                                   ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = DVND.idNaturezaDespesa "
            varSQL = varSQL & "     WHERE DVSD.cdUnidadeGestora in {inUGAnoAnt} "
            varSQL = varSQL & "        AND DVSD.dtMovimento BETWEEN " & funSQLAjustaData(varDataInicialAnoAnterior) & " AND " & funSQLAjustaData(varDataFinalAnoAnterior)
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa,DVSD.NREMPENHO,DVSD.dtAnoEmissao "
            End If
            ' In this part, carried-over commitments are added only in summary mode. Here the
            ' movement year is compared with the literal glbExercicio - 1 instead of the database
            ' function used for the current period.
            If Not parCarregaAnalitico Then
                varSQL = varSQL & "    UNION ALL "
                varSQL = varSQL & "   "
                varSQL = varSQL & " SELECT "
                varSQL = varSQL & " COALESCE(SUM(vlEmLiquidacaoMenosEstorno - vlLiquidadoMenosEstornoComEmLiquidacao) " & _
                                  "+ SUM(CASE WHEN dtAnoMovimento = " & (glbExercicio - 1) & " THEN vlLiquidadoMenosEstorno ELSE 0 END), 0) AS VALOR"
                varSQL = varSQL & "  FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_SALDO_EMPENHO_RESTOS DVSER "
                varSQL = varSQL & "  INNER JOIN {dsDataBaseExercicioAnterior}.dbo.EMPENHO "
                varSQL = varSQL & "                                        ON EMPENHO.cdUnidadeGestora = DVSER.cdUnidadeGestora "
                varSQL = varSQL & "                                        AND EMPENHO.dtAnoEmissao = DVSER.dtAnoEmissao "
                varSQL = varSQL & "                                       AND EMPENHO.nrEmpenho = DVSER.nrEmpenho "
                varSQL = varSQL & "        INNER JOIN {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_NATUREZA_DESPESA DVND"
                varSQL = varSQL & "                                             ON DVND.idNaturezaDespesa = EMPENHO.idNaturezaDespesaRestos  "

                varSQL = varSQL & " INNER JOIN (SELECT DISTINCT idNaturezaDespesa FROM {dsDataBaseExercicioAnterior}.dbo.DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA "
                varSQL = varSQL & "  WHERE cdGrupoAssunto = " & 51 & ") AS DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA  "
                varSQL = varSQL & "                                                      ON DATAVIEW_GRUPO_ASSUNTO_NATUREZA_DESPESA.IDnaturezaDespesa = DVND.idNaturezaDespesa "
                varSQL = varSQL & "  WHERE DVSER.cdUnidadeGestora in {inUGAnoAnt} "

                If parCarregaAnalitico Then
                    varSQL = varSQL & " AND ( DVSER.dtMovimento BETWEEN " & funSQLAjustaData(varDataInicialAnoAnterior) & " AND " & funSQLAjustaData(varDataFinalAnoAnterior) & " ) OR (Year(DVSER.dtMovimento) < " & (glbExercicio - 1) & "))"
                Else
                    varSQL = varSQL & "        AND DVSER.dtMovimento BETWEEN " & funSQLAjustaData(varDataInicialAnoAnterior) & " AND " & funSQLAjustaData(varDataFinalAnoAnterior)
                End If

                varSQL = varSQL & "   AND DVSER.inProcessado = 0"

                If parCarregaAnalitico Then
                    varSQL = varSQL & " GROUP BY DVND.cdnaturezadespesa,DVSER.NREMPENHO,DVSER.dtAnoEmissao"
                End If
            End If
            ' Closes the previous-year VPQ; its analytic grouping matches the current-period one
            ' so that both union members have the same columns.
            varSQL = varSQL & " ) VPQ"
            If parCarregaAnalitico Then
                varSQL = varSQL & " GROUP BY VPQ.NATUREZAS,VPQ.NREMPENHO,VPQ.dtAnoEmissao,VPQ.TIPOMOVIMENTO"
            End If
        End If
        varSQL = varSQL & " ) T "

        ' In analytic mode, HAVING removes groups whose current-period total is zero. A group that
        ' appears only in the previous-year part, where vlVPQ is always 0, is therefore removed as
        ' well.
        If parCarregaAnalitico Then
            varSQL = varSQL & " GROUP BY T.NATUREZAS,T.NREMPENHO ,T.DTANOEMISSAO, T.TIPOMOVIMENTO"
            varSQL = varSQL & " Having SUM(vlVPQ) <> 0 "
            varSQL = varSQL & " ORDER BY T.NATUREZAS,T.TIPOMOVIMENTO,T.DTANOEMISSAO,T.NREMPENHO "
        End If

        ' Placeholders are filled only after the whole text is built. The prefix goes in front of
        ' ".dbo", so locDataBasePrefixoSQL must name the database that holds the previous exercise
        ' before this function is called.
        varSQL = Replace(varSQL, "{dsDataBaseExercicioAnterior}", locDataBasePrefixoSQL)

        ' The Integer 1000 or 1 is converted to text. With 1 the CASE returns VALOR unchanged;
        ' with 1000 it falls through to the FLOOR division.
        varSQL = Replace(varSQL, "{chkMilhares}", If(parMilhares, 1000, 1))

        If parConsolidado Then
            ' Consolidated mode ignores both caller lists and takes every managing unit whose code
            ' is below 9998, in the current and the previous-year parts alike.
            varSQL = Replace(varSQL, "{inUG}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
            varSQL = Replace(varSQL, "{inUGAnoAnt}", "(select cdUnidadegestora from UnidadeGestora where cdUnidadeGestora < 9998)")
        Else
            ' The caller's text is inserted right after "in", so it must already be a
            ' parenthesised list or subquery.
            varSQL = Replace(varSQL, "{inUG}", parinGrupoUG)
            ' An empty previous-year list reuses the current list, so both periods cover the same
            ' units.
            If parInUGAnoAnt = "" Then
                varSQL = Replace(varSQL, "{inUGAnoAnt}", parinGrupoUG)
            Else
                varSQL = Replace(varSQL, "{inUGAnoAnt}", parInUGAnoAnt)
            End If
        End If

        Return varSQL

    End Function


    Public Function fugMontaSQL_VPQ_DesincorporacaoPassivoPorMes(ByVal parConsolidado As Boolean, ByVal parinGrupoUG As String, ByVal parInUGAnoAnt As String, ByVal pardtMesFinal As Short,
                                                  ByVal parMilhares As Boolean, _
                                              Optional ByVal parListaAnoAnterior As String = "1", _
                                              Optional ByVal parCarregaAnoAnterior As Boolean = False, _
                                              Optional ByVal parCarregaAnalitico As Boolean = False)

        ' Month codes 13 and 14 both fold to 12 (13 − 1 and 14 − 2), so these codes produce a
        ' range that ends with December.
        If pardtMesFinal = 13 Then
            pardtMesFinal = pardtMesFinal - 1
        ElseIf pardtMesFinal = 14 Then
            pardtMesFinal = pardtMesFinal - 2
        End If
        Dim varDtInicial As Date
        Dim varDtFinal As Date

        ' The range always starts on 1 January of glbExercicio, so the result is cumulative from
        ' the start of the exercise up to the chosen month.
        varDtInicial = VB6Methods.CDate6("01/01/" & glbExercicio)
        ' The month number is placed in the middle of a day/month/year string; month 6 gives
        ' "01/6/" followed by the exercise year, and fugRetornaUltimoDiaMes turns that into the
        ' last day of June.
        varDtFinal = fugRetornaUltimoDiaMes("01/" & pardtMesFinal & "/" & glbExercicio)

        ' The remaining parameters are passed through unchanged, and only the computed start and
        ' end dates replace the month number.
        Return CStr(fugMontaSQL_VPQ_DesincorporacaoPassivo(parConsolidado, parinGrupoUG, parInUGAnoAnt, varDtInicial, _
                                                       varDtFinal, parMilhares, parListaAnoAnterior, _
                                                      parCarregaAnoAnterior, parCarregaAnalitico))


    End Function



End Module

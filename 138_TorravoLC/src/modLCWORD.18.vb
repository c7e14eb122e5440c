' Builds the SQL text that lists a bidding process's negotiation-phase bids, with supplier data, a
' reference value and two percentage comparisons for each bid. One lookup on PROCESSOLICITATORIO
' reads two flags, discount-percentage mode and per-lot bidding, and together they select one of
' four query texts. The chosen text is run once, only to see whether it yields rows. When it
' yields none, a blank-row query over PROCESSOLICITATORIO replaces it, so the caller gets text
' that still returns a row while the process record exists. The caller receives the SQL string,
' not data, and receives Nothing after any failure.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports SULibrary
Imports VBLibrary

#Region "Module modLCWORD"
Partial Public Module modLCWORD

    ''' <summary>
    ''' Takes the process year and number, which are concatenated into every query text below.
    ''' Returns the negotiation query, the blank fallback query, or Nothing when a lookup fails or
    ''' an exception is caught.
    ''' </summary>
    Public Function funSnapshot_FaseNegociacaoPregao(pardtAnoProcesso As Short,
                                                     parNrProcesso As Integer) As String

        ' Declared outside the Try and reused in turn: it first holds the flag lookup, then the
        ' chosen negotiation query, and possibly the fallback that replaces it.
        Dim strSQL As String = ""
        Try
            ' Opened on the chosen negotiation query only so that its RecordCount can decide
            ' whether the fallback text is needed; its rows are never read here.
            Dim rs As DAORecordset
            Dim rsProcessoLicitatorio As DAORecordset

            ' Assigning Nothing and then appending works because VB string concatenation treats
            ' Nothing as empty text. Each fragment starts with vbCr, which is the only separator
            ' between fragments that lack a trailing space, such as the FROM and WHERE lines here;
            ' dropping it would fuse the words.
            strSQL = Nothing
            strSQL += vbCr & "SELECT INLANCEPORLOTE, INMAIORDESCONTOTABELA "
            strSQL += vbCr & "FROM PROCESSOLICITATORIO"
            strSQL += vbCr & "WHERE DTANOPROCESSO = " & pardtAnoProcesso
            strSQL += vbCr & "   AND NRPROCESSO  = " & parNrProcesso

            ' When the flag query cannot be run, Exit Try skips the rest and the method falls
            ' through to Return Nothing without reaching the Catch.
            If Not supConsultaSQL(strSQL,
                                  0,
                                  glbDatabase,
                                  rsProcessoLicitatorio) Then
                Exit Try
            End If

            ' Under Option Strict Off the field values are converted to Boolean at run time, so a
            ' NULL flag cannot convert, throws, and ends in the Catch. The two flags give four
            ' query variants, and all four expose the same 22 column names so the consumer can
            ' read any of them alike, though the per-lot monetary variant orders them differently.
            If rsProcessoLicitatorio("inMaiordescontoTabela").Value Then
                ' Discount mode with per-lot bidding: values are percentages from
                ' VL_PERCENTUAL_NEGOCIACAO, one row per bid, each compared with the summed table
                ' percentage of its lot.
                If rsProcessoLicitatorio("inLancePorLote").Value Then
                    strSQL = Nothing
                    strSQL += vbCr & " SELECT FORNECEDOR.CDFORNECEDOR, "
                    strSQL += vbCr & "  FORNECEDOR.NMFANTASIA, "
                    strSQL += vbCr & "  FORNECEDOR.NMFORNECEDOR, "
                    strSQL += vbCr & "  FORNECEDOR.NRCGCCPF, "
                    strSQL += vbCr & "  FASENEGOCIACAO.LOTE, "
                    strSQL += vbCr & "  TP.NM_LOTE NMLOTE, "
                    ' Item and material columns are constant placeholders here because per-lot
                    ' bids are not tied to a single item.
                    strSQL += vbCr & "  0 NRITEM, "
                    strSQL += vbCr & "  0 AS CDMATERIAL, "
                    strSQL += vbCr & "  '' AS DSMATERIAL, "
                    strSQL += vbCr & "  0 QTITEMOBJETO, "
                    ' Code 1 shows as 'Empate Ficto'; any other code, NULL included, falls to
                    ' 'Melhor Valor'.
                    strSQL += vbCr & "  CASE  "
                    strSQL += vbCr & "     WHEN FASENEGOCIACAO.CDTIPONEGOCIACAO = 1 "
                    strSQL += vbCr & "        THEN 'Empate Ficto' "
                    strSQL += vbCr & "     ELSE 'Melhor Valor' "
                    strSQL += vbCr & "     END AS CDTIPONEGOCIACAO, "
                    ' The percentage is aliased VLNOVOLANCE so the discount variants fill the same
                    ' column that the monetary variants fill with money amounts.
                    strSQL += vbCr & "  FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO VLNOVOLANCE, "
                    strSQL += vbCr & "  FASENEGOCIACAO.DTNEGOCIACAO, "
                    ' In SQL Server, CAST to VARCHAR without a length keeps at most 30 characters,
                    ' so longer descriptions come out shortened in this variant.
                    strSQL += vbCr & "  CAST(FASENEGOCIACAO.DSNEGOCIACAO AS VARCHAR) DSNEGOCIACAO, "
                    strSQL += vbCr & "  '' AS DSCARACTERISTICA, "
                    strSQL += vbCr & "  0 AS CD_TABELA, "
                    strSQL += vbCr & "  '' AS DS_TABELA, "
                    strSQL += vbCr & "  TP.VL_PERCENTUAL AS VL_PERCENTUAL, "
                    strSQL += vbCr & "  '' AS VL_ESTIMADO, "
                    strSQL += vbCr & "  TP.VL_PERCENTUAL AS VALOR_REFERENCIA, "
                    ' Absolute percent distance from the lot's summed table percentage: a bid of
                    ' 12 against a reference of 10 gives 12/10*100-100 = 20, and a bid of 8 gives
                    ' |80-100| = 20 as well.
                    strSQL += vbCr & "  ABS(((FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO / TP.VL_PERCENTUAL * 100) - 100)) AS PERCENTUAL_REFERENCIA, "
                    ' Compares each bid with the next lower bid in the same lot and process type:
                    ' the subquery keeps values strictly below the current one and takes the
                    ' highest of them. With bids 12 and 15, the 15 row gets 15/12*100-100 = 25,
                    ' while the lowest bid finds nothing, COALESCE yields 0 and the ELSE gives 0.
                    ' The divisor is always smaller and positive, so the result is positive
                    ' without ABS.
                    strSQL += vbCr & "  CASE  "
                    strSQL += vbCr & "     WHEN COALESCE(( "
                    strSQL += vbCr & "              SELECT TOP 1 FN.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "              FROM FASENEGOCIACAO FN "
                    strSQL += vbCr & "              WHERE FN.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "                 AND FN.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "                 AND FN.CDTIPOPROCESSO = FASENEGOCIACAO.CDTIPOPROCESSO "
                    strSQL += vbCr & "                 AND FN.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "                 AND FN.VL_PERCENTUAL_NEGOCIACAO < FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "              ORDER BY FN.VL_PERCENTUAL_NEGOCIACAO DESC "
                    strSQL += vbCr & "              ), 0) > 0 "
                    strSQL += vbCr & "        THEN ( "
                    strSQL += vbCr & "              ( "
                    strSQL += vbCr & "                 ( "
                    strSQL += vbCr & "                    FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO / COALESCE(( "
                    strSQL += vbCr & "                          SELECT TOP 1 FN.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "                          FROM FASENEGOCIACAO FN "
                    strSQL += vbCr & "                          WHERE FN.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "                             AND FN.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "                             AND FN.CDTIPOPROCESSO = FASENEGOCIACAO.CDTIPOPROCESSO "
                    strSQL += vbCr & "                             AND FN.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "                             AND FN.VL_PERCENTUAL_NEGOCIACAO < FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "                          ORDER BY FN.VL_PERCENTUAL_NEGOCIACAO DESC "
                    strSQL += vbCr & "                          ), 0) "
                    strSQL += vbCr & "                    ) * 100 "
                    strSQL += vbCr & "                 ) - 100 "
                    strSQL += vbCr & "              ) "
                    strSQL += vbCr & "     ELSE 0 "
                    strSQL += vbCr & "     END PERCENTUAL_RELACAO "
                    strSQL += vbCr & " FROM FASENEGOCIACAO "
                    strSQL += vbCr & " INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = FASENEGOCIACAO.CDFORNECEDOR "
                    ' TP sums every price-table percentage of a lot, giving one reference per
                    ' process, lot and lot name; a lot without table rows leaves NMLOTE and the
                    ' reference columns NULL.
                    strSQL += vbCr & " LEFT JOIN ( "
                    strSQL += vbCr & "  SELECT T.DT_ANO_PROCESSO, "
                    strSQL += vbCr & "     T.NR_PROCESSO, "
                    strSQL += vbCr & "     T.NR_LOTE, "
                    strSQL += vbCr & "     T.NM_LOTE, "
                    strSQL += vbCr & "     SUM(T.VL_PERCENTUAL) AS VL_PERCENTUAL "
                    strSQL += vbCr & "  FROM TABELA_PRECO_PROCESSO T "
                    strSQL += vbCr & "  GROUP BY T.DT_ANO_PROCESSO, "
                    strSQL += vbCr & "     T.NR_PROCESSO, "
                    strSQL += vbCr & "     T.NR_LOTE, "
                    strSQL += vbCr & "     T.NM_LOTE "
                    strSQL += vbCr & "  ) TP ON TP.DT_ANO_PROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "  AND TP.NR_PROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "  AND TP.NR_LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & " WHERE FASENEGOCIACAO.DTANOPROCESSO = " & pardtAnoProcesso
                    strSQL += vbCr & "  AND FASENEGOCIACAO.NRPROCESSO = " & parNrProcesso
                    ' Sorted by lot, then lowest percentage first within each lot.
                    strSQL += vbCr & " ORDER BY FASENEGOCIACAO.LOTE, "
                    strSQL += vbCr & "  FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO ASC "
                Else
                    ' Discount mode without per-lot bidding: each bid is tied to one price-table
                    ' line through FK_TABELA_PRECO_PROCESSO, and that line's own percentage is the
                    ' reference.
                    strSQL = Nothing
                    strSQL += vbCr & " SELECT FORNECEDOR.CDFORNECEDOR, "
                    strSQL += vbCr & "  FORNECEDOR.NMFANTASIA, "
                    strSQL += vbCr & "  FORNECEDOR.NMFORNECEDOR, "
                    strSQL += vbCr & "  FORNECEDOR.NRCGCCPF, "
                    strSQL += vbCr & "  FASENEGOCIACAO.LOTE, "
                    strSQL += vbCr & "  T.NM_LOTE AS NMLOTE, "
                    strSQL += vbCr & "  0 NRITEM, "
                    strSQL += vbCr & "  0 AS CDMATERIAL, "
                    strSQL += vbCr & "  '' AS DSMATERIAL, "
                    strSQL += vbCr & "  0 QTITEMOBJETO, "
                    ' Same labels as the other variants, written in upper case here.
                    strSQL += vbCr & "  CASE  "
                    strSQL += vbCr & "     WHEN FASENEGOCIACAO.CDTIPONEGOCIACAO = 1 "
                    strSQL += vbCr & "        THEN 'EMPATE FICTO' "
                    strSQL += vbCr & "     ELSE 'MELHOR VALOR' "
                    strSQL += vbCr & "     END AS CDTIPONEGOCIACAO, "
                    strSQL += vbCr & "  FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO VLNOVOLANCE, "
                    strSQL += vbCr & "  FASENEGOCIACAO.DTNEGOCIACAO, "
                    strSQL += vbCr & "  CAST(FASENEGOCIACAO.DSNEGOCIACAO AS VARCHAR) DSNEGOCIACAO, "
                    strSQL += vbCr & "  '' AS DSCARACTERISTICA, "
                    ' Bids without a price-table line or table still produce a row, with 0 or
                    ' empty text in place of the table columns.
                    strSQL += vbCr & "  ISNULL(TP.CD_TABELA, 0) AS CD_TABELA, "
                    strSQL += vbCr & "  ISNULL(TP.DS_TABELA, '') AS DS_TABELA, "
                    strSQL += vbCr & "  ISNULL(T.VL_PERCENTUAL, '') AS VL_PERCENTUAL, "
                    strSQL += vbCr & "  ISNULL(T.VL_ESTIMADO, '') AS VL_ESTIMADO, "
                    strSQL += vbCr & "  T.VL_PERCENTUAL AS VALOR_REFERENCIA, "
                    ' Same absolute distance as in the per-lot discount variant, but against the
                    ' single line's percentage: 9 against 10 gives |90-100| = 10.
                    strSQL += vbCr & "  ABS(((FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO / T.VL_PERCENTUAL * 100) - 100)) AS PERCENTUAL_REFERENCIA, "
                    ' Compares the bid with another bid on the same price-table line whose value
                    ' is higher; with no ORDER BY, which higher bid TOP 1 returns is unspecified
                    ' when there are several. With bids 10 and 12, the 10 row gets |10/12*100-100|
                    ' = 16.67, and the highest bid, having none above it, gets 0.
                    strSQL += vbCr & "  CASE  "
                    strSQL += vbCr & "     WHEN COALESCE(( "
                    strSQL += vbCr & "              SELECT TOP 1 FN.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "              FROM FASENEGOCIACAO FN "
                    strSQL += vbCr & "              WHERE FN.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "                 AND FN.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "                 AND FN.CDTIPOPROCESSO = FASENEGOCIACAO.CDTIPOPROCESSO "
                    strSQL += vbCr & "                 AND FN.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "                 AND FN.FK_TABELA_PRECO_PROCESSO = FASENEGOCIACAO.FK_TABELA_PRECO_PROCESSO "
                    strSQL += vbCr & "                 AND FN.VL_PERCENTUAL_NEGOCIACAO > FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "                 AND FN.VL_PERCENTUAL_NEGOCIACAO > 0 "
                    strSQL += vbCr & "              ), 0) > 0 "
                    strSQL += vbCr & "        THEN ABS(( "
                    strSQL += vbCr & "                 ( "
                    strSQL += vbCr & "                    FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO / COALESCE(( "
                    strSQL += vbCr & "                          SELECT TOP 1 FN.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "                          FROM FASENEGOCIACAO FN "
                    strSQL += vbCr & "                          WHERE FN.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "                             AND FN.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "                             AND FN.CDTIPOPROCESSO = FASENEGOCIACAO.CDTIPOPROCESSO "
                    strSQL += vbCr & "                             AND FN.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "                             AND FN.FK_TABELA_PRECO_PROCESSO = FASENEGOCIACAO.FK_TABELA_PRECO_PROCESSO "
                    strSQL += vbCr & "                             AND FN.VL_PERCENTUAL_NEGOCIACAO > FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO "
                    strSQL += vbCr & "                          ), 0) "
                    strSQL += vbCr & "                    ) * 100 "
                    strSQL += vbCr & "                 ) - 100) "
                    strSQL += vbCr & "     ELSE 0 "
                    strSQL += vbCr & "     END PERCENTUAL_RELACAO "
                    strSQL += vbCr & " FROM FASENEGOCIACAO "
                    strSQL += vbCr & " INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = FASENEGOCIACAO.CDFORNECEDOR "
                    ' T links the bid to its price-table line and TP to the table itself; both are
                    ' LEFT JOINs, so unlinked bids are kept.
                    strSQL += vbCr & " LEFT JOIN TABELA_PRECO_PROCESSO T ON FASENEGOCIACAO.FK_TABELA_PRECO_PROCESSO = T.PKID "
                    strSQL += vbCr & " LEFT JOIN TABELA_PRECO TP ON T.FK_TABELA_PRECO = TP.PKID "
                    strSQL += vbCr & " WHERE FASENEGOCIACAO.DTANOPROCESSO = " & pardtAnoProcesso
                    strSQL += vbCr & "    AND FASENEGOCIACAO.NRPROCESSO = " & parNrProcesso
                    strSQL += vbCr & " ORDER BY FASENEGOCIACAO.LOTE, FASENEGOCIACAO.VL_PERCENTUAL_NEGOCIACAO ASC "
                End If
            Else
                If rsProcessoLicitatorio("inLancePorLote").Value Then
                    ' Monetary mode with per-lot bidding: bids are amounts in VLNOVOLANCE, and the
                    ' reference is the lot's total quoted value computed from ITEMOBJETO.
                    strSQL = Nothing
                    strSQL += vbCr & " SELECT FASENEGOCIACAO.LOTE, "
                    strSQL += vbCr & "  ( "
                    ' Takes the lot name from one of the lot's items; with no ORDER BY, any one
                    ' may be chosen when names differ, and a lot without items yields NULL.
                    strSQL += vbCr & "     SELECT TOP 1 IL.NMLOTE "
                    strSQL += vbCr & "     FROM ITEMOBJETO IL "
                    strSQL += vbCr & "     WHERE IL.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "        AND IL.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "        AND IL.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "     ) NMLOTE, "
                    strSQL += vbCr & "  FASENEGOCIACAO.CDFORNECEDOR, "
                    strSQL += vbCr & "  FORNECEDOR.NMFORNECEDOR, "
                    strSQL += vbCr & "  FORNECEDOR.NMFANTASIA, "
                    strSQL += vbCr & "  FORNECEDOR.NRCGCCPF, "
                    strSQL += vbCr & "  FASENEGOCIACAO.DTNEGOCIACAO, "
                    strSQL += vbCr & "  FASENEGOCIACAO.DSNEGOCIACAO, "
                    strSQL += vbCr & "  0 AS NRITEM, "
                    strSQL += vbCr & "  0 AS CDMATERIAL, "
                    strSQL += vbCr & "  '' AS DSMATERIAL, "
                    strSQL += vbCr & "  0 AS QTITEMOBJETO, "
                    strSQL += vbCr & "  '' AS DSCARACTERISTICA, "
                    strSQL += vbCr & "  0 AS CD_TABELA, "
                    strSQL += vbCr & "  '' AS DS_TABELA, "
                    strSQL += vbCr & "  '' AS VL_PERCENTUAL, "
                    strSQL += vbCr & "  '' AS VL_ESTIMADO, "
                    strSQL += vbCr & "  CASE  "
                    strSQL += vbCr & "     WHEN FASENEGOCIACAO.CDTIPONEGOCIACAO = 1 "
                    strSQL += vbCr & "        THEN 'Empate Ficto' "
                    strSQL += vbCr & "     ELSE 'Melhor Valor' "
                    strSQL += vbCr & "     END AS CDTIPONEGOCIACAO, "
                    strSQL += vbCr & "  ( "
                    ' Lot reference is the sum over its items of quantity times quoted unit price,
                    ' each product rounded to 2 places, with missing prices counted as 0. Items 5
                    ' x 10.00 and 2 x 25.50 give 50.00 + 51.00 = 101.00.
                    strSQL += vbCr & "     SELECT SUM(ROUND(IV.QTITEMOBJETO * COALESCE(IV.VLCOTACAOITEM, 0),2)) AS VALOR_LOTE "
                    strSQL += vbCr & "     FROM ITEMOBJETO IV "
                    strSQL += vbCr & "     WHERE IV.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "        AND IV.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "        AND IV.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "     ) AS VALOR_REFERENCIA, "
                    strSQL += vbCr & "  FASENEGOCIACAO.VLNOVOLANCE, "
                    ' Absolute percent distance from that total, recomputed in a second subquery:
                    ' a bid of 90.90 against 101.00 gives |90-100| = 10.
                    strSQL += vbCr & "  ABS(( "
                    strSQL += vbCr & "        ( "
                    strSQL += vbCr & "           FASENEGOCIACAO.VLNOVOLANCE / ( "
                    strSQL += vbCr & "              SELECT SUM(ROUND(IP.QTITEMOBJETO * COALESCE(IP.VLCOTACAOITEM, 0),2)) AS VALOR_LOTE "
                    strSQL += vbCr & "              FROM ITEMOBJETO IP "
                    strSQL += vbCr & "              WHERE IP.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "                 AND IP.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "                 AND IP.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "              ) * 100 "
                    strSQL += vbCr & "           ) - 100 "
                    strSQL += vbCr & "        )) AS PERCENTUAL_REFERENCIA, "
                    ' Compares the bid with a lower bid of the same lot; TOP 1 without ORDER BY
                    ' picks any of them when there are several. A bid of 120 against a lower 100
                    ' gives |120-100| = 20, and the lowest bid gets 0.
                    strSQL += vbCr & "  CASE  "
                    strSQL += vbCr & "     WHEN ( "
                    strSQL += vbCr & "           COALESCE(( "
                    strSQL += vbCr & "                 SELECT TOP 1 X.VLNOVOLANCE "
                    strSQL += vbCr & "                 FROM FASENEGOCIACAO X "
                    strSQL += vbCr & "                 WHERE X.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "                    AND X.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "                    AND X.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "                    AND X.VLNOVOLANCE < FASENEGOCIACAO.VLNOVOLANCE "
                    strSQL += vbCr & "                 ), 0) > 0 "
                    strSQL += vbCr & "           ) "
                    strSQL += vbCr & "        THEN ABS(( "
                    strSQL += vbCr & "                 ( "
                    strSQL += vbCr & "                    FASENEGOCIACAO.VLNOVOLANCE / COALESCE(( "
                    strSQL += vbCr & "                          SELECT TOP 1 X.VLNOVOLANCE "
                    strSQL += vbCr & "                          FROM FASENEGOCIACAO X "
                    strSQL += vbCr & "                          WHERE X.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO "
                    strSQL += vbCr & "                             AND X.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO "
                    strSQL += vbCr & "                             AND X.LOTE = FASENEGOCIACAO.LOTE "
                    strSQL += vbCr & "                             AND X.VLNOVOLANCE < FASENEGOCIACAO.VLNOVOLANCE "
                    strSQL += vbCr & "                          ), 0) "
                    strSQL += vbCr & "                    ) * 100 "
                    strSQL += vbCr & "                 ) - 100) "
                    strSQL += vbCr & "     ELSE 0 "
                    strSQL += vbCr & "     END PERCENTUAL_RELACAO "
                    strSQL += vbCr & " FROM FASENEGOCIACAO "
                    ' Only the supplier join is needed, because every lot value in this variant
                    ' comes from correlated subqueries.
                    strSQL += vbCr & " INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = FASENEGOCIACAO.CDFORNECEDOR "
                    strSQL += vbCr & " WHERE FASENEGOCIACAO.DTANOPROCESSO = " & pardtAnoProcesso
                    strSQL += vbCr & "    AND FASENEGOCIACAO.NRPROCESSO =  " & parNrProcesso
                    ' Sorted by lot, then lowest amount first.
                    strSQL += vbCr & " ORDER BY LOTE, VLNOVOLANCE ASC "

                Else
                    ' Monetary mode without per-lot bidding: one row per bid on an item, with the
                    ' item's quoted unit price as the reference and with item, product and
                    ' price-table details filled in.
                    strSQL = Nothing
                    strSQL += vbCr & "       SELECT FORNECEDOR.cdFornecedor,"
                    strSQL += vbCr & "       FORNECEDOR.nmFantasia,"
                    strSQL += vbCr & "       FORNECEDOR.nmFornecedor,"
                    strSQL += vbCr & "       FORNECEDOR.nrCGCCPF,"
                    strSQL += vbCr & "       FASENEGOCIACAO.Lote,"
                    ' Lot name comes from the price-table line when there is one, otherwise from
                    ' the item, otherwise empty text.
                    strSQL += vbCr & "       CASE WHEN T.NM_LOTE IS NULL THEN ISNULL(ItemObjeto.nmLote, '') ELSE T.NM_LOTE END AS nmLote,"
                    ' Bids whose item has no ITEMOBJETO row are kept by the LEFT JOIN and show 0
                    ' or empty text in the item and product columns.
                    strSQL += vbCr & "       ISNULL(ITEMOBJETO.nrItem, 0) AS nrItem,"
                    strSQL += vbCr & "       ISNULL(PRODUTO.cdMaterial, 0) AS cdMaterial,"
                    strSQL += vbCr & "       ISNULL(PRODUTO.dsMaterial, '') AS dsMaterial,"
                    strSQL += vbCr & "       ISNULL(ITEMOBJETO.qtItemObjeto, 0) AS qtItemObjeto,"
                    strSQL += vbCr & "       CASE WHEN FASENEGOCIACAO.cdTipoNegociacao = 1 THEN 'Empate Ficto' ELSE 'Melhor Valor' END AS cdTipoNegociacao,"
                    strSQL += vbCr & "       FASENEGOCIACAO.vlNovoLance,"
                    strSQL += vbCr & "       FASENEGOCIACAO.dtNegociacao,"
                    strSQL += vbCr & "       FASENEGOCIACAO.dsNegociacao,"
                    strSQL += vbCr & "       ISNULL(PRODUTO.dsCaracteristica, '') AS dsCaracteristica,"
                    strSQL += vbCr & "       ISNULL(TP.CD_TABELA, 0) AS CD_TABELA,"
                    strSQL += vbCr & "       ISNULL(TP.DS_TABELA, '') AS DS_TABELA,"
                    strSQL += vbCr & "       ISNULL(T.VL_PERCENTUAL, '') AS VL_PERCENTUAL,"
                    strSQL += vbCr & "       ISNULL(T.VL_ESTIMADO, '') AS VL_ESTIMADO,"
                    strSQL += vbCr & "    ITEMOBJETO.vlCotacaoItem AS VALOR_REFERENCIA, "
                    ' The reference distance is only computed when the quoted price is above 0, so
                    ' a missing or zero price yields 0 instead of a division. A bid of 45 against
                    ' 50 gives |90-100| = 10.
                    strSQL += vbCr & "    CASE "
                    strSQL += vbCr & "        WHEN COALESCE(ITEMOBJETO.VLCOTACAOITEM, 0) > 0 "
                    strSQL += vbCr & "            THEN ABS(((FASENEGOCIACAO.VLNOVOLANCE / ITEMOBJETO.VLCOTACAOITEM * 100) - 100))"
                    strSQL += vbCr & "        ELSE 0"
                    strSQL += vbCr & "     END PERCENTUAL_REFERENCIA, "
                    ' FN supplies a lower bid on the same item; without one, FN is NULL and the
                    ' relation is 0. A bid of 55 against a lower 50 gives |110-100| = 10.
                    strSQL += vbCr & "    CASE WHEN COALESCE(FN.VLNOVOLANCE, 0) > 0 "
                    strSQL += vbCr & "           THEN ABS(((FASENEGOCIACAO.VLNOVOLANCE / FN.VLNOVOLANCE) * 100) - 100) "
                    strSQL += vbCr & "       ELSE 0 "
                    strSQL += vbCr & "    END PERCENTUAL_RELACAO "
                    strSQL += vbCr & "  FROM FASENEGOCIACAO"
                    strSQL += vbCr & " INNER JOIN FORNECEDOR"
                    strSQL += vbCr & "    ON FORNECEDOR.cdFornecedor = FASENEGOCIACAO.cdFornecedor"
                    strSQL += vbCr & "  LEFT JOIN ITEMOBJETO"
                    strSQL += vbCr & "    ON ITEMOBJETO.dtAnoProcesso = FASENEGOCIACAO.dtAnoProcesso"
                    strSQL += vbCr & "   AND ITEMOBJETO.nrProcesso = FASENEGOCIACAO.nrprocesso"
                    strSQL += vbCr & "   AND ITEMOBJETO.Lote = FASENEGOCIACAO.Lote"
                    strSQL += vbCr & "   AND ITEMOBJETO.nrItem = FASENEGOCIACAO.nrItem"
                    ' Grouping on every selected column leaves one row per distinct bid amount per
                    ' process, type, lot and item. The join keeps amounts below the current bid,
                    ' so a bid is listed once for each distinct lower amount on its item: with 50,
                    ' 55 and 60, the 60 bid appears twice (relations 20 and 9.09), the 55 bid once
                    ' (10) and the 50 bid once with 0.
                    strSQL += vbCr & "  LEFT JOIN ( "
                    strSQL += vbCr & "              SELECT X.VLNOVOLANCE,"
                    strSQL += vbCr & "                 X.DTANOPROCESSO,"
                    strSQL += vbCr & "                 X.NRPROCESSO,"
                    strSQL += vbCr & "                 X.CDTIPOPROCESSO,"
                    strSQL += vbCr & "                 X.LOTE,"
                    strSQL += vbCr & "                 X.NRITEM"
                    strSQL += vbCr & "                 FROM FASENEGOCIACAO X"
                    strSQL += vbCr & "                 GROUP BY X.DTANOPROCESSO,"
                    strSQL += vbCr & "                    X.NRPROCESSO,"
                    strSQL += vbCr & "                    X.CDTIPOPROCESSO,"
                    strSQL += vbCr & "                    X.LOTE,"
                    strSQL += vbCr & "                    X.NRITEM,"
                    strSQL += vbCr & "                    X.VLNOVOLANCE"
                    strSQL += vbCr & "            ) FN ON FN.DTANOPROCESSO = FASENEGOCIACAO.DTANOPROCESSO"
                    strSQL += vbCr & "     AND FN.NRPROCESSO = FASENEGOCIACAO.NRPROCESSO"
                    strSQL += vbCr & "     AND FN.CDTIPOPROCESSO = FASENEGOCIACAO.CDTIPOPROCESSO"
                    strSQL += vbCr & "     AND FN.LOTE = FASENEGOCIACAO.LOTE"
                    strSQL += vbCr & "     AND FN.NRITEM = FASENEGOCIACAO.NRITEM"
                    strSQL += vbCr & "     AND FN.VLNOVOLANCE < FASENEGOCIACAO.VLNOVOLANCE"
                    ' The product and price-table joins are LEFT JOINs, so a missing item, product
                    ' or table line does not drop a bid.
                    strSQL += vbCr & "  LEFT JOIN PRODUTO "
                    strSQL += vbCr & "    ON PRODUTO.cdMaterial = ITEMOBJETO.cdMaterial"
                    strSQL += vbCr & "  LEFT JOIN TABELA_PRECO_PROCESSO T"
                    strSQL += vbCr & "    ON FASENEGOCIACAO.FK_TABELA_PRECO_PROCESSO = T.PKID"
                    strSQL += vbCr & "  LEFT JOIN TABELA_PRECO TP"
                    strSQL += vbCr & "    ON T.FK_TABELA_PRECO = TP.PKID"
                    strSQL += vbCr & " WHERE FASENEGOCIACAO.dtAnoProcesso = " & pardtAnoProcesso
                    strSQL += vbCr & "   AND FASENEGOCIACAO.nrprocesso = " & parNrProcesso
                    ' Sorted by lot, item number, then lowest amount first.
                    strSQL += vbCr & " ORDER BY LOTE, ITEMOBJETO.NRITEM, VLNOVOLANCE ASC "

                End If
            End If

            ' Runs the chosen text once, only to learn whether it returns any row; when the call
            ' fails, Exit Try leads to Return Nothing.
            If Not supCreateRecordset(strSQL,
                                      512,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      TipoRecordset.rsOpenStatic,
                                      glbPlataforma,
                                      rs) Then
                Exit Try
            End If

            ' With no negotiation rows the caller receives this text instead: blank values under
            ' 19 of the column names used above, without the reference and percentage columns,
            ' drawn from PROCESSOLICITATORIO so a row exists while the process record exists.
            If rs.RecordCount = 0 Then
                strSQL = Nothing
                strSQL += vbCr & "SELECT '' AS cdFornecedor,"
                strSQL += vbCr & "  '' AS nmFantasia,"
                strSQL += vbCr & "  '' AS nmFornecedor,"
                strSQL += vbCr & "  '' AS nrCGCCPF, "
                strSQL += vbCr & "  '' AS Lote,"
                strSQL += vbCr & "  '' AS nmLote,"
                strSQL += vbCr & "  '' AS nrItem,"
                strSQL += vbCr & "  '' AS cdMaterial,"
                strSQL += vbCr & "  '' AS dsMaterial,"
                strSQL += vbCr & "  '' AS qtItemObjeto,"
                strSQL += vbCr & "  '' AS cdTipoNegociacao, "
                strSQL += vbCr & "  '' AS vlNovoLance,"
                strSQL += vbCr & "  '' AS dtNegociacao,"
                strSQL += vbCr & "  '' AS dsNegociacao,"
                strSQL += vbCr & "  '' AS dsCaracteristica,"
                strSQL += vbCr & "  '' AS CD_TABELA,"
                strSQL += vbCr & "  '' AS DS_TABELA,"
                strSQL += vbCr & "  '' AS VL_PERCENTUAL,"
                strSQL += vbCr & "  '' AS VL_ESTIMADO"
                strSQL += vbCr & "FROM PROCESSOLICITATORIO"
                strSQL += vbCr & "WHERE dtAnoProcesso = " & pardtAnoProcesso
                strSQL += vbCr & "   AND nrprocesso = " & parNrProcesso

            End If

            ' Closes the counting recordset on both paths before the text is returned.
            rs.Close()

            ' Only the text leaves the method; the recordset opened above served just to choose
            ' between the negotiation query and the fallback.
            Return strSQL

        Catch ex As Exception

            ' Any exception thrown in the Try, such as a NULL flag failing its Boolean conversion,
            ' is shown as a translated critical message box, and the method then falls through to
            ' Return Nothing.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

        ' Reached after a failed flag lookup, a failed query run or a caught exception, so callers
        ' must handle Nothing.
        Return Nothing

    End Function

End Module
#End Region

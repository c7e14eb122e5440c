' Builds, as text, one SQL query that totals disbursements dated from glfDataInicial to
' glfDataFinal for the units in glfINUnidadeGestora. The query unions two branches. One covers
' budget payments and their reversals. The other covers restos payments, restos reversals and
' devolution movements. Each branch sums rows per account and counterpart, then keeps only those
' whose counterpart belongs to the selected account groups. The outer SELECT reduces everything to
' one total, or to one total per function code. The glf flags and loc table names are read at call
' time and decide which sources and filters enter the string.
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo18
    ''' <summary>
    ''' parTipoDesembolso only reaches funBuscaCondicoesSQL, and parExercicio only selects the
    ''' integration account. parNotBancos negates the counterpart test, so the same query returns
    ''' the opposite set of rows. parPorTipo adds cdFuncao to every SELECT and GROUP BY level and
    ''' limits functions to codes 1 to 28. The function only returns the text; nothing here executes
    ''' it.
    ''' </summary>
    Private Function funMontaDesembolso(ByVal parExercicio As Short, _
                                        ByVal parTipoDesembolso As Short, _
                                        Optional ByVal parNotBancos As Boolean = False, _
                                        Optional ByVal parPorTipo As Boolean = False) As String

        Dim strSQL As String = ""
        Dim strGeraColuna As String = ""
        ' Fragments left empty are concatenated as nothing, so a filter that is not needed simply
        ' drops out of the query.
        Dim strSQLFonte As String = ""
        Dim strSQLFonteRestos As String = ""
        Dim strCampoContraPartida As String = ""
        Dim strSQLOFSS As String = ""
        Dim strSQLIntraOrc As String = ""
        Dim strSQLIntraOrcRestos As String = ""

        ' The four strings are spliced in later as they stand after this call. strSQLFonte goes
        ' into the three budget subqueries and strSQLFonteRestos into the three restos subqueries.
        ' strCampoContraPartida is the column tested against the account groups, and strGeraColuna
        ' is the alias of the total. This call must therefore come before any of the string
        ' building below.
        Call funBuscaCondicoesSQL(parTipoDesembolso, strSQLFonte, strSQLFonteRestos, strCampoContraPartida, strGeraColuna, parPorTipo)

        ' With glfSemIntraOFSS set, accounts whose cdNivelContabil yields 2 at level 5 through
        ' dbo.funRetornaNivel are excluded. The fragment is appended after the closing parenthesis
        ' of the counterpart test in both branches, so parNotBancos never negates it.
        If glfSemIntraOFSS Then
            strSQLOFSS = " AND cdContaContabil NOT IN (SELECT CC.cdContaContabil FROM DATAVIEW_CONTA_CONTABIL CC " & _
                         "                              WHERE dbo.funRetornaNivel(CC.cdNivelContabil,5) = 2) "
        End If

        strSQLIntraOrc = ""
        strSQLIntraOrcRestos = ""
        If Not (glfIntraorcamentarias) Then
            ' Budget rows are dropped when level 3 of the nature of expense equals 91. Restos rows
            ' have no Despesa, so the test uses EMPENHO.cdCategoriaRestos: the value is cast to
            ' text and characters 3 and 4 are compared. Example: category 339139 gives "91" and is
            ' excluded, while a NULL category becomes 0 and is kept.
            strSQLIntraOrc = " AND (dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) <> 91) "
            strSQLIntraOrcRestos = " AND (COALESCE(SUBSTRING(CAST(CAST(EMPENHO.cdCategoriaRestos AS BIGINT) AS VARCHAR), 3, 2), 0) <> 91) "
        End If

        strSQL = " SELECT"
        If (parPorTipo) Then
            strSQL = strSQL & "         cdFuncao,"
        End If
        ' The total is SUM(vlPago - vlEstorno) when glfConsiderarEstornos is false and SUM(vlPago)
        ' alone when it is true. Example: pago 1000 and estorno 200 give 800 with the flag false
        ' and 1000 with it true. The outer COALESCE turns a NULL sum into 0.
        strSQL = strSQL & _
                 "  COALESCE(SUM(COALESCE(Desembolso.vlPago, 0) " & If(Not glfConsiderarEstornos, "- COALESCE(Desembolso.vlEstorno, 0)", "") & "), 0) AS " & strGeraColuna
        ' Budget branch. The FONTE derived table unions three subqueries that return
        ' cdContaContabil, cdContraPartida, optional cdFuncao, vlPago and vlEstorno in that order.
        ' UNION ALL matches columns by position, so a column added to one subquery must be added
        ' to all three at the same place.
        strSQL = strSQL & _
                 " FROM (  " & _
                 "     SELECT cdContaContabil  " & _
                 "         ,cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "         ,cdFuncao"
        End If
        ' This level merges the three subqueries into one row per account and counterpart (and
        ' function), adding payments and reversals separately.
        strSQL = strSQL & _
                 "         ,SUM(vlPago) vlPago  " & _
                 "         ,SUM(vlEstorno) vlEstorno  " & _
                 "     FROM (  " & _
                 "         SELECT DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,Despesa.cdFuncao as cdFuncao"
        End If
        ' First subquery: payments from locTabelaPagOrc within the period. Despesa is joined on
        ' cdDespesaSecundaria when it is non-zero, otherwise on cdDespesa, so function and nature
        ' come from the secondary expense when one exists. Rows with idBcteFinanceiro 'P' or 'F'
        ' are excluded, and so are rows where it is NULL, because a comparison with NULL is never
        ' true.
        strSQL = strSQL & _
                 "             ,COALESCE(SUM(vlPago), 0) AS VlPago  " & _
                 "             ,0 AS vlEstorno " & _
                 "         FROM " & locTabelaPagOrc & " DVO " & _
                 "         INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa " & _
                 "            ON Despesa.cdDespesa = (CASE WHEN DVO.cdDespesaSecundaria <> 0 THEN DVO.cdDespesaSecundaria ELSE DVO.cdDespesa END) " & _
                 "         WHERE DVO.VlPago <> 0 " & strSQLIntraOrc & _
                 "           AND DVO.cdUnidadeGestora IN (" & glfINUnidadeGestora & ")  " & _
                 "           AND DVO.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " " & _
                 "           AND (DVO.idBcteFinanceiro <> 'P' AND DVO.idBcteFinanceiro <> 'F') " & _
                 "             " & strSQLFonte & " "
        ' The same function filter is repeated in all six subqueries with the list written
        ' literally, so changing the range means editing every copy.
        If (parPorTipo) Then
            strSQL = strSQL & _
                     " AND Despesa.cdFuncao IN ("
            ' The & operator converts each Integer literal to text, producing the list 1,2,...,28.
            strSQL = strSQL & 1 & _
                     "," & 2 & _
                     "," & 3 & _
                     "," & 4 & _
                     "," & 5 & _
                     "," & 6 & _
                     "," & 7 & _
                     "," & 8 & _
                     "," & 9 & _
                     "," & 10 & _
                     "," & 11 & _
                     "," & 12 & _
                     "," & 13 & _
                     "," & 14 & _
                     "," & 15 & _
                     "," & 16 & _
                     "," & 17 & _
                     "," & 18 & _
                     "," & 19 & _
                     "," & 20 & _
                     "," & 21 & _
                     "," & 22 & _
                     "," & 23 & _
                     "," & 24 & _
                     "," & 25 & _
                     "," & 26 & _
                     "," & 27 & _
                     "," & 28
            strSQL = strSQL & ")"
        End If
        ' The GROUP BY must match the non-aggregated SELECT columns, so cdFuncao is added here
        ' exactly when it was added to the SELECT above.
        strSQL = strSQL & _
                 "         GROUP BY DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,Despesa.cdFuncao"
        End If
        strSQL = strSQL & _
                 "           " & _
                 "         UNION ALL " & _
                 "           " & _
                 "         SELECT DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,Despesa.cdFuncao"
        End If
        ' Second subquery: reversals from locTabelaPagOrcEst, linked to the original payment by
        ' unit and by nrSequenciaSistema = nrSequencia. The period is tested on the reversal date
        ' DVE.dtMovimento, not on the payment date. A payment made before the period but reversed
        ' inside it therefore still counts. Its amount goes only into vlEstorno.
        strSQL = strSQL & _
                 "             ,0 AS VlPago  " & _
                 "             ,COALESCE(SUM(DVE.vlEstornoPago), 0) AS vlEstorno " & _
                 "         FROM " & locTabelaPagOrc & " DVO " & _
                 "             , " & locTabelaPagOrcEst & " DVE " & _
                 "             ,DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa  " & _
                 "         WHERE DVE.cdunidadeGestora = DVO.cdunidadeGestora " & _
                 "           AND DVE.nrSequenciaSistema = DVO.nrSequencia " & _
                 "           AND DESPESA.cdDespesa = (CASE WHEN DVO.cdDespesaSecundaria <> 0 THEN DVO.cdDespesaSecundaria ELSE DVO.cdDespesa END) " & _
                 "           AND DVE.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") " & _
                 "           AND DVE.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " " & _
                 "           AND DVO.VlPago <> 0 " & strSQLIntraOrc & _
                 "           AND DVO.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") " & _
                 "           AND (DVO.idBcteFinanceiro <> 'P' AND DVO.idBcteFinanceiro <> 'F') " & _
                 "             " & strSQLFonte & " "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     " AND Despesa.cdFuncao IN ("
            strSQL = strSQL & 1 & _
                     "," & 2 & _
                     "," & 3 & _
                     "," & 4 & _
                     "," & 5 & _
                     "," & 6 & _
                     "," & 7 & _
                     "," & 8 & _
                     "," & 9 & _
                     "," & 10 & _
                     "," & 11 & _
                     "," & 12 & _
                     "," & 13 & _
                     "," & 14 & _
                     "," & 15 & _
                     "," & 16 & _
                     "," & 17 & _
                     "," & 18 & _
                     "," & 19 & _
                     "," & 20 & _
                     "," & 21 & _
                     "," & 22 & _
                     "," & 23 & _
                     "," & 24 & _
                     "," & 25 & _
                     "," & 26 & _
                     "," & 27 & _
                     "," & 28
            strSQL = strSQL & ")"
        End If


        strSQL = strSQL & _
                 "         GROUP BY DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,Despesa.cdFuncao"
        End If
        strSQL = strSQL & _
                 "         UNION ALL " & _
                 "           " & _
                 "         SELECT DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,Despesa.cdFuncao"
        End If
        ' Third subquery: reversals whose original row is a MOVIMENTO of type 836 instead of a row
        ' of locTabelaPagOrc. Unlike the second subquery, it has no VlPago <> 0 test on the
        ' original row.
        strSQL = strSQL & _
                 "             ,0 AS VlPago  " & _
                 "             ,COALESCE(SUM(DVE.vlEstornoPago), 0) AS vlEstorno  " & _
                 "         FROM MOVIMENTO DVO " & _
                 "             , " & locTabelaPagOrcEst & " DVE " & _
                 "             ,DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa  " & _
                 "         WHERE DVE.cdunidadeGestora = DVO.cdunidadeGestora " & _
                 "           AND DVE.nrSequenciaSistema = DVO.nrSequencia " & _
                 "           AND DESPESA.cdDespesa = (CASE WHEN DVO.cdDespesaSecundaria <> 0 THEN DVO.cdDespesaSecundaria ELSE DVO.cdDespesa END) " & _
                 "           AND DVO.CDTIPOMOVIMENTO = 836 " & _
                 "           AND DVE.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") " & _
                 "           AND DVE.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " " & _
                 "           " & strSQLIntraOrc & _
                 "           AND DVO.cdUnidadeGestora IN (" & glfINUnidadeGestora & ") " & _
                 "           AND (DVO.idBcteFinanceiro <> 'P' AND DVO.idBcteFinanceiro <> 'F') " & _
                 "             " & strSQLFonte & " "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     " AND Despesa.cdFuncao IN ("
            strSQL = strSQL & 1 & _
                     "," & 2 & _
                     "," & 3 & _
                     "," & 4 & _
                     "," & 5 & _
                     "," & 6 & _
                     "," & 7 & _
                     "," & 8 & _
                     "," & 9 & _
                     "," & 10 & _
                     "," & 11 & _
                     "," & 12 & _
                     "," & 13 & _
                     "," & 14 & _
                     "," & 15 & _
                     "," & 16 & _
                     "," & 17 & _
                     "," & 18 & _
                     "," & 19 & _
                     "," & 20 & _
                     "," & 21 & _
                     "," & 22 & _
                     "," & 23 & _
                     "," & 24 & _
                     "," & 25 & _
                     "," & 26 & _
                     "," & 27 & _
                     "," & 28
            strSQL = strSQL & ")"
        End If
        strSQL = strSQL & _
                 "         GROUP BY DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,Despesa.cdFuncao"
        End If
        ' Counterpart test for the budget branch: the column named by strCampoContraPartida must
        ' be an account of groups 1, 2, 13 or 17 in DATAVIEW_GRUPO_ASSUNTO. With parNotBancos, the
        ' NOT covers the whole parenthesised test, including the integration-account alternative
        ' added next.
        strSQL = strSQL & _
                 "         ) AS FONTE  " & _
                 "     WHERE " & If(parNotBancos, " NOT ", "") & _
                 "           (" & strCampoContraPartida & " IN (  " & _
                 "             SELECT cdContaContabil" & _
                 "               FROM DATAVIEW_GRUPO_ASSUNTO" & _
                 "              WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (1,2,13,17) " & _
                 "                                                  ) "
        ' The integration account becomes an OR alternative only when funGetContaIntegracaoAR
        ' returns a positive value for the exercise. The function is called twice here, once to
        ' test the value and once to write it.
        If (funGetContaIntegracaoAR(parExercicio) > 0) Then
            strSQL = strSQL & "          OR " & strCampoContraPartida & " = " & funGetContaIntegracaoAR(parExercicio) & "  "
        End If
        ' This closes the parenthesis opened before the IN test, which is why strSQLOFSS falls
        ' outside any negation.
        strSQL = strSQL & _
                 "           ) " & strSQLOFSS & _
                 "     GROUP BY cdContaContabil  " & _
                 "         ,cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,cdFuncao "
        End If
        ' Restos branch, built the same way from locTabelaPagRsp, locTabelaPagRspEst and EMPENHO.
        ' EMPENHO.cdFuncaoRestos takes the place of Despesa.cdFuncao, and strSQLFonteRestos and
        ' strSQLIntraOrcRestos replace the budget filters.
        strSQL = strSQL & _
                 "       " & _
                 "     UNION ALL  " & _
                 "       " & _
                 "     SELECT cdContaContabil  " & _
                 "         ,cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,cdFuncao "
        End If
        strSQL = strSQL & _
                 "         ,SUM(vlPago) vlPago  " & _
                 "         ,SUM(vlEstorno) vlEstorno  " & _
                 "     FROM (  " & _
                 "         SELECT DVO.cdContraPartida AS cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,EMPENHO.cdFuncaoRestos as cdFuncao "
        End If
        ' EMPENHO is joined by unit, issue year and number to supply function and category. In
        ' this subquery and the next, the counterpart is also returned as cdContaContabil, so the
        ' account of these rows equals their counterpart. The inner GROUP BY still uses the real
        ' DVO.cdContaContabil, so one counterpart may give several rows here; the level above
        ' merges them.
        strSQL = strSQL & _
                 "             ,COALESCE(SUM(VlBaixaRestos), 0) AS VlPago  " & _
                 "             ,0 AS vlEstorno  " & _
                 "         FROM " & locTabelaPagRsp & " DVO " & _
                 "         INNER JOIN EMPENHO " & _
                 "              ON EMPENHO.cdUnidadeGestora = DVO.cdUnidadeGestora " & _
                 "             AND EMPENHO.dtAnoEmissao = DVO.dtAnoEmissao " & _
                 "             AND EMPENHO.nrEmpenho = DVO.nrEmpenho " & _
                 "         WHERE DVO.VlBaixaRestos <> 0 " & strSQLIntraOrcRestos & _
                 "           AND DVO.cdUnidadeGestora IN (" & glfINUnidadeGestora & ")  " & _
                 "           AND DVO.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " " & _
                 "           AND (DVO.idBcteFinanceiro <> 'P' AND DVO.idBcteFinanceiro <> 'F') " & _
                 "             " & strSQLFonteRestos & " "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     " AND EMPENHO.cdFuncaoRestos IN ("
            strSQL = strSQL & 1 & _
                     "," & 2 & _
                     "," & 3 & _
                     "," & 4 & _
                     "," & 5 & _
                     "," & 6 & _
                     "," & 7 & _
                     "," & 8 & _
                     "," & 9 & _
                     "," & 10 & _
                     "," & 11 & _
                     "," & 12 & _
                     "," & 13 & _
                     "," & 14 & _
                     "," & 15 & _
                     "," & 16 & _
                     "," & 17 & _
                     "," & 18 & _
                     "," & 19 & _
                     "," & 20 & _
                     "," & 21 & _
                     "," & 22 & _
                     "," & 23 & _
                     "," & 24 & _
                     "," & 25 & _
                     "," & 26 & _
                     "," & 27 & _
                     "," & 28
            strSQL = strSQL & ")"
        End If


        strSQL = strSQL & _
                 "         GROUP BY DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,EMPENHO.cdFuncaoRestos "
        End If
        strSQL = strSQL & _
                 "           " & _
                 "         UNION ALL  " & _
                 "           " & _
                 "         SELECT DVO.cdContraPartida AS cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,EMPENHO.cdFuncaoRestos as cdFuncao "
        End If
        ' Restos reversals summed from vlEstornoBaixaRestos. They are linked to the original
        ' restos row and dated on DVE.dtMovimento in the same way as the budget reversals.
        strSQL = strSQL & _
                 "             ,0 AS VlPago  " & _
                 "             ,COALESCE(SUM(DVE.vlEstornoBaixaRestos), 0) AS vlEstorno  " & _
                 "          FROM " & locTabelaPagRsp & " DVO " & _
                 "              , " & locTabelaPagRspEst & " DVE " & _
                 "              ,EMPENHO " & _
                 "         WHERE DVE.cdunidadeGestora = DVO.cdunidadeGestora  " & _
                 "           AND DVE.nrSequenciaSistema = DVO.nrSequencia  " & _
                 "           AND EMPENHO.cdUnidadeGestora = DVO.cdUnidadeGestora  " & _
                 "           AND EMPENHO.dtAnoEmissao = DVO.dtAnoEmissao  " & _
                 "           AND EMPENHO.nrEmpenho = DVO.nrEmpenho  " & _
                 "           AND DVE.cdUnidadeGestora IN (" & glfINUnidadeGestora & ")  " & _
                 "           AND DVE.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " " & _
                 "           AND DVO.VlBaixaRestos <> 0 " & strSQLIntraOrcRestos & _
                 "           AND DVO.cdUnidadeGestora IN (" & glfINUnidadeGestora & ")  " & _
                 "           AND (DVO.idBcteFinanceiro <> 'P' AND DVO.idBcteFinanceiro <> 'F') " & _
                 "             " & strSQLFonteRestos & " "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     " AND EMPENHO.cdFuncaoRestos IN ("
            strSQL = strSQL & 1 & _
                     "," & 2 & _
                     "," & 3 & _
                     "," & 4 & _
                     "," & 5 & _
                     "," & 6 & _
                     "," & 7 & _
                     "," & 8 & _
                     "," & 9 & _
                     "," & 10 & _
                     "," & 11 & _
                     "," & 12 & _
                     "," & 13 & _
                     "," & 14 & _
                     "," & 15 & _
                     "," & 16 & _
                     "," & 17 & _
                     "," & 18 & _
                     "," & 19 & _
                     "," & 20 & _
                     "," & 21 & _
                     "," & 22 & _
                     "," & 23 & _
                     "," & 24 & _
                     "," & 25 & _
                     "," & 26 & _
                     "," & 27 & _
                     "," & 28
            strSQL = strSQL & ")"
        End If


        strSQL = strSQL & _
                 "         GROUP BY DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,EMPENHO.cdFuncaoRestos "
        End If
        ' Devolution subquery over DATAVIEW_MOVIMENTO, which keeps its own cdContaContabil. It
        ' takes only movements of types 453 and 454, system histories 512 and 513, standard
        ' histories 836 and 837, and idEmpenho 1. The empenho must have been issued in a year
        ' earlier than the year of glfDataInicial. Movements linked to a Movimento of type 472, by
        ' either nrSequencia or nrSequenciaSistema, are skipped.
        strSQL = strSQL & _
                 "           " & _
                 "         UNION ALL  " & _
                 "           " & _
                 "         SELECT DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,EMPENHO.cdFuncaoRestos as cdFuncao "
        End If
        ' The sign of vlDevolucaoMenosEstorno picks the column: a negative value counts as payment
        ' in absolute terms, and a positive value counts as reversal. Example: rows of -150 and 40
        ' give VlPago 150 and vlEstorno 40, which nets to 110 when reversals are subtracted.
        strSQL = strSQL & _
                 "             ,COALESCE(SUM(CASE WHEN vlDevolucaoMenosEstorno < 0 THEN vlDevolucaoMenosEstorno * -1 ELSE 0 END), 0) AS VlPago  " & _
                 "             ,COALESCE(SUM(CASE WHEN vlDevolucaoMenosEstorno > 0 THEN vlDevolucaoMenosEstorno ELSE 0 END), 0) AS vlEstorno  " & _
                 "         FROM DATAVIEW_MOVIMENTO DVO " & _
                 "         INNER JOIN EMPENHO " & _
                 "              ON EMPENHO.cdUnidadeGestora = DVO.cdUnidadeGestora " & _
                 "             AND EMPENHO.dtAnoEmissao = DVO.dtAnoEmissao " & _
                 "             AND EMPENHO.nrEmpenho = DVO.nrEmpenho " & _
                 "         WHERE DVO.vlDevolucaoMenosEstorno <> 0 " & strSQLIntraOrcRestos & _
                 "           AND DVO.cdUnidadeGestora IN (" & glfINUnidadeGestora & ")  " & _
                 "           AND DVO.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " " & _
                 "           AND DVO.cdTipoMovimento IN (453,454) " & _
                 "           AND DVO.cdHistoricoSistema IN (512,513) " & _
                 "           AND DVO.cdHistoricoPadrao IN (836,837) " & _
                 "           AND DVO.idEmpenho = 1" & _
                 "           AND DVO.dtAnoEmissao < " & Year(glfDataInicial) & _
                 "           AND (DVO.idBcteFinanceiro <> 'P' AND DVO.idBcteFinanceiro <> 'F') " & _
                 "           AND NOT EXISTS (SELECT 1 FROM Movimento Arrecadacao" & _
                 "                                   WHERE DVO.cdUnidadeGestora = Arrecadacao.cdUnidadeGestora" & _
                 "                                     AND DVO.nrSequencia = Arrecadacao.nrSequenciaSistema" & _
                 "                                     AND Arrecadacao.cdTipoMovimento = 472)" & _
                 "           AND NOT EXISTS (SELECT 1 FROM Movimento Arrecadacao" & _
                 "                                   WHERE DVO.cdUnidadeGestora = Arrecadacao.cdUnidadeGestora" & _
                 "                                     AND DVO.nrSequenciaSistema = Arrecadacao.nrSequenciaSistema" & _
                 "                                     AND Arrecadacao.cdTipoMovimento = 472)" & _
                 "             " & strSQLFonteRestos & " "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     " AND EMPENHO.cdFuncaoRestos IN ("
            strSQL = strSQL & 1 & _
                     "," & 2 & _
                     "," & 3 & _
                     "," & 4 & _
                     "," & 5 & _
                     "," & 6 & _
                     "," & 7 & _
                     "," & 8 & _
                     "," & 9 & _
                     "," & 10 & _
                     "," & 11 & _
                     "," & 12 & _
                     "," & 13 & _
                     "," & 14 & _
                     "," & 15 & _
                     "," & 16 & _
                     "," & 17 & _
                     "," & 18 & _
                     "," & 19 & _
                     "," & 20 & _
                     "," & 21 & _
                     "," & 22 & _
                     "," & 23 & _
                     "," & 24 & _
                     "," & 25 & _
                     "," & 26 & _
                     "," & 27 & _
                     "," & 28
            strSQL = strSQL & ")"
        End If
        strSQL = strSQL & _
                 "         GROUP BY DVO.cdContaContabil  " & _
                 "             ,DVO.cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,EMPENHO.cdFuncaoRestos "
        End If
        ' The counterpart test is repeated for the restos branch, so each branch is filtered on
        ' its own before the two are unioned.
        strSQL = strSQL & _
                 "           " & _
                 "         ) AS FONTE  " & _
                 "     WHERE " & If(parNotBancos, " NOT ", "") & _
                 "           (" & strCampoContraPartida & " IN (  " & _
                 "             SELECT cdContaContabil  " & _
                 "               FROM DATAVIEW_GRUPO_ASSUNTO " & _
                 "              WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (1,2,13,17)  " & _
                 "             )  "
        ' funGetContaIntegracaoAR is called twice more here, so it runs up to four times per query
        ' built.
        If (funGetContaIntegracaoAR(parExercicio) > 0) Then
            strSQL = strSQL & "          OR " & strCampoContraPartida & " = " & funGetContaIntegracaoAR(parExercicio) & "  "
        End If
        strSQL = strSQL & _
                 "           ) " & strSQLOFSS & _
                 "     GROUP BY cdContaContabil  " & _
                 "         ,cdContraPartida  "
        If (parPorTipo) Then
            strSQL = strSQL & _
                     "             ,cdFuncao "
        End If
        ' Desembolso can hold the same account and counterpart once from each branch; the outer
        ' SUM simply adds both rows.
        strSQL = strSQL & _
                 "     ) Desembolso  "

        ' Without parPorTipo, the outer SELECT has only an aggregate and returns exactly one row.
        ' With it, the query returns one row per function code among 1 to 28 that has data, and no
        ' rows at all if nothing matches.
        If (parPorTipo) Then
            strSQL = strSQL & _
                   "  GROUP BY cdFuncao "
        End If


        ' The value is returned by assigning it to the function name.
        funMontaDesembolso = strSQL
    End Function


End Module

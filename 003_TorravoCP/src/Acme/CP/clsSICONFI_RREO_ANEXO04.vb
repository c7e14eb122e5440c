' Builds pension-scheme report sections from ledger account balances for one unit code, summed
' from month 0 through an end month. Each function writes its query into the shared glbSQL string,
' sorts accounts into fixed line numbers by accounting-code prefix, sums signed balances per line,
' and loads the result into a new clsContainer through glbDatabaseMvtoODBC. It then calls
' subInserecDados once for each expected line, with the same number and description the SQL uses.
' The 2018 and 2019 contribution variants read the same account prefixes but give them different
' line numbers. Because glbSQL is shared, each call replaces whatever query text it held before.
Imports Torravo.CP
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO04

    Function fun2018_Plano_Previdenciario_BensDireitos_RPPS(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As clsContainer
        Dim cC As clsContainer = New clsContainer

        ' Plain assignment, not +=, so text left in glbSQL by an earlier call is dropped before
        ' this query is built.
        glbSQL = "SELECT nrLinha,  "
        ' The outer CASE maps each grouped line number to its label. ELSE is reached only for a
        ' number not listed here, such as a null nrLinha.
        glbSQL += "     CASE nrLinha "
        glbSQL += "        WHEN 120 THEN 'Caixa e Equivalentes de Caixa' "
        glbSQL += "        WHEN 121 THEN 'Investimentos e Aplicações' "
        glbSQL += "        WHEN 122 THEN 'Outros Bens e Direitos'"
        glbSQL += "        ELSE 'SEM DESCRIÇÃO'  "
        glbSQL += "     END AS dsLinha,"
        glbSQL += "     Sum(vlBensDireitosAnterior) AS vlBensDireitosAnterior,    "
        glbSQL += "     Sum(vlBensDireitosAtual) AS vlBensDireitosAtual  "
        glbSQL += "  FROM (  "
        ' In the inner CASE the first matching WHEN wins. Each pattern ends in %, so it matches
        ' the prefix and any deeper sub-account below it.
        glbSQL += "     SELECT CASE WHEN CDNIVELCONTABIL LIKE '1.1.1.1.1.01%' OR  "
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.1.1.1.1.06%' OR"
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.1.1.1.1.50%' THEN 120 "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '1.1.4.1.1.09%' OR      "
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.10%' OR"
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.11%' OR"
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.12%' OR"
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.13%' OR"
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.1.4.1.1.14%' OR"
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.2.2.3%'      OR"
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.2.2.9.1.03%' THEN 121"
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '1.1.2.4._.07%' OR "
        glbSQL += "                      CDNIVELCONTABIL LIKE '1.2.1.1.1.03.03%' THEN 122"
        glbSQL += "                END AS nrLinha,"
        glbSQL += "             CASE  "
        ' Only rows with dtMesMovimento 0 feed the opening column. Example: a 1.1.1.1.1.06 account
        ' with a month-0 row of debit 500 and credit 100, and a month-3 row of debit 200 and
        ' credit 50, gives an opening value of 400.
        glbSQL += "                WHEN dtMesMovimento = 0 "
        glbSQL += "                THEN (vlDebito - vlCredito) "
        glbSQL += "                ELSE 0  "
        glbSQL += "             END AS vlBensDireitosAnterior "
        glbSQL += "        ,vldebito - vlcredito AS vlBensDireitosAtual"
        glbSQL += "     FROM SaldoContaContabil  "
        ' The comma join, with its matching condition in WHERE, behaves like the INNER JOIN used
        ' in the other functions.
        glbSQL += "        ,DATAVIEW_CONTA_CONTABIL "
        glbSQL += "     WHERE SaldoContacontabil.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil   "
        ' The unit code is concatenated into the SQL text as a number.
        glbSQL += "        AND SaldoContaContabil.cdUnidadeGestora = " & parCdUG
        ' Only an upper month bound is applied, so the figures are cumulative from month 0 through
        ' parMesFinal.
        glbSQL += "        AND dtMesMovimento <= " & parMesFinal
        glbSQL += "        AND "
        ' This filter repeats the CASE patterns, so each fetched row gets a line number. If the
        ' two lists drift apart, unmatched rows would group under a null nrLinha labelled 'SEM
        ' DESCRIÇÃO'.
        glbSQL += "        (CDNIVELCONTABIL LIKE '1.1.1.1.1.01%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.1.1.1.06%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.1.1.1.50%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.4.1.1.09%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.4.1.1.10%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.4.1.1.11%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.4.1.1.12%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.4.1.1.13%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.4.1.1.14%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.2.2.3%'      OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.2.2.9.1.03%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.1.2.4._.07%' OR"
        glbSQL += "         CDNIVELCONTABIL LIKE '1.2.1.1.1.03.03%')"
        glbSQL += "     ) T    "
        ' Grouping yields at most one row per line number, in ascending order. A line with no
        ' matching accounts produces no row.
        glbSQL += "  GROUP BY nrLinha "
        glbSQL += "  ORDER BY nrLinha "

        ' Runs the assembled query and fills the container with the grouped rows.
        cC.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        ' Called for each expected line, in the same ascending order as the query's ORDER BY, with
        ' the label text used in the SQL CASE.
        subInserecDados(120, "Caixa e Equivalentes de Caixa", cC)
        subInserecDados(121, "Investimentos e Aplicações", cC)
        subInserecDados(122, "Outros Bens e Direitos", cC)

        ' Assigning to the function name sets the return value. Setting cC to Nothing afterwards
        ' clears only the local variable, not the returned object.
        fun2018_Plano_Previdenciario_BensDireitos_RPPS = cC
        cC = Nothing
    End Function

    Function fun2019_Plano_Previdenciario_Aporte_RPPS(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As clsContainer
        Dim cC As clsContainer = New clsContainer

        glbSQL = "SELECT nrLinha,  "
        glbSQL += "     CASE nrLinha "
        glbSQL += "        WHEN 106 THEN 'Plano de Amortização - Contribuição Patronal Suplementar' "
        glbSQL += "        WHEN 107 THEN 'Plano de Amortização - Aporte Periódico de Valores Predefinidos' "
        glbSQL += "        WHEN 108 THEN 'Outros Aportes para o RPPS'"
        glbSQL += "        WHEN 109 THEN 'Recursos para Cobertura de Déficit Financeiro'"
        glbSQL += "        ELSE 'SEM DESCRIÇÃO'  "
        glbSQL += "     END AS dsLinha,"
        glbSQL += "     Sum(vlAporte) AS vlAporte "
        glbSQL += "  FROM (  "
        ' Each WHEN tests a distinct final segment, so no account can match two branches.
        glbSQL += "     SELECT CASE WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.05%' THEN 106  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.02%' THEN 107  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.99%' THEN 108  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.01%' THEN 109  "
        glbSQL += "            END AS nrLinha,"
        ' Amounts are credit minus debit, the opposite sign to the asset query. Example: credits
        ' of 1000 and debits of 200 give 800.
        glbSQL += "            vlCredito - vlDebito AS vlAporte"
        glbSQL += "     FROM SaldoContaContabil INNER JOIN DATAVIEW_CONTA_CONTABIL "
        glbSQL += "       ON SaldoContacontabil.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        ' The same cumulative filter applies: the given unit, and every month up to parMesFinal
        ' including month 0.
        glbSQL += "     WHERE SaldoContaContabil.cdUnidadeGestora = " & parCdUG
        glbSQL += "        AND dtMesMovimento <= " & parMesFinal
        glbSQL += "        AND "
        glbSQL += "            (CDNIVELCONTABIL LIKE '4.5.1.3.2.02.05%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.02.02%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.02.99%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.02.01%')"
        glbSQL += "     ) T    "
        glbSQL += "  GROUP BY nrLinha "
        glbSQL += "  ORDER BY nrLinha "

        cC.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        ' The numbers and labels must stay identical to the SQL CASE above, because this version
        ' numbers lines from 106.
        subInserecDados(106, "Plano de Amortização - Contribuição Patronal Suplementar", cC)
        subInserecDados(107, "Plano de Amortização - Aporte Periódico de Valores Predefinidos", cC)
        subInserecDados(108, "Outros Aportes para o RPPS", cC)
        subInserecDados(109, "Recursos para Cobertura de Déficit Financeiro", cC)

        fun2019_Plano_Previdenciario_Aporte_RPPS = cC
        cC = Nothing
    End Function

    Function fun2018_Plano_Previdenciario_Aporte_RPPS(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As clsContainer
        Dim cC As clsContainer = New clsContainer

        glbSQL = "SELECT nrLinha,  "
        glbSQL += "     CASE nrLinha "
        glbSQL += "        WHEN 107 THEN 'Plano de Amortização - Contribuição Patronal Suplementar' "
        glbSQL += "        WHEN 108 THEN 'Plano de Amortização - Aporte Periódico de Valores Predefinidos' "
        glbSQL += "        WHEN 109 THEN 'Outros Aportes para o RPPS'"
        glbSQL += "        WHEN 110 THEN 'Recursos para Cobertura de Déficit Financeiro'"
        glbSQL += "        ELSE 'SEM DESCRIÇÃO'  "
        glbSQL += "     END AS dsLinha,"
        glbSQL += "     Sum(vlAporte) AS vlAporte "
        glbSQL += "  FROM (  "
        glbSQL += "     SELECT CASE WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.05%' THEN 107  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.02%' THEN 108  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.99%' THEN 109  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.02.01%' THEN 110  "
        glbSQL += "            END AS nrLinha,"
        glbSQL += "            vlCredito - vlDebito AS vlAporte"
        glbSQL += "     FROM SaldoContaContabil INNER JOIN DATAVIEW_CONTA_CONTABIL "
        glbSQL += "       ON SaldoContacontabil.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        glbSQL += "     WHERE SaldoContaContabil.cdUnidadeGestora = " & parCdUG
        glbSQL += "        AND dtMesMovimento <= " & parMesFinal
        glbSQL += "        AND "
        glbSQL += "            (CDNIVELCONTABIL LIKE '4.5.1.3.2.02.05%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.02.02%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.02.99%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.02.01%')"
        glbSQL += "     ) T    "
        glbSQL += "  GROUP BY nrLinha "
        glbSQL += "  ORDER BY nrLinha "

        cC.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        ' Calls use 107 to 110 to match this query's numbering. Reusing the 2019 numbers would
        ' pair the labels with the wrong lines.
        subInserecDados(107, "Plano de Amortização - Contribuição Patronal Suplementar", cC)
        subInserecDados(108, "Plano de Amortização - Aporte Periódico de Valores Predefinidos", cC)
        subInserecDados(109, "Outros Aportes para o RPPS", cC)
        subInserecDados(110, "Recursos para Cobertura de Déficit Financeiro", cC)

        fun2018_Plano_Previdenciario_Aporte_RPPS = cC
        cC = Nothing
    End Function

    ''' <summary>
    ''' Returns two lines, 197 and 198, summing credit minus debit over the 4.5.1.3.2.01.01 and .02
    ''' sub-accounts up to the end month.
    ''' </summary>
    Function fun2019_Plano_Financeiro_Aporte_RPPS(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As clsContainer
        Dim cC As clsContainer = New clsContainer

        glbSQL = "SELECT nrLinha,  "
        glbSQL += "     CASE nrLinha "
        glbSQL += "        WHEN 197 THEN 'Recursos para Cobertura de Insuficiências Financeiras' "
        glbSQL += "        WHEN 198 THEN 'Recursos para Formação de Reserva' "
        glbSQL += "        ELSE 'SEM DESCRIÇÃO'  "
        glbSQL += "     END AS dsLinha,"
        glbSQL += "     Sum(vlAporte) AS vlAporte "
        glbSQL += "  FROM (  "
        ' The two prefixes differ only in the last segment, so each account falls into exactly one
        ' of the two lines.
        glbSQL += "     SELECT CASE WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.01.01%' THEN 197  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.01.02%' THEN 198  "
        glbSQL += "            END AS nrLinha,"
        glbSQL += "            vlCredito - vlDebito AS vlAporte"
        glbSQL += "     FROM SaldoContaContabil INNER JOIN DATAVIEW_CONTA_CONTABIL "
        glbSQL += "       ON SaldoContacontabil.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        glbSQL += "     WHERE SaldoContaContabil.cdUnidadeGestora = " & parCdUG
        glbSQL += "        AND dtMesMovimento <= " & parMesFinal
        glbSQL += "        AND "
        glbSQL += "            (CDNIVELCONTABIL LIKE '4.5.1.3.2.01.01%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.01.02%')"
        glbSQL += "     ) T    "
        glbSQL += "  GROUP BY nrLinha "
        glbSQL += "  ORDER BY nrLinha "

        cC.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        ' Called in ascending line order, with the same labels the SQL CASE produces for 197 and
        ' 198.
        subInserecDados(197, "Recursos para Cobertura de Insuficiências Financeiras", cC)
        subInserecDados(198, "Recursos para Formação de Reserva", cC)

        fun2019_Plano_Financeiro_Aporte_RPPS = cC
        cC = Nothing
    End Function
    ''' <summary>
    ''' Same accounts and sign rule as the 2019 version of this section, but the lines are numbered
    ''' 199 and 200.
    ''' </summary>
    Function fun2018_Plano_Financeiro_Aporte_RPPS(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As clsContainer
        Dim cC As clsContainer = New clsContainer

        glbSQL = "SELECT nrLinha,  "
        glbSQL += "     CASE nrLinha "
        glbSQL += "        WHEN 199 THEN 'Recursos para Cobertura de Insuficiências Financeiras' "
        glbSQL += "        WHEN 200 THEN 'Recursos para Formação de Reserva' "
        glbSQL += "        ELSE 'SEM DESCRIÇÃO'  "
        glbSQL += "     END AS dsLinha,"
        glbSQL += "     Sum(vlAporte) AS vlAporte "
        glbSQL += "  FROM (  "
        ' Here .01 maps to 199 and .02 to 200, two higher than the 2019 numbers 197 and 198.
        glbSQL += "     SELECT CASE WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.01.01%' THEN 199  "
        glbSQL += "                 WHEN CDNIVELCONTABIL LIKE '4.5.1.3.2.01.02%' THEN 200  "
        glbSQL += "            END AS nrLinha,"
        glbSQL += "            vlCredito - vlDebito AS vlAporte"
        glbSQL += "     FROM SaldoContaContabil INNER JOIN DATAVIEW_CONTA_CONTABIL "
        glbSQL += "       ON SaldoContacontabil.cdContaContabil = DATAVIEW_CONTA_CONTABIL.cdContaContabil "
        glbSQL += "     WHERE SaldoContaContabil.cdUnidadeGestora = " & parCdUG
        glbSQL += "        AND dtMesMovimento <= " & parMesFinal
        glbSQL += "        AND "
        glbSQL += "            (CDNIVELCONTABIL LIKE '4.5.1.3.2.01.01%' OR"
        glbSQL += "             CDNIVELCONTABIL LIKE '4.5.1.3.2.01.02%')"
        glbSQL += "     ) T    "
        glbSQL += "  GROUP BY nrLinha "
        glbSQL += "  ORDER BY nrLinha "

        cC.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        ' These numbers must match the CASE above. Changing one without the other would pair a
        ' label with a line the query never returns.
        subInserecDados(199, "Recursos para Cobertura de Insuficiências Financeiras", cC)
        subInserecDados(200, "Recursos para Formação de Reserva", cC)

        fun2018_Plano_Financeiro_Aporte_RPPS = cC
        cC = Nothing
    End Function


End Class

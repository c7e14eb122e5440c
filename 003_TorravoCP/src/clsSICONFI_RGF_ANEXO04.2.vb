' Builds one SQL query, runs it into a container, then appends calculated rows and adjusts two
' loaded rows to produce report rows keyed by nrLinha. The query has three parts joined with UNION
' ALL: two read accounting balances by cdnivelcontabil and one reads revenue by cdNaturezaReceita.
' Each part maps every source row to a report row number, and the results are summed per row and
' full-joined to a fixed catalog of row descriptions. After loading, rows 46, 48, 49, 50 and 52
' are inserted from the receita corrente líquida (RCL) and the percentages held in locPercentual.
' Rows 47 and 51 are rewritten into an amount and a percentage. These steps run in a fixed order
' because row 48 reads the already rewritten row 47.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary

Partial Public Class clsSICONFI_RGF_ANEXO04

    ''' <summary>
    ''' parMesInicial and parMesFinal are month numbers that bound the period column; the cumulative
    ''' column always starts at month 1 and ends at parMesFinal. parCdUG 9999 adds no unit filter;
    ''' any other value filters every branch to that cdUnidadeGestora.
    ''' </summary>
    Public Function funCarregaDados_2017(parCdUG As Short, parMesInicial As Short, parMesFinal As Short) As SULibrary.clsContainer

        ' The container is filled by LoadFromSQL and then extended with Insert, so it holds both
        ' queried and calculated rows when returned.
        Dim locContainer As New SULibrary.clsContainer

        ' Only indices 1 and 2 are used; index 0 stays unset.
        ReDim locPercentual(2)
        ' Index 1 feeds rows 49 and 50 and index 2 feeds row 52, so these must be set before those
        ' inserts.
        locPercentual(1) = FunRetornaPercentual(6)
        locPercentual(2) = FunRetornaPercentual(7)

        ' The year comes from glbExercicio, not from Rel.dtano, so catalog rows with no movement
        ' still get a year after the full join.
        glbSQL = " Select " & glbExercicio & " Dtano"
        ' Rows found only in the catalog have a null REL.nrLinha, so the catalog number is used
        ' instead.
        glbSQL = glbSQL & "        ,COALESCE (REL.nrLinha, LIN.nrLinha) AS nrLinha"
        glbSQL = glbSQL & "        ,LIN.ImprimeZero"

        glbSQL = glbSQL & "        ,LIN.dslinha"
        ' Catalog rows with no matching movement get zero rather than null in both value columns.
        glbSQL = glbSQL & "     ,COALESCE (vlNoPeriodo, cast(0 as money))  vlNoPeriodo"
        glbSQL = glbSQL & "        ,COALESCE (vlAtePeriodo,cast(0 as money)) vlAtePeriodo"

        ' The Rel subquery sums vlNoPeriodo and vlAtePeriodo per year and row number over all
        ' three branches.
        glbSQL = glbSQL & " FROM(                           "
        glbSQL = glbSQL & " SELECT dtano,"
        glbSQL = glbSQL & "        nrLinha,"
        glbSQL = glbSQL & "        Sum (vlNoPeriodo) AS vlNoPeriodo,"
        glbSQL = glbSQL & "        Sum (vlAtePeriodo) AS vlAtePeriodo"
        glbSQL = glbSQL & " FROM   (SELECT " & CStr(glbExercicio) & " AS dtano,"
        glbSQL = glbSQL & "                CASE"
        ' The first matching WHEN wins. These four account prefixes map to row 26 only when
        ' parMesFinal is 12; in any other month they fall through to 999.
        glbSQL = glbSQL & "                  WHEN " & CStr(Val(parMesFinal)) & " = 12 "
        glbSQL = glbSQL & "                   AND (a.cdnivelcontabil LIKE '2.1.2.1.1.02.05%'"
        glbSQL = glbSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.3.02.05%'"
        glbSQL = glbSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.4.02.05%'"
        glbSQL = glbSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.5.02.05%') THEN 26"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.1.1%' THEN 27"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.1.2%' THEN 28"
        glbSQL = glbSQL & " "
        ' Two different prefixes feed row 29, so both groups of accounts are added together after
        ' GROUP BY.
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.1.3%' "
        glbSQL = glbSQL & "                    OR a.cdNivelContabil LIKE '8.5.3.6%'   THEN 29"
        glbSQL = glbSQL & " "

        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.2.1%' THEN 33"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.2.2%' THEN 34"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.2.3%' THEN 35"
        glbSQL = glbSQL & " "

        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.4%' THEN 47"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.3.1.01%' THEN 63"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.3.1.02%' THEN 64"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.3.1.03%' THEN 65"
        glbSQL = glbSQL & " "
        ' Any account matching no prefix lands in row 999, which joins to the catalog's unused-row
        ' entry rather than disappearing.
        glbSQL = glbSQL & "                  ELSE 999"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                END  AS nrlinha,"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                CASE"
        ' Period value: a movement in month 5 with parMesInicial 4 and parMesFinal 6 counts here;
        ' one in month 2 counts only in vlAtePeriodo.
        glbSQL = glbSQL & "                  WHEN dtmesmovimento BETWEEN " & CStr(Val(parMesInicial)) & "  AND  " & CStr(Val(parMesFinal)) & "  THEN CASE"
        ' Sign depends on the first digit of cdnivelcontabil. For example, an account beginning
        ' with 8 with debit 100 and credit 30 gives 30 - 100 = -70, while one beginning with 1
        ' gives +70.
        glbSQL = glbSQL & "                                                 WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        glbSQL = glbSQL & "                                                 ELSE vlcreditoliquido - vldebitoliquido"
        glbSQL = glbSQL & "                                               END"
        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                END  vlNoPeriodo,"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                CASE"
        ' The cumulative window starts at month 1. The WHERE below already removes months after
        ' parMesFinal, so this lower bound only drops months below 1.
        glbSQL = glbSQL & "                  WHEN dtmesmovimento BETWEEN 1 AND  " & CStr(Val(parMesFinal)) & "  THEN CASE"
        glbSQL = glbSQL & "                                                  WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        glbSQL = glbSQL & "                                                  ELSE vlcreditoliquido - vldebitoliquido"
        glbSQL = glbSQL & "                                                END"
        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                END  vlAtePeriodo"
        glbSQL = glbSQL & "         FROM   DATAVIEW_SALDO_CONTA_CONTABIL a"
        glbSQL = glbSQL & "                INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
        glbSQL = glbSQL & "                  ON a.cdcontacontabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontacontabil"
        ' Restricts every branch to months up to parMesFinal; later months never reach either
        ' value column.
        glbSQL = glbSQL & " WHERE dtMesMovimento <= " & CStr(Val(parMesFinal))
        ' 9999 means no cdUnidadeGestora filter; Val and CStr turn the Short into plain digits in
        ' the SQL text.
        If Val(parCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND A.cdUnidadeGestora = " & CStr(Val(parCdUG))
        End If
        glbSQL = glbSQL & " "
        ' This second balance branch reads the same rows again so that the four prefixes can feed
        ' row 51 as well. A single CASE can return only one row number, so without this branch
        ' those accounts would reach row 26 alone.
        glbSQL = glbSQL & " UNION ALL"
        glbSQL = glbSQL & " SELECT " & CStr(glbExercicio) & " AS dtano,"
        glbSQL = glbSQL & "                CASE"
        glbSQL = glbSQL & "                  WHEN " & CStr(Val(parMesFinal)) & " = 12 "
        glbSQL = glbSQL & "                   AND (a.cdnivelcontabil LIKE '2.1.2.1.1.02.05%'"
        glbSQL = glbSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.3.02.05%'"
        glbSQL = glbSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.4.02.05%'"
        ' When parMesFinal is not 12, every row in this branch goes to 999. Each balance is then
        ' added to row 999 a second time.
        glbSQL = glbSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.5.02.05%') THEN 51"
        glbSQL = glbSQL & "  "
        glbSQL = glbSQL & "                  ELSE 999"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                END  AS nrlinha,"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                CASE"
        glbSQL = glbSQL & "                  WHEN dtmesmovimento BETWEEN " & CStr(Val(parMesInicial)) & "  AND  " & CStr(Val(parMesFinal)) & "  THEN CASE"
        glbSQL = glbSQL & "                                                 WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        glbSQL = glbSQL & "                                                 ELSE vlcreditoliquido - vldebitoliquido"
        glbSQL = glbSQL & "                                               END"
        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                END  vlNoPeriodo,"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                CASE"
        glbSQL = glbSQL & "                  WHEN dtmesmovimento BETWEEN 1 AND  " & CStr(Val(parMesFinal)) & "  THEN CASE"
        glbSQL = glbSQL & "                                                  WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        glbSQL = glbSQL & "                                                  ELSE vlcreditoliquido - vldebitoliquido"
        glbSQL = glbSQL & "                                                END"
        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                END  vlAtePeriodo"
        glbSQL = glbSQL & "         FROM   DATAVIEW_SALDO_CONTA_CONTABIL a"
        glbSQL = glbSQL & "                INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
        glbSQL = glbSQL & "                  ON a.cdcontacontabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontacontabil"
        glbSQL = glbSQL & " WHERE dtMesMovimento <= " & CStr(Val(parMesFinal))
        If Val(parCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND A.cdUnidadeGestora = " & CStr(Val(parCdUG))
        End If
        glbSQL = glbSQL & " "

        glbSQL = glbSQL & " UNION ALL"
        glbSQL = glbSQL & " "

        ' The revenue branch uses the same period and cumulative split, but takes
        ' vlReceitaArrecadadaLiquida as it is, with no debit or credit sign rule. It also reads
        ' the month from MONTH(dtMovimento).
        glbSQL = glbSQL & "     SELECT " & CStr(glbExercicio) & " AS dtano,"
        glbSQL = glbSQL & "                CASE"

        ' Row 26 also receives revenue natures here, so its total mixes revenue with the year-end
        ' balance accounts from the first branch.
        glbSQL = glbSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.1.1.03%' THEN 22"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.2.2.02%' THEN 23"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.1.4.01%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.4.02%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.4.03%'"
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.4.04%'"
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.4.07%'"
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.4.99%'"
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.9%'    THEN 26"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.1.4.05%' THEN 30"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.2.3.01%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.3.02%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.3.03%'"
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.3.04%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.3.99%'"
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.9%'    THEN 32"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.2.3.05%' THEN 36"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.1.1.01%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.4.06%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.2.01%' "
        glbSQL = glbSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.3.07%' THEN 66"

        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                  ELSE 999"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                END  AS nrlinha,"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                CASE"

        ' Same period test as in the balance branches, using the month of dtMovimento: with months
        ' 4 to 6, a receipt dated in May counts in both columns.
        glbSQL = glbSQL & "                  WHEN MONTH(dtMovimento) BETWEEN " & CStr(Val(parMesInicial)) & " AND  " & CStr(Val(parMesFinal)) & "  THEN "
        glbSQL = glbSQL & "                       vlReceitaArrecadadaLiquida"

        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                END  vlNoPeriodo,"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "                CASE"

        glbSQL = glbSQL & "                  WHEN MONTH(dtMovimento) BETWEEN 1 AND " & CStr(Val(parMesFinal)) & " THEN "
        glbSQL = glbSQL & "                     vlReceitaArrecadadaLiquida"

        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                END  vlAtePeriodo"
        glbSQL = glbSQL & "         FROM   DATAVIEW_SALDO_RECEITA a"
        glbSQL = glbSQL & " WHERE MONTH(dtMovimento) <= " & CStr(Val(parMesFinal))
        If Val(parCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND A.cdUnidadeGestora = " & CStr(Val(parCdUG))
        End If
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "         ) t"
        ' Grouping by year and row number collapses all three branches into at most one row per
        ' nrLinha before the join.
        glbSQL = glbSQL & " GROUP  BY dtano,"
        glbSQL = glbSQL & "           nrlinha"
        glbSQL = glbSQL & " ) Rel"
        ' A full join keeps catalog rows with no movement and movement rows with no catalog entry.
        ' Every number the CASE expressions produce exists in the catalog, so all rows get a
        ' description.
        glbSQL = glbSQL & " full join"
        ' ImprimeZero is 1 for rows 26 to 47 and 0 for the others; it comes only from the catalog
        ' side of the join.
        glbSQL = glbSQL & " (            select 22 nrlinha,0 ImprimeZero, 'Interna'                                                               dslinha"
        glbSQL = glbSQL & "    union all select 23 nrlinha,0 ImprimeZero, 'Externa'                                                               dslinha"
        glbSQL = glbSQL & "    union all select 26 nrlinha,1 ImprimeZero, 'Empréstimos'                                                           dslinha"
        glbSQL = glbSQL & "    union all select 27 nrlinha,1 ImprimeZero, 'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro'      dslinha"
        glbSQL = glbSQL & "    union all select 28 nrlinha,1 ImprimeZero, 'Antecipação de Receita pela Venda a Termo de Bens e Serviços'          dslinha"
        glbSQL = glbSQL & "    union all select 29 nrlinha,1 ImprimeZero, 'Assunção Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)'   dslinha"
        glbSQL = glbSQL & "    union all select 30 nrlinha,1 ImprimeZero, 'Operações de Crédito Previstas no art. 7º § 3º da RSF nº 43/2001'      dslinha"
        glbSQL = glbSQL & "    union all select 32 nrlinha,1 ImprimeZero, 'Empréstimos'                                                           dslinha"
        glbSQL = glbSQL & "    union all select 33 nrlinha,1 ImprimeZero, 'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro'      dslinha"
        glbSQL = glbSQL & "    union all select 34 nrlinha,1 ImprimeZero, 'Antecipações de Receitas pela Venda a Termo de Bens e Serviços'        dslinha"
        glbSQL = glbSQL & "    union all select 35 nrlinha,1 ImprimeZero, 'Assunção, Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)'  dslinha"
        glbSQL = glbSQL & "    union all select 36 nrlinha,1 ImprimeZero, 'Operações de Crédito Previstas no art. 7º § 3º da RSF nº 43/2001'      dslinha"
        glbSQL = glbSQL & "    union all select 47 nrlinha,1 ImprimeZero, 'Operações Vedadas (II)'                                                dslinha"
        glbSQL = glbSQL & "    union all select 51 nrlinha,0 ImprimeZero, 'Operações de Crédito por Antecipação da Receita Orçamentária'          dslinha"
        glbSQL = glbSQL & "    union all select 63 nrlinha,0 ImprimeZero, 'Tributos'                                                              dslinha"
        glbSQL = glbSQL & "    union all select 64 nrlinha,0 ImprimeZero, 'Contribuições Previdenciárias'                                         dslinha"
        glbSQL = glbSQL & "    union all select 65 nrlinha,0 ImprimeZero, 'FGTS'                                                                  dslinha"
        glbSQL = glbSQL & "    union all select 66 nrlinha,0 ImprimeZero, 'Operações de Reestruturação e Recomposição do Principal de Dívidas'    dslinha"

        ' This entry collects everything mapped to 999, so unmatched amounts still appear as one
        ' row.
        glbSQL = glbSQL & "    union all select 999 nrlinha,0 ImprimeZero, '--- LINHA NÃO UTILIZADA ---'                                          dslinha"

        glbSQL = glbSQL & "   )Lin"
        glbSQL = glbSQL & "    on rel.nrlinha = Lin.nrlinha"
        ' The sort applies only to the loaded rows; rows added later with Insert are not part of
        ' this query.
        glbSQL = glbSQL & " ORDER  BY nrlinha "

        ' The whole query string in glbSQL is run against glbDatabaseMvtoODBC, and the result
        ' fills the container.
        locContainer.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        'Receita Corrente Líquida - RCL
        subCalculaRCL_RGFAnexo04(9999, parMesInicial, parMesFinal, locVlReceitaAtu, locVlReceitaAnt, locVlReceitaAno, True)
        ' RCL is computed with unit 9999 whatever parCdUG is. It is the sum of the two values left
        ' in locVlReceitaAno and locVlReceitaAnt after the call, and every percentage below
        ' divides by it.
        Dim locVlRCL As Decimal = locVlReceitaAno + locVlReceitaAnt

        ' Row 46 stores RCL in vlNoPeriodo and leaves vlAtePeriodo unset.
        locContainer.Insert()
        locContainer.FieldByName("dtAno").Value = glbExercicio
        locContainer.FieldByName("nrLinha").Value = 46
        locContainer.FieldByName("dsLinha").AsString = "Receita Corrente Líquida - RCL"
        locContainer.FieldByName("vlNoPeriodo").AsCurrency = locVlRCL
        locContainer.FieldByName("ImprimeZero").AsBoolean = False

        ' Row 47 is reshaped before row 48 is built, because row 48 reads its vlNoPeriodo. For
        ' example, with a cumulative 500 and an RCL of 10000, vlNoPeriodo becomes 500 and
        ' vlAtePeriodo receives funArredondarPerc(5, 2). The period-only amount is overwritten.
        If locContainer.Locate("nrLinha", 47) Then
            'Foi mudado o Percentual do No Período para o Até o Período
            locContainer.FieldByName("vlNoPeriodo").AsCurrency = locContainer.FieldByName("vlAtePeriodo").AsCurrency

            ' When RCL is zero or negative, the percentage is set to 0 and no division is done.
            If locVlRCL > 0 Then
                locContainer.FieldByName("vlAtePeriodo").AsCurrency = _
                funArredondarPerc((locContainer.FieldByName("vlNoPeriodo").AsCurrency / locVlRCL) * 100, 2)
            Else
                locContainer.FieldByName("vlAtePeriodo").AsCurrency = 0
            End If
        End If

        'Total considerado para fins da apuração do cumprimento do limite(III) = (Ia + II)
        locContainer.Insert()
        locContainer.FieldByName("dtAno").Value = glbExercicio
        locContainer.FieldByName("nrLinha").Value = 48
        locContainer.FieldByName("dsLinha").AsString = "Total Considerado para Fins da Apuração do Cumprimento do Limite (III) =  (Ia + II)"

        ' Combines the cumulative column of rows 22 to 36 with vlNoPeriodo of row 47, which at
        ' this point already holds row 47's cumulative amount. funRetornaValorCalculado receives
        ' the container, the column name and a comma-separated list of nrLinha values.
        locContainer.FieldByName("vlNoPeriodo").AsCurrency = _
        funRetornaValorCalculado(locContainer, "vlAtePeriodo", "22,23,26,27,28,29,30,32,33,34,35,36") + _
        funRetornaValorCalculado(locContainer, "vlNoPeriodo", "47")

        ' The If operator evaluates only the chosen branch, so a zero RCL never reaches the
        ' division. Only zero is tested here, unlike rows 47 and 51.
        locContainer.FieldByName("vlAtePeriodo").AsCurrency = If(locVlRCL = 0, 0, _
        funArredondarPerc(((locContainer.FieldByName("vlNoPeriodo").AsCurrency / locVlRCL) * 100), 2))

        locContainer.FieldByName("ImprimeZero").AsBoolean = False


        'Limite Geral Definido por Resolução do Senado Federal para as Operações de Crédito Internas e Externas
        locContainer.Insert()
        locContainer.FieldByName("dtAno").Value = glbExercicio
        locContainer.FieldByName("nrLinha").Value = 49
        locContainer.FieldByName("dsLinha").AsString = "Limite Geral Definido por Resolução do Senado Federal para as Operações de Crédito Internas e Externas"
        ' The amount is the percentage applied to RCL. For example, 10 and an RCL of 10000 give
        ' 1000, and the percentage itself goes to vlAtePeriodo.
        locContainer.FieldByName("vlNoPeriodo").AsCurrency = locPercentual(1) * locVlRCL / 100
        locContainer.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(1), 2)
        locContainer.FieldByName("ImprimeZero").AsBoolean = False


        'Limite de Alerta (inciso III do § 1º do art. 59 da LRF)
        locContainer.Insert()
        locContainer.FieldByName("dtAno").Value = glbExercicio
        locContainer.FieldByName("nrLinha").Value = 50
        locContainer.FieldByName("dsLinha").AsString = "Limite de Alerta(inciso III do § 1º do art. 59 da LRF)"
        ' This row is 90% of row 49. With 10 and an RCL of 10000, vlNoPeriodo is 900 and
        ' vlAtePeriodo is funArredondarPerc(9, 2).
        locContainer.FieldByName("vlNoPeriodo").AsCurrency = locPercentual(1) * locVlRCL * 0.9 / 100
        locContainer.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(1) * 0.9, 2)
        locContainer.FieldByName("ImprimeZero").AsBoolean = False

        ' Row 51 gets the same reshaping as row 47. It has amounts only when parMesFinal is 12;
        ' otherwise its cumulative value is 0 from the join and the percentage is 0.
        If (locContainer.Locate("nrLinha", 51)) Then
            'Foi mudado o Percentual do No Período para o Até o Período
            locContainer.FieldByName("vlNoPeriodo").AsCurrency = locContainer.FieldByName("vlAtePeriodo").AsCurrency

            ' The same guard as for row 47: an RCL that is zero or negative leaves a 0 percentage.
            If locVlRCL > 0 Then
                locContainer.FieldByName("vlAtePeriodo").AsCurrency = _
                funArredondarPerc((locContainer.FieldByName("vlNoPeriodo").AsCurrency / locVlRCL) * 100, 2)
            Else
                locContainer.FieldByName("vlAtePeriodo").AsCurrency = 0
            End If
        End If

        'Limite Definido por Resolução do Senado Federal para as Operações de Crédito por Antecipação da Receita Orçamentária
        locContainer.Insert()
        locContainer.FieldByName("dtAno").Value = glbExercicio
        locContainer.FieldByName("nrLinha").Value = 52
        locContainer.FieldByName("dsLinha").AsString = "Limite Definido por Resolução do Senado Federal para as Operações de Crédito por Antecipação da Receita Orçamentária"
        ' Same calculation as row 49, but it uses locPercentual(2).
        locContainer.FieldByName("vlNoPeriodo").AsCurrency = locPercentual(2) * locVlRCL / 100
        locContainer.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(2), 2)
        locContainer.FieldByName("ImprimeZero").AsBoolean = False

        'Retorno
        funCarregaDados_2017 = locContainer
        ' The return value already holds the container reference, so clearing the local variable
        ' does not affect what the caller receives.
        locContainer = Nothing

    End Function


End Class

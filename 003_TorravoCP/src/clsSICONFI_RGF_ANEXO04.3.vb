' Builds the data set for a debt-operations report. One SQL statement sorts accounting balances
' and revenue collections into numbered report lines by code prefix, sums them for the chosen
' months and for the year to date, and attaches a fixed label to each line. funCarregaDados_2018
' then appends computed rows for net current revenue, the percentage limits and the totals, and
' turns some loaded rows into amount-plus-percentage rows. The revenue base comes from
' CalculaReceitaCorrenteLiquida or subCalculaRCL_RGFAnexo04, depending on glbExercicio, and is
' read back through locVlReceitaAno and locVlReceitaAnt. Most line numbers sit in variables shared
' by the SQL and the appended rows, and for years after 2019 they move down by two.
Partial Public Class clsSICONFI_RGF_ANEXO04

    ''' <summary>
    ''' Returns the container holding the loaded rows followed by the appended rows. A parCdUG of
    ''' 9999 means no unit filter, parMesInicial to parMesFinal is the period, and parSICONFI
    ''' reaches subCalculaRCL_RGFAnexo04 inverted on the path for years up to 2019.
    ''' </summary>
    Public Function funCarregaDados_2018(ByVal parCdUG As Short,
                                           ByVal parMesInicial As Short,
                                           ByVal parMesFinal As Short,
                                           Optional ByVal parSICONFI As Boolean = False) As SULibrary.clsContainer


        Dim vldional As New SULibrary.clsContainer
        Dim strSQL As String

        ' These line numbers are fixed and never shifted. From 2020 the two extra rows take 47 and
        ' 48, which is why the other report lines move down by two.
        Dim linhaDaReceitaCorrenteLiquida As Integer = 46
        Dim linhaTransferenciasEmendas As Integer = 47
        Dim linhaRCL_Ajustada As Integer = 48
        Dim locVlReceita As Decimal '-- Receita Corrente Liquida ou Receita Corrente Liquida Ajustada

        ' Only indices 1 and 2 are used: 1 for the general credit-operation limit and 2 for the
        ' revenue-anticipation limit. Index 0 stays unused.
        ReDim locPercentual(2)

        ' The period is stored in class-level fields before any of the calculation calls below
        ' run.
        glfDtMesInicial = parMesInicial
        glfDtMesFinal = parMesFinal
        locPercentual(1) = FunRetornaPercentual(6)
        locPercentual(2) = FunRetornaPercentual(7)

        ' These numbers hold up to 2019. For later years each one moves by two to make room for
        ' the rows at 47 and 48. For example, linha13 goes from 63 to 65 and linhaLimiteGeral from
        ' 49 to 51.
        Dim linha07 As Short = 47

        Dim linhaTransferenciasUniao As Short = 48
        Dim linhaLimiteGeral As Short = 49
        Dim linhaLimiteAlerta As Short = 50
        Dim linhaDeducoesTransferenciasVinculadas As Short = 51
        Dim linhaDeducoesRetificadoraFunRestituicao As Short = 52
        Dim linha13 As Short = 63
        Dim linha14 As Short = 64
        Dim linha15 As Short = 65
        Dim linha22 As Short = 66

        If glbExercicio > 2019 Then
            linha07 += 2

            linhaTransferenciasUniao += 2
            linhaLimiteGeral += 2
            linhaLimiteAlerta += 2
            linhaDeducoesTransferenciasVinculadas += 2
            linhaDeducoesRetificadoraFunRestituicao += 2
            linha13 += 2
            linha14 += 2
            linha15 += 2
            linha22 += 2

        End If

        ' The outer query returns each line that has data or a label once. nrLinha comes from the
        ' data side when present, and missing sums become zero money values, so the amounts are
        ' never NULL.
        strSQL = " SELECT " & glbExercicio & " Dtano"
        strSQL = strSQL & "        ,COALESCE (REL.nrLinha, LIN.nrLinha) AS nrLinha"
        strSQL = strSQL & "        ,LIN.ImprimeZero"
        strSQL = strSQL & "        ,LIN.dslinha"
        strSQL = strSQL & "        ,COALESCE(vlNoPeriodo, cast(0 as money)) vlNoPeriodo"
        strSQL = strSQL & "        ,COALESCE(vlAtePeriodo,cast(0 as money)) vlAtePeriodo"
        strSQL = strSQL & " FROM ("

        ' The middle query sums the three UNION ALL branches per line, so one line can take
        ' amounts from accounting balances and from revenue alike.
        strSQL = strSQL & " SELECT dtano,"
        strSQL = strSQL & "        nrLinha,"
        strSQL = strSQL & "        SUM(vlNoPeriodo) AS vlNoPeriodo,"
        strSQL = strSQL & "        SUM(vlAtePeriodo) AS vlAtePeriodo"

        strSQL = strSQL & " FROM   (SELECT " & glbExercicio & " AS dtano,"
        strSQL = strSQL & "                CASE"
        strSQL = strSQL & "                  WHEN " & Val(parMesFinal) & " = 12"
        strSQL = strSQL & "                   AND (a.cdnivelcontabil LIKE '2.1.2.1.1.02.05%'"
        strSQL = strSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.3.02.05%'"
        strSQL = strSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.4.02.05%'"
        strSQL = strSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.5.02.05%') THEN 26"
        strSQL = strSQL & " "
        ' The first WHEN that matches decides the line. Anything matching no prefix goes to 999,
        ' whose label marks it as unused, so unclassified amounts stay apart from the report
        ' lines.
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.1.1%' THEN 27"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.1.2%' THEN 28"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.1.3%' "
        strSQL = strSQL & "                    OR a.cdNivelContabil LIKE '8.5.3.6%'   THEN 29"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.2.1%' THEN 33"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.2.2%' THEN 34"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.2.3%' THEN 35"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.4%' THEN 47"
        strSQL = strSQL & " "
        ' These three lines use the shifted variables. Their data lands on 63-65 up to 2019 and on
        ' 65-67 afterwards, matching the label rows built below.
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.3.1.01%' THEN " & linha13
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.3.1.02%' THEN " & linha14
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdnivelcontabil LIKE '8.9.3.3.1.03%' THEN " & linha15
        strSQL = strSQL & " "
        strSQL = strSQL & "                  ELSE 999"
        strSQL = strSQL & " "
        strSQL = strSQL & "                END AS nrlinha,"
        strSQL = strSQL & " "
        strSQL = strSQL & "                CASE"
        ' vlNoPeriodo counts only months from parMesInicial to parMesFinal, while vlAtePeriodo
        ' counts from January. With 5 to 8, a movement in month 3 adds only to vlAtePeriodo, and
        ' one in month 6 adds to both.
        strSQL = strSQL & "                  WHEN dtmesmovimento BETWEEN " & Val(parMesInicial) & "  AND  " & Val(parMesFinal) & "  THEN CASE"
        ' The sign depends on the first digit of the account code. Codes starting with 1, 3, 5 or
        ' 7 give debit minus credit; all others give credit minus debit. For example, debit 500
        ' and credit 200 give 300 for a code starting with 1 and -300 for one starting with 2.
        strSQL = strSQL & "                                                 WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                                                 ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                                               END"
        strSQL = strSQL & "                  ELSE 0"
        strSQL = strSQL & "                END  vlNoPeriodo,"
        strSQL = strSQL & " "
        strSQL = strSQL & "                CASE"
        strSQL = strSQL & "                  WHEN dtmesmovimento BETWEEN 1 AND  " & Val(parMesFinal) & "  THEN CASE"
        strSQL = strSQL & "                                                  WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                                                  ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                                                END"
        strSQL = strSQL & "                  ELSE 0"
        strSQL = strSQL & "                END vlAtePeriodo"
        ' The inner join keeps only balances whose account appears in
        ' DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.
        strSQL = strSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL a"
        strSQL = strSQL & "              INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
        strSQL = strSQL & "                ON a.cdcontacontabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontacontabil"

        ' Months after parMesFinal are dropped here, so neither column can include them. The CASE
        ' expressions above still split the period from the earlier months.
        strSQL = strSQL & " WHERE dtMesMovimento <= " & Val(parMesFinal)
        ' 9999 stands for all management units. The unit filter is added only for other values,
        ' and each branch repeats this rule.
        If Val(parCdUG) <> 9999 Then
            strSQL = strSQL & " AND A.cdUnidadeGestora = " & Val(parCdUG)
        End If
        strSQL = strSQL & " "

        strSQL = strSQL & " UNION ALL"

        strSQL = strSQL & " SELECT " & glbExercicio & " AS dtano,"
        strSQL = strSQL & "                CASE"
        strSQL = strSQL & "                  WHEN " & Val(parMesFinal) & " = 12 "
        strSQL = strSQL & "                   AND (a.cdnivelcontabil LIKE '2.1.2.1.1.02.05%'"
        strSQL = strSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.3.02.05%'"
        strSQL = strSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.4.02.05%'"
        strSQL = strSQL & "                    OR  a.cdnivelcontabil LIKE '2.1.2.1.5.02.05%') THEN " & linhaDeducoesTransferenciasVinculadas
        strSQL = strSQL & "  "
        strSQL = strSQL & "                  ELSE 999"
        strSQL = strSQL & " "
        strSQL = strSQL & "                END AS nrlinha,"

        strSQL = strSQL & " "
        strSQL = strSQL & "                CASE"
        ' Same period split and sign rule as in the first branch.
        strSQL = strSQL & "                  WHEN dtmesmovimento BETWEEN " & Val(parMesInicial) & "  AND  " & Val(parMesFinal) & "  THEN CASE"
        strSQL = strSQL & "                                                 WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                                                 ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                                               END"
        strSQL = strSQL & "                  ELSE 0"
        strSQL = strSQL & "                END vlNoPeriodo,"
        strSQL = strSQL & " "
        strSQL = strSQL & "                CASE"
        strSQL = strSQL & "                  WHEN dtmesmovimento BETWEEN 1 AND  " & Val(parMesFinal) & "  THEN CASE"
        strSQL = strSQL & "                                                  WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                                                  ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                                                END"
        strSQL = strSQL & "                  ELSE 0"
        strSQL = strSQL & "                END vlAtePeriodo"
        strSQL = strSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL a"
        strSQL = strSQL & "              INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
        strSQL = strSQL & "                ON a.cdcontacontabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontacontabil"

        strSQL = strSQL & " WHERE dtMesMovimento <= " & Val(parMesFinal)
        If Val(parCdUG) <> 9999 Then
            strSQL = strSQL & " AND A.cdUnidadeGestora = " & Val(parCdUG)
        End If
        strSQL = strSQL & " "

        strSQL = strSQL & " UNION ALL"
        strSQL = strSQL & " "

        'RECEITA REALIZADA RETIRADA AQUI e colocados na FUNCAO subCalculaRCL_RGFAnexo04 na linha da RCL
        strSQL = strSQL & "     SELECT " & glbExercicio & " AS dtano,"
        ' The third branch classifies collected revenue by its revenue-nature prefix. It takes the
        ' month from MONTH(dtMovimento) rather than a month column, and it uses
        ' vlReceitaArrecadadaLiquida with no sign change.
        strSQL = strSQL & "                CASE"
        strSQL = strSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.1.1.00.1%' THEN 22"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.2.1.00.1%' THEN 23"
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.1.8.01.1%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.8.01.2%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.8.01.3%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.8.01.4%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.8.01.7%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.2.00.1%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.9.00.1%' THEN 26"
        strSQL = strSQL & " "
        strSQL = strSQL & String.Format("                  WHEN a.cdNaturezaReceita LIKE '2.1.1.8.01.5{0}%' THEN 30", IIf(glbExercicio <= 2018, ".1", ""))
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.2.8.01.1%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.8.01.2%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.8.01.3%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.8.01.4%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.2.00.1%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.9.00.1%'    Then 32"
        strSQL = strSQL & " "
        strSQL = strSQL & String.Format("                  WHEN a.cdNaturezaReceita Like '2.1.2.8.01.5{0}%'  THEN 36", IIf(glbExercicio <= 2018, ".1", ""))
        strSQL = strSQL & " "
        strSQL = strSQL & "                  WHEN a.cdNaturezaReceita LIKE '2.1.1.1.00.2%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.1.8.01.6%'"
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.1.00.2%'"
        ' linha22 is shifted like the other variable line numbers, so this revenue goes to 66 up
        ' to 2019 and to 68 afterwards.
        strSQL = strSQL & "                    OR a.cdNaturezaReceita LIKE '2.1.2.8.01.6%' THEN " & linha22
        strSQL = strSQL & " "
        strSQL = strSQL & "                  ELSE 999"
        strSQL = strSQL & " "
        strSQL = strSQL & "                END AS nrlinha,"
        strSQL = strSQL & " "
        strSQL = strSQL & "                CASE"
        ' Same month split as the balance branches: the period for vlNoPeriodo, January onward for
        ' vlAtePeriodo.
        strSQL = strSQL & "                  WHEN MONTH(dtMovimento) BETWEEN " & Val(parMesInicial) & " AND  " & Val(parMesFinal) & " THEN "
        strSQL = strSQL & "                       vlReceitaArrecadadaLiquida"
        strSQL = strSQL & "                  ELSE 0"
        strSQL = strSQL & "                END vlNoPeriodo,"
        strSQL = strSQL & " "
        strSQL = strSQL & "                CASE"
        strSQL = strSQL & "                  WHEN MONTH(dtMovimento) BETWEEN 1 AND " & Val(parMesFinal) & " THEN "
        strSQL = strSQL & "                     vlReceitaArrecadadaLiquida"
        strSQL = strSQL & "                  ELSE 0"
        strSQL = strSQL & "                END vlAtePeriodo"
        strSQL = strSQL & "         FROM DATAVIEW_SALDO_RECEITA a"

        ' As in the other branches, months after parMesFinal and other units are dropped here.
        strSQL = strSQL & " WHERE MONTH(dtMovimento) <= " & Val(parMesFinal)
        If Val(parCdUG) <> 9999 Then
            strSQL = strSQL & " AND A.cdUnidadeGestora = " & Val(parCdUG)
        End If
        strSQL = strSQL & " "
        ' Rows from all three branches are summed per year and line.
        strSQL = strSQL & "         ) t"
        strSQL = strSQL & " GROUP BY dtano,"
        strSQL = strSQL & "          nrlinha"
        strSQL = strSQL & " ) Rel"
        strSQL = strSQL & " full join"
        ' The label list is full-joined to the sums. A labelled line with no data still appears
        ' with zeros, and a data line with no label still appears with a null description.
        ' ImprimeZero is 1 for lines meant to print even when zero.
        strSQL = strSQL & " (            select 22 nrlinha,0 ImprimeZero, 'Interna'                                                               dslinha"
        strSQL = strSQL & "    union all select 23 nrlinha,0 ImprimeZero, 'Externa'                                                               dslinha"
        strSQL = strSQL & "    union all select 26 nrlinha,1 ImprimeZero, 'Empréstimos'                                                           dslinha"
        strSQL = strSQL & "    union all select 27 nrlinha,1 ImprimeZero, 'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro'      dslinha"
        strSQL = strSQL & "    union all select 28 nrlinha,1 ImprimeZero, 'Antecipação de Receita pela Venda a Termo de Bens e Serviços'          dslinha"
        strSQL = strSQL & "    union all select 29 nrlinha,1 ImprimeZero, 'Assunção Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)'   dslinha"
        If glbExercicio <= 2018 Then
            strSQL = strSQL & "    union all select 30 nrlinha,1 ImprimeZero, 'Operações de Crédito Previstas no art. 7º § 3º da RSF nº 43/2001'      dslinha"
        Else
            strSQL = strSQL & "    union all select 30 nrlinha,1 ImprimeZero, 'Operações de crédito não sujeitas ao limite para fins de contratação¹ (I)'      dslinha"
        End If
        strSQL = strSQL & "    union all select 32 nrlinha,1 ImprimeZero, 'Empréstimos'                                                           dslinha"
        strSQL = strSQL & "    union all select 33 nrlinha,1 ImprimeZero, 'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro'      dslinha"
        strSQL = strSQL & "    union all select 34 nrlinha,1 ImprimeZero, 'Antecipações de Receitas pela Venda a Termo de Bens e Serviços'        dslinha"
        strSQL = strSQL & "    union all select 35 nrlinha,1 ImprimeZero, 'Assunção, Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)'  dslinha"
        If glbExercicio <= 2018 Then
            strSQL = strSQL & "    union all select 36 nrlinha,1 ImprimeZero, 'Operações de Crédito Previstas no art. 7º § 3º da RSF nº 43/2001'      dslinha"
        Else
            strSQL = strSQL & "    union all select 36 nrlinha,1 ImprimeZero, 'Operações de crédito não sujeitas ao limite para fins de contratação¹ (II)'      dslinha"
        End If
        strSQL = strSQL & "    union all select " & linha07 & " nrlinha,1 ImprimeZero, 'Operações Vedadas (II)'                                        dslinha"
        strSQL = strSQL & "    union all select " & linhaDeducoesTransferenciasVinculadas & " nrlinha,0 ImprimeZero, 'Operações de Crédito por Antecipação da Receita Orçamentária'  dslinha"
        strSQL = strSQL & "    union all select " & linha13 & " nrlinha,0 ImprimeZero, 'Tributos'                                                      dslinha"
        strSQL = strSQL & "    union all select " & linha14 & " nrlinha,0 ImprimeZero, 'Contribuições Previdenciárias'                                 dslinha"
        strSQL = strSQL & "    union all select " & linha15 & " nrlinha,0 ImprimeZero, 'FGTS'                                                          dslinha"
        strSQL = strSQL & "    union all select " & linha22 & " nrlinha,0 ImprimeZero, 'Operações de Reestruturação e Recomposição do Principal de Dívidas'    dslinha"
        strSQL = strSQL & "    union all select 999 nrlinha,0 ImprimeZero, '--- LINHA NÃO UTILIZADA ---'                                                  dslinha"
        strSQL = strSQL & "   ) Lin"
        strSQL = strSQL & "    ON Rel.nrlinha = Lin.nrlinha"
        strSQL = strSQL & " ORDER BY nrlinha"

        ' The container is filled from the statement before any computed row is added, so Locate
        ' and funRetornaValorCalculado below can find the loaded lines.
        Call vldional.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)


        ' From 2020 the revenue base comes from CalculaReceitaCorrenteLiquida, and before that
        ' from subCalculaRCL_RGFAnexo04. The latter is always called for unit 9999, so the base
        ' covers all units even when parCdUG filters the SQL. Its last argument is the inverse of
        ' parSICONFI.
        If glbExercicio > 2019 Then
            CalculaReceitaCorrenteLiquida()
        Else
            Call subCalculaRCL_RGFAnexo04(9999, parMesInicial, parMesFinal, locVlReceitaAtu, locVlReceitaAnt, locVlReceitaAno, IIf(parSICONFI = True, False, True))
        End If

        ' Both paths are read back through locVlReceitaAno and locVlReceitaAnt, whose sum is the
        ' base. The revenue row shows it in vlNoPeriodo only.
        locVlReceita = locVlReceitaAno + locVlReceitaAnt

        ' Insert adds a new record, and the FieldByName assignments that follow fill it. Each
        ' appended row uses this pattern.
        vldional.Insert()

        vldional.FieldByName("dtAno").Value = glbExercicio
        vldional.FieldByName("nrLinha").Value = linhaDaReceitaCorrenteLiquida
        vldional.FieldByName("dsLinha").AsString = "Receita Corrente Líquida - RCL"
        vldional.FieldByName("vlNoPeriodo").AsCurrency = locVlReceita
        vldional.FieldByName("ImprimeZero").AsBoolean = False

        '-- Linha Nova só depois de 2019
        If glbExercicio > 2019 Then
            ' From 2020 two rows are added: the mandatory transfers held in
            ' glfVlTransfObrigEmendasIndividuais, and the adjusted revenue, which is the base
            ' minus that amount. A base of 1,000,000 and transfers of 20,000 give 980,000.
            vldional.Insert()

            vldional.FieldByName("dtAno").Value = glbExercicio
            vldional.FieldByName("nrLinha").Value = linhaTransferenciasEmendas
            vldional.FieldByName("dsLinha").AsString = "(-) Transferências obrigatórias da União relativas às emendas individuais (" & Chr(167) & "13, art. 166 da CF) (V)"
            vldional.FieldByName("vlNoPeriodo").AsCurrency = glfVlTransfObrigEmendasIndividuais
            vldional.FieldByName("ImprimeZero").AsBoolean = False

            vldional.Insert()
            vldional.FieldByName("dtAno").Value = glbExercicio
            vldional.FieldByName("nrLinha").Value = linhaRCL_Ajustada
            vldional.FieldByName("dsLinha").AsString = " RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DE ENDIVIDAMENTO (VI) = (IV - V)"
            vldional.FieldByName("vlNoPeriodo").AsCurrency = locVlReceita - glfVlTransfObrigEmendasIndividuais
            vldional.FieldByName("ImprimeZero").AsBoolean = False
        End If

        'RCL usada para o calculo das linhas de percentual de BASE RCL
        If glbExercicio >= 2020 Then
            ' From 2020 the percentage base becomes the adjusted value just shown, while earlier
            ' years keep the plain sum. This comes after the revenue row is written, so that row
            ' still shows the unadjusted figure.
            locVlReceita = locVlReceita - glfVlTransfObrigEmendasIndividuais
        End If


        '-- linha com vlNoPeriodo recebendo o valor do ACUMULADO ANO
        Dim nL As String = linha07
        ' The loaded linha07 row becomes amount plus percentage. vlNoPeriodo takes the
        ' year-to-date sum, and vlAtePeriodo is replaced by that sum as a percentage of the base,
        ' rounded to 2 places: 50,000 over 2,000,000 gives 2.5. A base of zero or less gives 0 and
        ' skips the division.
        If vldional.Locate("nrLinha", linha07) Then
            vldional.FieldByName("vlNoPeriodo").AsCurrency = vldional.FieldByName("vlAtePeriodo").AsCurrency

            If locVlReceita > 0 Then
                vldional.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(vldional.FieldByName("vlNoPeriodo").AsCurrency / locVlReceita * 100, 2)
            Else
                vldional.FieldByName("vlAtePeriodo").AsCurrency = 0
            End If
        End If


        vldional.Insert()

        vldional.FieldByName("dtAno").Value = glbExercicio
        vldional.FieldByName("nrLinha").Value = linhaTransferenciasUniao
        vldional.FieldByName("dsLinha").AsString = "Total Considerado para Fins da Apuração do Cumprimento do Limite (III) =  (Ia + II)"
        vldional.FieldByName("vlNoPeriodo").AsCurrency = funRetornaValorCalculado(vldional, "vlAtePeriodo", "22,23,26,27,28,29,32,33,34,35") + funRetornaValorCalculado(vldional, "vlNoPeriodo", nL)

        ' Percentage of the base, with a zero base giving 0 instead of a division.
        vldional.FieldByName("vlAtePeriodo").AsCurrency = If(locVlReceita = 0, 0, funArredondarPerc(vldional.FieldByName("vlNoPeriodo").AsCurrency / locVlReceita * 100, 2))
        vldional.FieldByName("ImprimeZero").AsBoolean = True

        vldional.Insert()

        vldional.FieldByName("dtAno").Value = glbExercicio
        vldional.FieldByName("nrLinha").Value = linhaLimiteGeral
        vldional.FieldByName("dsLinha").AsString = "Limite Geral Definido por Resolução do Senado Federal para as Operações de Crédito Internas e Externas"
        ' The general limit is locPercentual(1) percent of the base. With a percentage of 16 and a
        ' base of 1,000,000, vlNoPeriodo is 160,000 and vlAtePeriodo shows 16.
        vldional.FieldByName("vlNoPeriodo").AsCurrency = locPercentual(1) * locVlReceita / 100
        vldional.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(1), 2)
        vldional.FieldByName("ImprimeZero").AsBoolean = False

        vldional.Insert()

        vldional.FieldByName("dtAno").Value = glbExercicio
        vldional.FieldByName("nrLinha").Value = linhaLimiteAlerta
        vldional.FieldByName("dsLinha").AsString = "Limite de Alerta(inciso III do § 1º do art. 59 da LRF)"
        ' The alert level is 90% of the general limit. With the same numbers it gives 144,000 and
        ' 14.4.
        vldional.FieldByName("vlNoPeriodo").AsCurrency = locPercentual(1) * locVlReceita * 0.9 / 100
        vldional.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(1) * 0.9, 2)
        vldional.FieldByName("ImprimeZero").AsBoolean = False
        '-- linha com vlNoPeriodo recebendo o valor do ACUMULADO ANO
        If vldional.Locate("nrLinha", linhaDeducoesTransferenciasVinculadas) Then
            vldional.FieldByName("vlNoPeriodo").AsCurrency = vldional.FieldByName("vlAtePeriodo").AsCurrency

            If locVlReceita > 0 Then
                vldional.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(vldional.FieldByName("vlNoPeriodo").AsCurrency / locVlReceita * 100, 2)
            Else
                vldional.FieldByName("vlAtePeriodo").AsCurrency = 0
            End If
        End If

        vldional.Insert()

        vldional.FieldByName("dtAno").Value = glbExercicio
        vldional.FieldByName("nrLinha").Value = linhaDeducoesRetificadoraFunRestituicao
        vldional.FieldByName("dsLinha").AsString = "Limite Definido por Resolução do Senado Federal para as Operações de Crédito por Antecipação da Receita Orçamentária"
        ' The anticipation limit uses locPercentual(2) and is computed like the general limit.
        vldional.FieldByName("vlNoPeriodo").AsCurrency = locPercentual(2) * locVlReceita / 100
        vldional.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(2), 2)
        vldional.FieldByName("ImprimeZero").AsBoolean = False

        vldional.Insert()

        vldional.FieldByName("dtAno").Value = glbExercicio
        vldional.FieldByName("nrLinha").Value = 9999
        vldional.FieldByName("dsLinha").AsString = "Operações de Crédito Internas e Externas"
        vldional.FieldByName("vlNoPeriodo").AsCurrency = funRetornaValorCalculado(vldional, "vlNoPeriodo", "30,36")

        vldional.FieldByName("vlAtePeriodo").AsCurrency = If(locVlReceita = 0, 0, funArredondarPerc(vldional.FieldByName("vlNoPeriodo").AsCurrency / locVlReceita * 100, 2))
        vldional.FieldByName("ImprimeZero").AsBoolean = False

        Return vldional

    End Function


End Class

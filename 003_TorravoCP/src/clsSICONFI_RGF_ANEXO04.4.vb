' Builds the dataset for a credit-operations report of the current exercise. One SQL statement
' classifies accounting balances and collected revenue into numbered report lines, sums them per
' line and joins them to a fixed catalog of line labels. FunCarregaDados_2022 loads that result
' into a clsContainer, calls CalculaReceitaCorrenteLiquida, and derives an adjusted RCL from
' locVlReceitaAno, locVlReceitaAnt and glfVlTransfObrigEmendasIndividuais. The adjusted value
' drives every percentage and limit in the rows appended afterwards (nrLinha 46 to 54 and 9999),
' so those appended steps depend on the order they run in. The method writes class-level state
' (locPercentual, glfDtMesInicial, glfDtMesFinal) and reads globals such as glbExercicio and
' glbDatabaseMvtoODBC.
Partial Public Class clsSICONFI_RGF_ANEXO04

    'Códigos de Legislação relacionados a percentuais de valores limites:
    '1    LIMITE DA DÍVIDA CONSOLIDADA LÍQUIDA 120%
    '2    LIMITE DO MONTANTE DE OPERAÇÕES REALIZDAS - CRÉDITO INTERNO E EXTERNO 16%
    '3    LIMITE DO MONTANTE GLOBAL DE GARANTIAS CONCEDIDAS EM OPERAÇÕES DE CRÉDITO INTERNO E EXTERNO 22% 
    '6    LIMITE GERAL PARA OPERAÇÕES DE CRÉDITO INTERNAS E EXTERNAS
    '7    LIMITE PARA OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DE RECEITA ORÇAMENTÁRIA 7%
    '8    LIMITE DOS SALDOS TOTAIS, NO FINAL DE CADA QUADRIMESTRE, DOS RESTOS A PAGAR 

    Public Function FunCarregaDados_2022(ByVal parCdUG As Int16,
                                         ByVal parMesInicial As Int16,
                                         ByVal parMesFinal As Int16,
                                         Optional ByVal parSICONFI As Boolean = False) As SULibrary.clsContainer

        'Objetivo: Carregar os dados através da tabela vDadosRelatorio

        'Declarando as variaveis
        Dim GerarDadosRel As SULibrary.clsContainer : GerarDadosRel = New SULibrary.clsContainer
        ' The whole query is built by concatenation into this string. Month, unit and year values
        ' are formatted straight into the SQL text, so they must be numeric for the statement to
        ' parse.
        Dim strSQL As String
        ' Holds the RCL derived after CalculaReceitaCorrenteLiquida runs. Later it holds the RCL
        ' net of individual-amendment transfers, which every percentage below divides by.
        Dim locVlReceitaCorrenteLiquida As Decimal

        ' ReDim with upper bound 2 gives indices 0, 1 and 2 and discards the earlier contents of
        ' the class-level array. Index 1 receives the percentage for legislation code 6 and index
        ' 2 the one for code 7. Together they feed the limit rows nrLinha 51, 52 and 54.
        ReDim locPercentual(2) 'Posição Zero, não vamos utilizar essa posição, vamos trabalhar direto com a Legislação

        'Carregar valores temporários
        glfDtMesInicial = parMesInicial
        ' The requested month range is copied to class-level fields before
        ' CalculaReceitaCorrenteLiquida is called. Anything in the class that reads these fields
        ' afterwards therefore sees this request's months.
        glfDtMesFinal = parMesFinal

        'Busca percentuais de alerta...
        '1
        locPercentual(1) = FunRetornaPercentual(6)
        '2
        locPercentual(2) = FunRetornaPercentual(7)


        ' The exercise year is written into the SQL as a literal, so every output row carries the
        ' same Dtano, including catalog rows that have no data.
        strSQL = String.Format(" SELECT {0} Dtano", glbExercicio)
        ' After the FULL JOIN with the Lin catalog, a catalog line with no matching data has a
        ' null REL.nrLinha, so COALESCE takes the number from the catalog. Every nrlinha value the
        ' CASE expressions can produce is listed in Lin, so LIN.ImprimeZero and LIN.dslinha are
        ' filled for each row.
        strSQL = strSQL & "        ,COALESCE (REL.nrLinha, LIN.nrLinha) AS nrLinha"
        strSQL = strSQL & "        ,LIN.ImprimeZero"
        strSQL = strSQL & "        ,LIN.dslinha"
        ' Catalog-only lines have no sums, so both amounts become a money zero instead of null.
        strSQL = strSQL & "        ,COALESCE(vlNoPeriodo, cast(0 as money)) vlNoPeriodo"
        strSQL = strSQL & "        ,COALESCE(vlAtePeriodo,cast(0 as money)) vlAtePeriodo"
        strSQL = strSQL & " FROM ("
        strSQL = strSQL & " SELECT dtano,"
        strSQL = strSQL & "        nrLinha,"
        strSQL = strSQL & "        SUM(vlNoPeriodo) AS vlNoPeriodo,"
        strSQL = strSQL & "        SUM(vlAtePeriodo) AS vlAtePeriodo"
        ' Derived table t holds three UNION ALL branches. Each branch yields one row per source
        ' record, carrying a report line number and two amounts, and the outer level sums these
        ' per line.
        strSQL = strSQL & String.Format(" FROM  (SELECT {0} AS dtano,", glbExercicio)
        strSQL = strSQL & "                CASE"

        '******* Pessoal e pessoal de referência
        strSQL = strSQL & String.Format("                   WHEN {0} = 12", parMesFinal)
        strSQL = strSQL & "                     AND (a.cdnivelcontabil LIKE '2.1.2.1.1.02.05%'"
        strSQL = strSQL & "                      OR  a.cdnivelcontabil LIKE '2.1.2.1.3.02.05%'"
        strSQL = strSQL & "                      OR  a.cdnivelcontabil LIKE '2.1.2.1.4.02.05%'"
        strSQL = strSQL & "                      OR  a.cdnivelcontabil LIKE '2.1.2.1.5.02.05%')"
        strSQL = strSQL & "                    THEN 26"

        '*******Interna
        'Empréstimos
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.1.01%'"
        ' CASE returns the first matching WHEN. The account prefixes tested in this expression do
        ' not overlap, so each account lands in exactly one line; for example, an account under
        ' 8.6.3.1.1.01 goes to 27.
        strSQL = strSQL & "                    THEN 27"
        'Financiamentos
        'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.1.02%'"
        strSQL = strSQL & "                    THEN 28"
        'Antecipação de Receita pela Evenda a Termo de Bens e Serviços
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.1.03%'"
        'Assunção, Reconhecimento...
        strSQL = strSQL & "                      OR a.cdNivelContabil LIKE '8.5.3.6%'"
        strSQL = strSQL & "                    THEN 29"

        '*******Externa
        'Empréstimos
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.2.01%'"
        ' The external accounts mirror the internal ones, with 8.6.3.1.2 in place of 8.6.3.1.1.
        ' They map to 33, 34 and 35 instead of 27, 28 and 29.
        strSQL = strSQL & "                    THEN 33"
        'Financiamentos
        'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.2.02%'"
        strSQL = strSQL & "                    THEN 34"
        'Antecipação de Receita pela Evenda a Termo de Bens e Serviços
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.2.03%'"
        strSQL = strSQL & "                    THEN 35"

        '*******Não sujeitas
        'Assunção, Reconhecimento...
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.4%'"
        strSQL = strSQL & "                    THEN 49"

        '******* Operações por antecipação da receita orçamentária
        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.5.01.01%'"
        strSQL = strSQL & "                    THEN 65"

        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.5.01.02%'"
        strSQL = strSQL & "                    THEN 66"

        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.5.01.03%'"
        strSQL = strSQL & "                    THEN 67"

        strSQL = strSQL & "                    WHEN a.cdnivelcontabil LIKE '8.6.3.1.5.01.99%'"
        strSQL = strSQL & "                    THEN 68"

        strSQL = strSQL & "                    ELSE 999"
        strSQL = strSQL & " "
        strSQL = strSQL & "                 END AS nrlinha,"

        'Trazer o Valor no IF, THEN, ELSE
        strSQL = strSQL & "                CASE"
        ' vlNoPeriodo counts only movements inside the requested months. For parMesInicial 5 and
        ' parMesFinal 8, a movement in month 3 contributes to vlAtePeriodo but gives 0 here.
        strSQL = strSQL & String.Format("                   WHEN dtmesmovimento BETWEEN {0} AND {1}", parMesInicial, parMesFinal)
        strSQL = strSQL & "                    THEN CASE"
        ' The sign depends on the first digit of the account code. Classes 1, 3, 5 and 7 give
        ' debit minus credit and all others give credit minus debit, so a class 8 account with 100
        ' debited and 400 credited contributes 300.
        strSQL = strSQL & "                             WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7)"
        strSQL = strSQL & "                             THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                             ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                          END"
        strSQL = strSQL & "                    ELSE 0"
        strSQL = strSQL & "                 END vlNoPeriodo,"
        'Ate o Periodo
        strSQL = strSQL & "                CASE"
        ' vlAtePeriodo accumulates from month 1 up to parMesFinal, whatever parMesInicial is.
        strSQL = strSQL & String.Format("                   WHEN dtmesmovimento BETWEEN 1 AND {0}", parMesFinal)
        strSQL = strSQL & "                    THEN CASE"
        strSQL = strSQL & "                             WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7)"
        strSQL = strSQL & "                             THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                             ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                          END"
        strSQL = strSQL & "                    ELSE 0"
        strSQL = strSQL & "                 END vlAtePeriodo"
        ' The inner join keeps only balance rows whose account also appears in
        ' DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.
        strSQL = strSQL & "         FROM DATAVIEW_SALDO_CONTA_CONTABIL a"
        strSQL = strSQL & "              INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
        strSQL = strSQL & "                ON a.cdcontacontabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontacontabil"
        ' Months after parMesFinal are excluded here, so neither CASE ever sees them.
        strSQL = strSQL & String.Format(" WHERE dtMesMovimento <= {0}", parMesFinal)
        ' A unit code of 9999 skips the unit filter and consolidates all units; any other value
        ' restricts this branch to that unit. The same test is repeated in each branch so that all
        ' three filter alike.
        If (Val(parCdUG) <> 9999) Then
            strSQL = strSQL & String.Format(" AND A.cdUnidadeGestora = {0}", parCdUG)
        End If
        strSQL = strSQL & " "
        ' UNION ALL keeps duplicate rows, which lets the same balance row be counted again by the
        ' next branch.
        strSQL = strSQL & " UNION ALL"

        strSQL = strSQL & String.Format(" SELECT {0} AS dtano,", glbExercicio)
        strSQL = strSQL & "         CASE"
        strSQL = strSQL & String.Format("            WHEN {0} = 12", parMesFinal)
        strSQL = strSQL & "              AND (a.cdnivelcontabil LIKE '2.1.2.1.1.02.05%'"
        strSQL = strSQL & "               OR  a.cdnivelcontabil LIKE '2.1.2.1.3.02.05%'"
        strSQL = strSQL & "               OR  a.cdnivelcontabil LIKE '2.1.2.1.4.02.05%'"
        strSQL = strSQL & "               OR  a.cdnivelcontabil LIKE '2.1.2.1.5.02.05%')"
        strSQL = strSQL & "             THEN 53"
        strSQL = strSQL & "             ELSE 999"
        strSQL = strSQL & "          END AS nrlinha,"
        strSQL = strSQL & " "
        strSQL = strSQL & "         CASE"
        ' The amounts use the same month windows and sign rule as the first branch.
        strSQL = strSQL & String.Format("            WHEN dtmesmovimento BETWEEN {0} AND {1}", parMesInicial, parMesFinal)
        strSQL = strSQL & "             THEN CASE"
        strSQL = strSQL & "                      WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7)"
        strSQL = strSQL & "                      THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                      ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                   END"
        strSQL = strSQL & "             ELSE 0"
        strSQL = strSQL & "          END vlNoPeriodo,"
        strSQL = strSQL & " "
        strSQL = strSQL & "         CASE"
        strSQL = strSQL & String.Format("            WHEN dtmesmovimento BETWEEN 1 AND {0}", parMesFinal)
        strSQL = strSQL & "             THEN CASE"
        strSQL = strSQL & "                      WHEN LEFT(a.cdnivelcontabil,1) IN (1,3,5,7)"
        strSQL = strSQL & "                      THEN vldebitoliquido - vlcreditoliquido"
        strSQL = strSQL & "                      ELSE vlcreditoliquido - vldebitoliquido"
        strSQL = strSQL & "                   END"
        strSQL = strSQL & "             ELSE 0"
        strSQL = strSQL & "          END vlAtePeriodo"
        strSQL = strSQL & "    FROM DATAVIEW_SALDO_CONTA_CONTABIL a"
        strSQL = strSQL & "        INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
        strSQL = strSQL & "           ON a.cdcontacontabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdcontacontabil"
        strSQL = strSQL & String.Format("  WHERE dtMesMovimento <= {0}", parMesFinal)
        If (Val(parCdUG) <> 9999) Then
            strSQL = strSQL & String.Format(" AND A.cdUnidadeGestora = {0}", parCdUG)
        End If
        strSQL = strSQL & " "
        strSQL = strSQL & " UNION ALL"

        '*******Receitas 22 e 23
        strSQL = strSQL & "  SELECT " & glbExercicio & " AS dtano,"
        ' The third branch reads collected revenue instead of account balances and classifies each
        ' record by its revenue nature code.
        strSQL = strSQL & "        CASE"
        'Interna
        strSQL = strSQL & "            WHEN a.cdNaturezaReceita LIKE '2.1.1.1.00.1%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.1.1.01%'"
        strSQL = strSQL & "            THEN 22"
        'Externa
        strSQL = strSQL & "            WHEN a.cdNaturezaReceita LIKE '2.1.2.1.00.1%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.2.1.01%'"
        strSQL = strSQL & "            THEN 23"

        '********Operações de Credito por Antecipacao da Receita Orcamentaria - 26
        strSQL = strSQL & "           WHEN a.cdNaturezaReceita LIKE '2.1.1.8.01.1%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.8.01.2%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.8.01.3%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.8.01.4%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.8.01.7%'"

        'Originais
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.2.00.1%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.9.00.1%'"

        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.1.2.01%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.1.2.50%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.1.2.51%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.1.2.52%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.1.2.53%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.1.2.56%'"

        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.9.99%'"
        strSQL = strSQL & "           THEN 26"

        '********Operações de Credito não Sujeitas aos Limites para Fins de Contratação - 30
        strSQL = strSQL & "           WHEN a.cdNaturezaReceita LIKE '2.1.1.8.01.5%'"
        'Assunção, Reconhecimento...
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.2.54%'"
        strSQL = strSQL & "           THEN 30"

        '********Operações de Credito por Antecipacao da Receita Orcamentaria Externa - 32
        strSQL = strSQL & "           WHEN a.cdNaturezaReceita LIKE '2.1.2.8.01.1%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.8.01.2%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.8.01.3%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.8.01.4%'"

        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.2.00.1%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.2.2.01%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.2.2.50%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.2.2.51%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.2.2.52%'"
        strSQL = strSQL & "              OR a.cdNaturezaReceita LIKE '2.1.2.2.53%'"

        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.9.00.1%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.9.99%'"
        strSQL = strSQL & "           THEN 32"

        '********Operações de Credito não Sujeitas aos Limites para Fins de Contratação Externas - 36
        strSQL = strSQL & "           WHEN a.cdNaturezaReceita LIKE '2.1.2.8.01.5%'"
        'Assunção, Reconhecimento...
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.2.54%'"
        strSQL = strSQL & "           THEN 36"

        '********Operações de Reestruturação e Recomposição do Principal de Dívidas - 69
        strSQL = strSQL & "           WHEN a.cdNaturezaReceita LIKE '2.1.1.1.00.2%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.8.01.6%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.1.00.2%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.8.01.6%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.1.02%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.1.2.55%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.1.02%'"
        strSQL = strSQL & "             OR a.cdNaturezaReceita LIKE '2.1.2.2.55%'"

        strSQL = strSQL & "           THEN 69"

        ' Revenue records that match none of these codes go to 999.
        strSQL = strSQL & "            ELSE 999"
        strSQL = strSQL & " "
        strSQL = strSQL & "         END AS nrlinha,"

        strSQL = strSQL & "        CASE"
        ' Revenue uses the month of dtMovimento for the same two windows. It takes
        ' vlReceitaArrecadadaLiquida as it is, with no debit/credit sign rule.
        strSQL = strSQL & String.Format("           WHEN MONTH(dtMovimento) BETWEEN {0} AND {1}", parMesInicial, parMesFinal)
        strSQL = strSQL & "            THEN vlReceitaArrecadadaLiquida"
        strSQL = strSQL & "            ELSE 0"
        strSQL = strSQL & "         END vlNoPeriodo,"
        strSQL = strSQL & "        CASE"
        strSQL = strSQL & String.Format("           WHEN MONTH(dtMovimento) BETWEEN 1 AND {0}", parMesFinal)
        strSQL = strSQL & "            THEN vlReceitaArrecadadaLiquida"
        strSQL = strSQL & "            ELSE 0"
        strSQL = strSQL & "         END vlAtePeriodo"
        strSQL = strSQL & "  FROM DATAVIEW_SALDO_RECEITA a"
        ' Val turns the month into a number before concatenation, which gives the same text as the
        ' String.Format used in the other branches.
        strSQL = strSQL & " WHERE MONTH(dtMovimento) <= " & Val(parMesFinal)

        If (Val(parCdUG) <> 9999) Then
            strSQL = strSQL & String.Format(" AND A.cdUnidadeGestora = {0}", parCdUG)
        End If

        ' Closing t and grouping by dtano and nrlinha yields at most one summed row per report
        ' line.
        strSQL = strSQL & "         ) t"
        strSQL = strSQL & " GROUP BY dtano,"
        strSQL = strSQL & "          nrlinha"
        strSQL = strSQL & " ) Rel"
        ' The FULL JOIN against an inline catalog makes every catalog line appear even when no
        ' source row reached it.
        strSQL = strSQL & " FULL JOIN"
        ' The catalog sets ImprimeZero to 1 on the 26 to 36 and 49 lines and to 0 on the rest; the
        ' flag is passed through to the output.
        strSQL = strSQL & " (          SELECT 22 nrlinha,0 ImprimeZero, 'Interna'                                                               dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 23 nrlinha,0 ImprimeZero, 'Externa'                                                               dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 26 nrlinha,1 ImprimeZero, 'Empréstimos'                                                           dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 27 nrlinha,1 ImprimeZero, 'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro'      dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 28 nrlinha,1 ImprimeZero, 'Antecipação de Receita pela Venda a Termo de Bens e Serviços'          dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 29 nrlinha,1 ImprimeZero, 'Assunção Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)'   dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 30 nrlinha,1 ImprimeZero, 'Operações de crédito não sujeitas ao limite para fins de contratação¹ (I)'  dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 32 nrlinha,1 ImprimeZero, 'Empréstimos'                                                           dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 33 nrlinha,1 ImprimeZero, 'Aquisição Financiada de Bens e Arrendamento Mercantil Financeiro'      dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 34 nrlinha,1 ImprimeZero, 'Antecipações de Receitas pela Venda a Termo de Bens e Serviços'        dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 35 nrlinha,1 ImprimeZero, 'Assunção, Reconhecimento e Confissão de Dívidas (LRF, art. 29, § 1º)'  dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 36 nrlinha,1 ImprimeZero, 'Operações de crédito não sujeitas ao limite para fins de contratação¹ (II)' dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 49 nrlinha,1 ImprimeZero, 'Operações Vedadas (II)'                                        dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 53 nrlinha,0 ImprimeZero, 'Operações de Crédito por Antecipação da Receita Orçamentária'  dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 65 nrlinha,0 ImprimeZero, 'Tributos'                                                      dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 66 nrlinha,0 ImprimeZero, 'Contribuições Previdenciárias'                                 dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 67 nrlinha,0 ImprimeZero, 'FGTS'                                                          dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 68 nrlinha,0 ImprimeZero, 'Demais Contribuições Sociais'                                  dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 69 nrlinha,0 ImprimeZero, 'Operações de Reestruturação e Recomposição do Principal de Dívidas'    dslinha"
        strSQL = strSQL & "  UNION ALL SELECT 999 nrlinha,0 ImprimeZero, '--- LINHA NÃO UTILIZADA ---'                                          dslinha"
        strSQL = strSQL & " ) Lin"
        strSQL = strSQL & "    ON Rel.nrlinha = Lin.nrlinha"
        ' nrlinha here resolves to the COALESCE alias, so catalog-only rows sort by their catalog
        ' number.
        strSQL = strSQL & " ORDER BY nrlinha"

        ' This runs the query on glbDatabaseMvtoODBC and fills the container. The rows appended
        ' below are added after these query rows.
        GerarDadosRel.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)

        'Efetuar o calculo da RCL...
        Call CalculaReceitaCorrenteLiquida()

        ' RCL is the sum of locVlReceitaAno and locVlReceitaAnt as they stand after
        ' CalculaReceitaCorrenteLiquida has run; for 600,000 and 400,000 it is 1,000,000.
        locVlReceitaCorrenteLiquida = locVlReceitaAno + locVlReceitaAnt

        'IMPRIMIR RECEITA CORRENTE LÍQUIDA - RCL
        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 46
        GerarDadosRel.FieldByName("dsLinha").AsString = "Receita Corrente Líquida - RCL"
        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = locVlReceitaCorrenteLiquida
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = False

        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 47
        GerarDadosRel.FieldByName("dsLinha").AsString = "(-) Transferências obrigatórias da União relativas às emendas individuais (" & Chr(167) & "13, art. 166 da CF) (V)"
        ' The global glfVlTransfObrigEmendasIndividuais is shown as it is on row 47 and is also
        ' subtracted for row 48.
        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = glfVlTransfObrigEmendasIndividuais
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = False
        'Fixo...pois não temos como identificar se isso está certo ou não...

        'IMPRIMIR RECEITA CORRENTE LÍQUIDA - RCL
        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 48
        GerarDadosRel.FieldByName("dsLinha").AsString = " RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DE ENDIVIDAMENTO (VI) = (IV - V)"
        ' Row 48 shows RCL minus the amendment transfers; with RCL 1,000,000 and transfers of
        ' 50,000 it is 950,000.
        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = locVlReceitaCorrenteLiquida - glfVlTransfObrigEmendasIndividuais
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = False

        'Ajustar a Atualização da Receita Corrente Liquida...
        locVlReceitaCorrenteLiquida = locVlReceitaCorrenteLiquida - glfVlTransfObrigEmendasIndividuais

        If (GerarDadosRel.Locate("nrLinha", 49)) Then

            'Faz o Calculo dos Percentuais...
            With GerarDadosRel
                'Recalcular para não utilizar valores errados...
                .FieldByName("vlNoPeriodo").AsCurrency = .FieldByName("vlAtePeriodo").AsCurrency

                ' After the copy, vlNoPeriodo holds the year-to-date amount and vlAtePeriodo is
                ' replaced by its percentage of adjusted RCL, rounded to 2 places. For example,
                ' 19,000 over 950,000 gives 2.00. A zero or negative RCL gives 0 instead of
                ' dividing.
                If (locVlReceitaCorrenteLiquida > 0D) Then
                    .FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc((.FieldByName("vlNoPeriodo").AsCurrency / locVlReceitaCorrenteLiquida) * 100D, 2)
                Else
                    .FieldByName("vlAtePeriodo").AsCurrency = 0D
                End If
            End With

        End If

        'Imprimir Total Considerado para fins da apuração....
        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 50
        GerarDadosRel.FieldByName("dsLinha").AsString = "Total Considerado para Fins da Apuração do Cumprimento do Limite (III) =  (Ia + II)"
        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = funRetornaValorCalculado(GerarDadosRel, "vlAtePeriodo", "22,23,26,27,28,29,32,33,34,35") + _
                                                              funRetornaValorCalculado(GerarDadosRel, "vlNoPeriodo", "49")

        GerarDadosRel.FieldByName("vlAtePeriodo").AsCurrency = If(locVlReceitaCorrenteLiquida = 0D, 0D, _
                                                                   funArredondarPerc((GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency / locVlReceitaCorrenteLiquida) * 100D, 2))
        ' Among the appended rows, only row 50 sets ImprimeZero to True.
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = True

        'IMPRIMIR RECEITA CORRENTE LÍQUIDA - RCL - Item 1
        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 51
        GerarDadosRel.FieldByName("dsLinha").AsString = "Limite Geral Definido por Resolução do Senado Federal para as Operações de Crédito Internas e Externas"
        ' The limit is the percentage applied to adjusted RCL. With 16 and 950,000 it gives
        ' 152,000, while vlAtePeriodo shows the percentage itself, 16.00.
        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = ((locPercentual(1) * locVlReceitaCorrenteLiquida) / 100D)
        GerarDadosRel.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(1), 2)
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = False
        'Fixo...pois não temos como identificar se isso está certo ou não...

        'IMPRIMIR RECEITA CORRENTE LÍQUIDA - RCL - ITEM 2
        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 52
        GerarDadosRel.FieldByName("dsLinha").AsString = "Limite de Alerta(inciso III do § 1º do art. 59 da LRF)"
        '90% do valor da Linha 51
        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = ((locPercentual(1) * locVlReceitaCorrenteLiquida * 0.9) / 100)
        GerarDadosRel.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(1) * 0.9, 2)
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = False
        'Fixo...pois não temos como identificar se isso está certo ou não...

        If (GerarDadosRel.Locate("nrLinha", 53)) Then

            'Faz o Calculo dos Percentuais...
            With GerarDadosRel
                'Recalcular para não utilizar valores errados...
                .FieldByName("vlNoPeriodo").AsCurrency = .FieldByName("vlAtePeriodo").AsCurrency

                If (locVlReceitaCorrenteLiquida > 0D) Then
                    .FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc((.FieldByName("vlNoPeriodo").AsCurrency / locVlReceitaCorrenteLiquida) * 100D, 2)
                Else
                    .FieldByName("vlAtePeriodo").AsCurrency = 0D
                End If
            End With

        End If

        'LIMITE PARA OPERAÇÕES DE CRÉDITO POR ANTECIPAÇÃO DE RECEITA ORÇAMENTÁRIA
        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 54
        GerarDadosRel.FieldByName("dsLinha").AsString = "Limite Definido por Resolução do Senado Federal para as Operações de Crédito por Antecipação da Receita Orçamentária"
        ' This row uses the second stored percentage. With 7 and 950,000 it gives 66,500 and shows
        ' 7.00.
        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = ((locPercentual(2) * locVlReceitaCorrenteLiquida) / 100D)
        GerarDadosRel.FieldByName("vlAtePeriodo").AsCurrency = funArredondarPerc(locPercentual(2), 2)
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = False
        'Fixo...pois não temos como identificar se isso está certo ou não...

        'TOTAL DE OPERAÇÕES DE CRÉDITO INTERNAS E EXTERNAS
        GerarDadosRel.Insert()
        GerarDadosRel.FieldByName("dtAno").Value = glbExercicio
        GerarDadosRel.FieldByName("nrLinha").Value = 9999
        GerarDadosRel.FieldByName("dsLinha").AsString = "Operações de Crédito Internas e Externas"

        GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency = funRetornaValorCalculado(GerarDadosRel, "vlNoPeriodo", "30,36")
        ' The percentage uses the same exactly-zero guard as row 50.
        GerarDadosRel.FieldByName("vlAtePeriodo").AsCurrency = If(locVlReceitaCorrenteLiquida = 0D, 0D, _
                                                                 funArredondarPerc((GerarDadosRel.FieldByName("vlNoPeriodo").AsCurrency / locVlReceitaCorrenteLiquida) * 100D, 2))
        GerarDadosRel.FieldByName("ImprimeZero").AsBoolean = False

        'Retornar os valores para impressão.
        FunCarregaDados_2022 = GerarDadosRel
        ' The function returns the container, which holds the query rows followed by the appended
        ' rows.
        Exit Function
    End Function

End Class

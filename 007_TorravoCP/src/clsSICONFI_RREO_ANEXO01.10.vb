' Builds and runs a chain of SQL queries that fill the recordsets for the revenue-refinancing rows
' and the expense rows of levels 4, 6 with elements 76 and 77: snpReceitaRefinan, snpDespesa46,
' snpDespesa76e77 and snpDespesa46Correcao. Each query is assembled in the shared glbSQL string
' from period and filter values (glfDtMesInicial, glfDtMesFinal, glbDtMovimento, glfCdUG,
' glfInstituicao) and opened through supCreateRecordset. A failed open ends the routine at once,
' so no later recordset is opened by that call. An intermediate pass over snpDespesa76e77 collects
' the cdDespesa of the element 76 and 77 appropriations. Those two codes drive the check that sets
' glfDespesaQuartoNivelZero and the final per-appropriation totals query, which reuses the same
' recordset variable. The period globals must be set before the call, and the recordsets are read
' after it.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO01
#Region " ================================== Sub Main do Anexo 01 RREO ==============================================="

    '' MÉTODO RESPONSÁVEL POR MONTAR O SQL DA RECEITA REFINANCIAMENTO
    Private Sub MontaSQLRefinanciamento()
        ' The service object supplies the list of revenue natures that both revenue branches below
        ' place inside their IN (...) filters, so the two halves of the UNION cover the same
        ' natures.
        Dim objNaturezaReceitaSRV As New NaturezaReceitaRegraSRV
        ' The service is initialised with the first of January of the movement year, built as text
        ' and converted by CDate6. For example, a glbDtMovimento in year 2015 gives "01/01/2015".
        ' The PPA database prefix and the "NR" argument are passed through unchanged.
        objNaturezaReceitaSRV.Inicializar(VB6Methods.CDate6("01/01/" + CStr(Year(glbDtMovimento))), glbPrefixoPPA + "PPA.dbo.", "NR", 0)

        'RReoAnexo01
        glbSQL = "SELECT dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) AS Nivel1, " _
               + "dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) AS Nivel2, " _
               + "dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) AS Nivel3, " _
               + "dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) AS Nivel4, " _
               + "dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) AS Nivel5, " _
               + "dsNaturezaReceita as dsCatEconomica, "
        'previsão inicial = coluna c
        glbSQL = glbSQL + "SUM(IIF(dtMesMovimento <= " + CStr(glfDtMesFinal) + ", vlReceitaPrevista,0)) As vlPrevisaoInicial, "
        'previsão inicial = coluna d
        glbSQL = glbSQL + "SUM(IIF(dtMesMovimento <= " + CStr(glfDtMesFinal) + ", vlReceitaPrevista,0)) AS vlPrevistaAno, "
        'arrecadado até o bimestre = coluna e
        glbSQL = glbSQL + "SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlReceitaArrecadada,0)) As vlArrecadadoBim, "
        'arrecadado até o bimestre = coluna f
        glbSQL = glbSQL + "SUM(IIF(dtMesMovimento <= " + CStr(glfDtMesFinal) + ", vlReceitaArrecadada,0)) AS vlArrecadadoAno "
        ' This first branch sums SaldoReceita by month number. Both forecast columns take
        ' vlReceitaPrevista up to the final month. vlArrecadadoBim takes only the months from
        ' glfDtMesInicial to glfDtMesFinal, while vlArrecadadoAno takes every month up to the
        ' final one. For example, with 5 and 6 the bimester column sums months 5 to 6 and the year
        ' column sums months 1 to 6.
        glbSQL = glbSQL + " FROM dataview_natureza_receita Natureza, Receita, SaldoReceita "
        ' The tables are listed with commas, so these WHERE conditions are the only join
        ' conditions. Removing one would pair every Receita or SaldoReceita row with unrelated
        ' rows and multiply the sums.
        glbSQL = glbSQL + " WHERE Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        glbSQL = glbSQL + " And Receita.cdReceita = SaldoReceita.cdReceita "
        glbSQL = glbSQL + " And  Receita.IdNaturezaReceita = Natureza.IdNaturezaReceita "
        ' The IN list is text returned by the service and is inserted verbatim into the statement.
        glbSQL = glbSQL + " And  Receita.IdNaturezaReceita in ( " & objNaturezaReceitaSRV.ObterSQLBaseAnexo01RREOCorrecaoOrc & ")"

        ' A glfCdUG of 9999 adds no unit filter, so every unit is summed; any other value limits
        ' the rows to that SaldoReceita.cdUnidadeGestora. Val turns the global into a number, so a
        ' text value such as "12" is written as 12.
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL + " AND SaldoReceita.cdUnidadeGestora = " & Val(glfCdUG)
        ' The GROUP BY must repeat every non-aggregated expression of the select list (five levels
        ' and the description), or the server rejects the statement.
        glbSQL = glbSQL + " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1),dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), "
        glbSQL = glbSQL + " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5), dsNaturezaReceita "
        ' HAVING drops nature groups whose forecast and collection sums are all zero, so only
        ' natures with some value up to the final month produce a row.
        glbSQL = glbSQL + " HAVING SUM(IIF(dtMesMovimento <= " + CStr(glfDtMesFinal) + ", vlReceitaPrevista,0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(dtMesMovimento <= " + CStr(glfDtMesFinal) + ", vlReceitaPrevista,0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlReceitaArrecadada,0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(dtMesMovimento <= " + CStr(glfDtMesFinal) + ", vlReceitaArrecadada,0)) <> 0 "
        'Foi respeitado a coluna "dsCatEconomica na query", devido o tamanho dela ser fixo e limitado na tabela "RelBalancete"
        'É utilizado no relatório Anexo06_RREO

        '----------------------------------- RECEITAS DE REFINANCIAMENTO ------------------------------------
        glbSQL = glbSQL + "UNION SELECT dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) AS Nivel1, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) AS Nivel2, " _
               + " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) AS Nivel3, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4) AS Nivel4, dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5) AS Nivel5, "
        'Foi respeitado a coluna "dsCatEconomica na query", devido o tamanho dela ser fixo e limitado na tabela "RelBalancete"
        glbSQL = glbSQL + "dsNaturezaReceita, SUM(iif(dtAno = " + CStr(Year(glbDtMovimento)) + ", vlInicial,0)) As vlPrevisaoInicial, "
        'previsão inicial = coluna d
        glbSQL = glbSQL + "SUM(IIF(dtAno = " + CStr(Year(glbDtMovimento)) + ",IIF(dtMes = " + CStr(glfDtMesFinal) + ", vlAtualizado,0),0)) AS vlPrevistaAno, "
        'arrecadado até o bimestre = coluna e
        glbSQL = glbSQL + "SUM(IIF(dtAno = " + CStr(Year(glbDtMovimento)) + ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlArrecadadoBim, "
        'arrecadado até o bimestre = coluna f
        glbSQL = glbSQL + "SUM(IIF(dtAno = " + CStr(Year(glbDtMovimento)) + ",IIF(dtMes <= " + CStr(glfDtMesFinal) + ", vlRealizado,0),0)) AS vlArrecadadoAno "
        ' QueryEntidadeLRF is joined only when a specific unit is chosen and glfInstituicao is not
        ' 2. The same test guards the join predicate and the unit filter below, so the three
        ' places must change together. Otherwise the table would be cross-joined, or a filter
        ' would name a table absent from FROM.
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            ' This second branch of the UNION must return the same ten columns in the same order
            ' as the first (five levels, description, four values). UNION also removes rows
            ' identical in every column.
            glbSQL = glbSQL + "FROM dataview_natureza_receita Natureza, RelLRFBalancoOrcamentario, QueryEntidadeLRF "
        Else
            ' Without QueryEntidadeLRF the branch is not narrowed to a unit and sums every entity
            ' allowed by the cdEntidade test.
            glbSQL = glbSQL + "FROM dataview_natureza_receita Natureza, RelLRFBalancoOrcamentario "
        End If
        'A tabela dataview_receita não esta funcionando para este select, pois a Receita Primaria com de Refinanciamento não estão sendo trazidas, 
        'pode ir pela RelBalancete
        'Existem bimestres com o cálculo da Interferencia, segue abaixo qual bimestre tem cada coluna;
        'Primeiro bimestre temos as colunas C,D,E,F,I
        'Segundo bimestre temos as colunas E,F
        'Terceiro bimestre temos as colunas E,F,I
        'Quarto bimestre temos as colunas E,F,I
        'Quinto bimestre temos as colunas E,F,I
        'Sexto bimestre temos as colunas E,F

        glbSQL = glbSQL + "WHERE Natureza.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita "
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL = glbSQL + " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        ' The month values here come from the dtAno and dtMes columns of
        ' RelLRFBalancoOrcamentario. vlPrevistaAno takes vlAtualizado only from rows of the final
        ' month, as a snapshot rather than a running total. For example, with glfDtMesFinal 4 only
        ' dtMes 4 rows of the movement year contribute. Only entities with a code below 100 are
        ' included.
        glbSQL = glbSQL + " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

        ' The same nature list as the first branch keeps both halves aligned.
        glbSQL = glbSQL + " And Natureza.IdNaturezaReceita in ( " & objNaturezaReceitaSRV.ObterSQLBaseAnexo01RREOCorrecaoOrc & ")"

        ' Only balance rows with cdFuncao 0 are summed.
        glbSQL = glbSQL + " AND cdFuncao = 0  "
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL = glbSQL + " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        ' The grouping mirrors the select list. The HAVING that follows tests the updated forecast
        ' and the two realised sums, but not vlPrevisaoInicial, so a nature with only an initial
        ' value is dropped from this branch.
        glbSQL = glbSQL + " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2)," _
               + "dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), " _
               + " dbo.funRetornaNivel(Natureza.cdNaturezaReceita,4), dbo.funRetornaNivel(Natureza.cdNaturezaReceita,5), dsNaturezaReceita "
        'Foi respeitado a coluna "dsCatEconomica na query", devido o tamanho dela ser fixo e limitado na tabela "RelBalancete"
        'previsão inicial = coluna d
        glbSQL = glbSQL + " HAVING SUM(IIF(dtAno = " + CStr(Year(glbDtMovimento)) + ",IIF(dtMes = " + CStr(glfDtMesFinal) + ", vlAtualizado,0),0)) <> 0 OR "
        'arrecadado até o bimestre = coluna e
        glbSQL = glbSQL + " SUM(IIF(dtAno = " + CStr(Year(glbDtMovimento)) + ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
        'arrecadado até o bimestre = coluna f
        glbSQL = glbSQL + " SUM(IIF(dtAno = " + CStr(Year(glbDtMovimento)) + ",IIF(dtMes <= " + CStr(glfDtMesFinal) + ", vlRealizado,0),0)) <> 0 "

        ' ORDER BY applies to the whole UNION and uses the output aliases, so revenue rows come
        ' out in classification order Nivel1 to Nivel5.
        glbSQL = glbSQL + " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5"

        ' The revenue result is opened static into snpReceitaRefinan. If the open fails, the
        ' routine stops before building any expense query.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adkStatic, glbPlataforma, snpReceitaRefinan) Then Exit Sub

        '----------------------------------- DESPESAS -------------------------------------------------------

        glbSQL = "SELECT dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) AS Nivel1,"
        ' The expense statement joins three branches with UNION. The first takes principal
        ' appropriations (cdDespesaPrincipal = -1) and the second takes secondary ones, both from
        ' the expense view joined to its balance view. The third takes RelLRFBalancoOrcamentario.
        ' Every branch must list the same columns in the same order, including the optional
        ' December column.
        glbSQL = glbSQL + " dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) AS Nivel2,"
        glbSQL = glbSQL + " dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) AS Nivel3,"
        glbSQL = glbSQL + " dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,4) AS Nivel4,"
        ' Expense rows carry only four levels plus the description, one fewer than the revenue
        ' rows.
        glbSQL = glbSQL + " dsNaturezaDespesa, "

        ' Every CASE column filters on the month of dtMovimento. The sums run from the start of
        ' the data up to glfDtMesFinal, except the Bim columns, which also need the month at or
        ' above glfDtMesInicial.
        glbSQL = glbSQL + " SUM(CASE"
        glbSQL = glbSQL + "        WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlOrcado"
        glbSQL = glbSQL + "        ELSE 0"
        glbSQL = glbSQL + "     END)                           AS vlOrcadoInicial,"

        glbSQL = glbSQL + " SUM(CASE"
        ' vlCredAdic is supplementary plus special plus extraordinary credits minus reductions,
        ' and vlOrcadoAno adds vlOrcado to that. For example, orcado 1000, suplementar 200,
        ' reducao 50, especial 30 and extraordinario 0 give 180 and 1180.
        glbSQL = glbSQL + "        WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario )"
        glbSQL = glbSQL + "        ELSE 0"
        glbSQL = glbSQL + "     END)                           AS vlCredAdic,"

        glbSQL = glbSQL + " SUM(CASE"
        glbSQL = glbSQL + "        WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlOrcado + vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario )"
        glbSQL = glbSQL + "        ELSE 0"
        glbSQL = glbSQL + "     END)                           AS vlOrcadoAno,"

        glbSQL = glbSQL + " SUM(CASE"
        glbSQL = glbSQL + "        WHEN month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN ( vlEmpenhadoLiquido )"
        glbSQL = glbSQL + "        ELSE 0"
        glbSQL = glbSQL + "     END)                           AS vlEmpenhadoBim,"

        glbSQL = glbSQL + " SUM(CASE"
        glbSQL = glbSQL + "        WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlEmpenhadoLiquido )"
        glbSQL = glbSQL + "        ELSE 0"
        glbSQL = glbSQL + "     END)                           AS vlEmpenhadoAno,"

        glbSQL = glbSQL + " SUM(CASE"
        glbSQL = glbSQL + "        WHEN month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlLiquidado"
        glbSQL = glbSQL + "        ELSE 0"
        glbSQL = glbSQL + "     END)                           AS vlLiquidadoBim,"

        glbSQL = glbSQL + " SUM(CASE"
        glbSQL = glbSQL + "        WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlLiquidado"
        glbSQL = glbSQL + "        ELSE 0"
        glbSQL = glbSQL + "     END)                           AS vlLiquidadoAno"

        'Se mês de dezembro, Inscritos em restos não processados
        If Val(glfDtMesFinal) = 12 Then
            ' vlNaoProcessado exists only when the final month is 12. All three branches add it
            ' under the same test, so the UNION column counts still match. For example, empenhado
            ' bruto 500, anulado 20 and liquidado 400 give 80.
            glbSQL = glbSQL + ", SUM(CASE"
            glbSQL = glbSQL + "       WHEN MONTH(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN (vlEmpenhadoBruto - (vlAnulado + vlLiquidado))"
            glbSQL = glbSQL + "       ELSE 0"
            glbSQL = glbSQL + "     END) AS vlNaoProcessado "
        End If

        ' For each balance row, the paid amount is used when its retention is zero and its month
        ' lies in 1..glfDtMesFinal; in every other case the retention value is added. So a row
        ' with zero retention in month 8, when the final month is 6, adds 0, and a row with
        ' nonzero retention adds that retention whatever its month.
        glbSQL = glbSQL + " ,SUM(CASE WHEN SaldoDespesa.vlRetencaoMenosEstorno = 0 AND month(dtMovimento) BETWEEN 1 AND " & Val(glfDtMesFinal)
        glbSQL = glbSQL + "          THEN SaldoDespesa.vlPagoMenosEstorno ELSE SaldoDespesa.vlRetencaoMenosEstorno END) AS vlDespesasPagas "

        ' The inner join matches unit, appropriation and nature, so balance rows without a
        ' matching expense row are not counted.
        glbSQL = glbSQL + " FROM   DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"
        glbSQL = glbSQL + "   INNER JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa ON (Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        glbSQL = glbSQL + "                                                         AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL + "                                                         AND DESPESA.cdNaturezaDespesa = SaldoDespesa.cdNaturezaDespesa)"
        ' Only natures whose level 1 is 4, level 2 is 6 and level 4 is 76 or 77 are selected, each
        ' level computed by funRetornaNivel.
        glbSQL = glbSQL + " WHERE dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 1) = 4"
        glbSQL = glbSQL + "   AND dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 2) = 6"
        glbSQL = glbSQL + "   AND ( dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 4) = 76"
        glbSQL = glbSQL + "           OR dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 4) = 77)"
        ' This branch keeps rows with cdDespesaPrincipal -1 and the second branch keeps those
        ' different from -1, so each row with a non-null value falls into exactly one branch. A
        ' null value satisfies neither comparison and appears in neither.
        glbSQL = glbSQL + "   AND despesa.cdDespesaPrincipal = -1"

        ' The unit filter uses the same 9999 rule as the revenue query.
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL + " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)

        glbSQL = glbSQL + " GROUP  BY dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 1),"
        glbSQL = glbSQL + "           dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 2),"
        glbSQL = glbSQL + "           dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 3),"
        glbSQL = glbSQL + "           dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, 4),"
        glbSQL = glbSQL + "           dsNaturezaDespesa"
        ' Groups are kept if any of six sums is nonzero. vlCredAdic, the paid amount and
        ' vlNaoProcessado are not tested, so a group with only those values is dropped.
        glbSQL = glbSQL + " HAVING SUM(CASE"
        glbSQL = glbSQL + "                WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlOrcado"
        glbSQL = glbSQL + "                ELSE 0"
        glbSQL = glbSQL + "             END) <> 0"
        glbSQL = glbSQL + "       OR SUM(CASE"
        glbSQL = glbSQL + "                 WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlOrcado + vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario )"
        glbSQL = glbSQL + "                 ELSE 0"
        glbSQL = glbSQL + "               END) <> 0"
        glbSQL = glbSQL + "       OR SUM(CASE"
        glbSQL = glbSQL + "                 WHEN month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN ( vlEmpenhadoLiquido )"
        glbSQL = glbSQL + "                 ELSE 0"
        glbSQL = glbSQL + "              END) <> 0"
        glbSQL = glbSQL + "       OR Sum (CASE"
        glbSQL = glbSQL + "                 WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL + "                 ELSE 0"
        glbSQL = glbSQL + "               END) <> 0"
        glbSQL = glbSQL + "       OR Sum (CASE"
        glbSQL = glbSQL + "                 WHEN month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlLiquidado"
        glbSQL = glbSQL + "                 ELSE 0"
        glbSQL = glbSQL + "               END) <> 0"
        glbSQL = glbSQL + "       OR Sum (CASE"
        glbSQL = glbSQL + "                 WHEN month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlLiquidado"
        glbSQL = glbSQL + "                 ELSE 0"
        glbSQL = glbSQL + "               END) <> 0"
        glbSQL = glbSQL + " UNION "
        ' The secondary-appropriation branch repeats the first with aliases DDS and SD. Its CASE
        ' columns must stay identical in order and meaning, or the UNION would mix different
        ' measures in one column.
        glbSQL = glbSQL + " SELECT dbo.Funretornanivel(DDS.cdNaturezaDespesa, 1) AS Nivel1,"
        glbSQL = glbSQL + "        dbo.Funretornanivel(DDS.cdNaturezaDespesa, 2) AS Nivel2,"
        glbSQL = glbSQL + "        dbo.Funretornanivel(DDS.cdNaturezaDespesa, 3) AS Nivel3,"
        glbSQL = glbSQL + "        dbo.Funretornanivel(DDS.cdNaturezaDespesa, 4) AS Nivel4,"
        glbSQL = glbSQL + "        dsNaturezaDespesa,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlOrcado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END)                                     AS vlOrcadoInicial,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario )"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END)                                     AS vlCredAdic,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "               WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlOrcado + vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario )"
        glbSQL = glbSQL + "               ELSE 0"
        glbSQL = glbSQL + "            END)                                     AS vlOrcadoAno,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "               WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN ( vlEmpenhadoLiquido )"
        glbSQL = glbSQL + "               ELSE 0"
        glbSQL = glbSQL + "            END)                                     AS vlEmpenhadoBim,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "               WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlEmpenhadoLiquido )"
        glbSQL = glbSQL + "               ELSE 0"
        glbSQL = glbSQL + "            END)                                     AS vlEmpenhadoAno,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "               WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlLiquidado"
        glbSQL = glbSQL + "               ELSE 0"
        glbSQL = glbSQL + "            END)                                     AS vlLiquidadoBim,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "               WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlLiquidado"
        glbSQL = glbSQL + "               ELSE 0"
        glbSQL = glbSQL + "            END)                                     AS vlLiquidadoAno"

        'Se mês de dezembro, Inscritos em restos não processados
        If Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL + " , SUM(CASE"
            glbSQL = glbSQL + "       WHEN MONTH(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN (vlEmpenhadoBruto - (vlAnulado + vlLiquidado))"
            glbSQL = glbSQL + "       ELSE 0"
            glbSQL = glbSQL + "     END) AS vlNaoProcessado "
        End If

        ' The same paid-amount rule as the first branch applies, here through alias SD.
        glbSQL = glbSQL + " ,SUM(CASE WHEN SD.vlRetencaoMenosEstorno = 0 AND Month(dtMovimento) BETWEEN 1 AND " & Val(glfDtMesFinal)
        glbSQL = glbSQL + "           THEN SD.vlPagoMenosEstorno ELSE SD.vlRetencaoMenosEstorno END) AS vlDespesasPagas "

        glbSQL = glbSQL + " FROM   DATAVIEW_DESPESA_DESPESASECUNDARIA DDS INNER JOIN DATAVIEW_SALDO_DESPESA SD ON (DDS.cdUnidadeGestora = SD.cdUnidadeGestora"
        glbSQL = glbSQL + "                                                                                          AND DDS.cdDespesa = SD.cdDespesa"
        glbSQL = glbSQL + "                                                                                          AND DDS.cdNaturezaDespesa = SD.cdNaturezaDespesa)"
        glbSQL = glbSQL + " WHERE dbo.Funretornanivel(DDS.cdNaturezaDespesa, 1) = 4"
        glbSQL = glbSQL + "   AND dbo.Funretornanivel(DDS.cdNaturezaDespesa, 2) = 6"
        glbSQL = glbSQL + "   AND ( dbo.Funretornanivel(DDS.cdNaturezaDespesa, 4) = 76"
        glbSQL = glbSQL + "           OR dbo.Funretornanivel(DDS.cdNaturezaDespesa, 4) = 77 )"
        ' Only secondary appropriations are taken here.
        glbSQL = glbSQL + "   AND DDS.cdDespesaPrincipal <> -1"

        ' The unit is filtered on DDS rather than SD, which gives the same rows because the join
        ' requires equal units.
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL + " AND DDS.cdUnidadeGestora = " & Val(glfCdUG)

        glbSQL = glbSQL + " GROUP  BY dbo.Funretornanivel(DDS.cdNaturezaDespesa, 1),"
        glbSQL = glbSQL + "           dbo.Funretornanivel(DDS.cdNaturezaDespesa, 2),"
        glbSQL = glbSQL + "           dbo.Funretornanivel(DDS.cdNaturezaDespesa, 3),"
        glbSQL = glbSQL + "           dbo.Funretornanivel(DDS.cdNaturezaDespesa, 4),"
        glbSQL = glbSQL + "           DDS.dsNaturezaDespesa"
        glbSQL = glbSQL + " HAVING SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlOrcado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"
        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlOrcado + vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario )"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"
        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN ( vlEmpenhadoLiquido )"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"
        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN ( vlEmpenhadoLiquido )"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"
        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlLiquidado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"
        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN Month(dtMovimento) <= " + CStr(glfDtMesFinal) + " THEN vlLiquidado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"

        glbSQL = glbSQL + " UNION"
        ' The third branch reads RelLRFBalancoOrcamentario, whose dtAno and dtMes columns replace
        ' the month of dtMovimento used above.
        glbSQL = glbSQL + " SELECT dbo.funRetornaNivel(D.cdNaturezaDespesa,1) AS Nivel1,"
        glbSQL = glbSQL + "        dbo.funRetornaNivel(D.cdNaturezaDespesa,2) AS Nivel2,"
        glbSQL = glbSQL + "        dbo.funRetornaNivel(D.cdNaturezaDespesa,3) AS Nivel3,"
        glbSQL = glbSQL + "        dbo.funRetornaNivel(D.cdNaturezaDespesa,4) AS Nivel4,"
        glbSQL = glbSQL + "        D.dsNaturezaDespesa,"

        glbSQL = glbSQL + "        SUM(CASE"
        ' The initial budget is taken only from the month-1 rows of the movement year.
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes = 1 THEN vlInicial"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "             END)                           AS vlOrcadoInicial,"

        glbSQL = glbSQL + "        SUM(CASE"
        ' vlCredAdic is the updated value of the final month minus vlInicial summed over every
        ' month of the year. For example, a single month-1 vlInicial of 1000 and a final-month
        ' vlAtualizado of 1180 give 180, but vlInicial repeated on several month rows would be
        ' subtracted once per row.
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes = " + CStr(glfDtMesFinal) + " THEN vlAtualizado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) - SUM(CASE"
        glbSQL = glbSQL + "                          WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " THEN vlInicial"
        glbSQL = glbSQL + "                          ELSE 0"
        glbSQL = glbSQL + "                       END)               AS vlCredAdic,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes = " + CStr(glfDtMesFinal) + " THEN vlAtualizado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END)                           AS vlOrcadoAno,"

        glbSQL = glbSQL + "        SUM(CASE"
        ' Committed values come from vlEmpenhado and liquidated values from vlRealizado, each
        ' limited to the movement year.
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlEmpenhado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END)                           AS vlEmpenhadoBim,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes <= " + CStr(glfDtMesFinal) + " THEN vlEmpenhado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END)                           AS vlEmpenhadoAno,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlRealizado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END)                           AS vlLiquidadoBim,"

        glbSQL = glbSQL + "        SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes <= " + CStr(glfDtMesFinal) + " THEN vlRealizado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END)                           AS vlLiquidadoAno"

        'Se mês de dezembro, Inscritos em restos não processados

        If Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL + ", SUM(CASE"
            ' Here the December value is vlEmpenhado minus vlRealizado for the year up to the
            ' final month. For example, 500 and 420 give 80.
            glbSQL = glbSQL + "        WHEN dtAno = " & Year(glbDtMovimento) & " AND dtMes <= " & CStr(glfDtMesFinal) & " THEN (vlEmpenhado - vlRealizado)"
            glbSQL = glbSQL + "        ELSE 0"
            glbSQL = glbSQL + "      END) AS vlNaoProcessado"
        End If

        ' vlDespesasPagas sums vlpago over all joined rows with no year or month condition.
        glbSQL = glbSQL + " , sum(vlpago) AS vlDespesasPagas "
        glbSQL = glbSQL + " FROM   DATAVIEW_DESPESA D INNER JOIN  RelLRFBalancoOrcamentario RLRFBO "
        ' RelLRFBalancoOrcamentario rows are matched to expense natures by slicing the text of
        ' cdCategoriaEconomica. Digit 1 matches level 1, digit 2 level 2, digits 3-4 level 3, 5-6
        ' level 4, 7-8 level 5 and 9-10 level 6, and digits 11-12 are compared with level 2 again.
        ' For example, text beginning "469076" yields 4, 6, 90 and 76 for levels 1 to 4.
        glbSQL = glbSQL + "          ON (CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 1, 1)) = dbo.funRetornaNivel(D.cdNaturezaDespesa,1)"
        glbSQL = glbSQL + "              AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 2, 1)) = dbo.funRetornaNivel(D.cdNaturezaDespesa, 2)"
        glbSQL = glbSQL + "              AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 3, 2)) = dbo.funRetornaNivel(D.cdNaturezaDespesa, 3)"
        glbSQL = glbSQL + "              AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 5, 2)) = dbo.funRetornaNivel(D.cdNaturezaDespesa, 4)"
        glbSQL = glbSQL + "              AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 7, 2)) = dbo.funRetornaNivel(D.cdNaturezaDespesa, 5)"
        glbSQL = glbSQL + "              AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 9, 2)) = dbo.funRetornaNivel(D.cdNaturezaDespesa, 6)"
        glbSQL = glbSQL + "              AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 11, 2)) = dbo.funRetornaNivel(D.cdNaturezaDespesa, 2))"
        ' This test sits after the closing parenthesis but is still part of the ON condition. It
        ' keeps only categories whose first six digits read 469076 or 469077.
        glbSQL = glbSQL + "              AND CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RLRFBO.cdCategoriaEconomica), 1, 6)) IN (469076, 469077)"
        ' As in the revenue query, the entity join and the unit filter are added under the same
        ' unit-and-institution test.
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL = glbSQL + " INNER JOIN QueryEntidadeLRF ELRF ON (RLRFBO.cdEntidade = ELRF.cdEntidade)"
        End If
        ' Only entities below 100 are kept, the same limit as the revenue branch.
        glbSQL = glbSQL + " WHERE RLRFBO.cdEntidade < 100"
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then glbSQL = glbSQL + " AND ELRF.cdUnidadeGestora = " & Val(glfCdUG)

        glbSQL = glbSQL + " GROUP  BY dbo.funRetornaNivel(D.cdNaturezaDespesa, 1),"
        glbSQL = glbSQL + "           dbo.funRetornaNivel(D.cdNaturezaDespesa, 2),"
        glbSQL = glbSQL + "           dbo.funRetornaNivel(D.cdNaturezaDespesa, 3),"
        glbSQL = glbSQL + "           dbo.funRetornaNivel(D.cdNaturezaDespesa, 4),"
        glbSQL = glbSQL + "           d.dsNaturezaDespesa"

        ' HAVING keeps the group if any of the six year or bimester sums is nonzero.
        glbSQL = glbSQL + " HAVING SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes = 1 THEN vlInicial"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"

        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes = " + CStr(glfDtMesFinal) + " THEN vlAtualizado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "             END) <> 0"

        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlEmpenhado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"

        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes <= " + CStr(glfDtMesFinal) + " THEN vlEmpenhado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"

        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "              WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & " THEN vlRealizado"
        glbSQL = glbSQL + "              ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"

        glbSQL = glbSQL + "     OR SUM(CASE"
        glbSQL = glbSQL + "               WHEN dtAno = " + CStr(Year(glbDtMovimento)) + " AND dtMes <= " + CStr(glfDtMesFinal) + " THEN vlRealizado"
        glbSQL = glbSQL + "               ELSE 0"
        glbSQL = glbSQL + "            END) <> 0"

        ' ORDER BY uses the aliases and sorts the combined rows of all three branches by the four
        ' levels.
        glbSQL = glbSQL + " ORDER  BY Nivel1,"
        glbSQL = glbSQL + "           Nivel2,"
        glbSQL = glbSQL + "           Nivel3,"
        glbSQL = glbSQL + "           Nivel4"

        ' The expense result is opened static into snpDespesa46. A failure stops the routine
        ' before the 76/77 lookup, so glfDespesaQuartoNivelZero is not reset on that path.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adkStatic, glbPlataforma, snpDespesa46) Then Exit Sub

        '----------------------------------------- CORREÇÕES DA DESPESA 4.6 -----------------------------------
        glbSQL = "SELECT distinct DespesaSecundaria.cddespesa, DespesaSecundaria.cdCategoriaNivel4, "
        'previsão inicial = coluna c
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "
        'previsão inicial = coluna d
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "
        'previsão inicial= coluna a + c + d
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
        'empenhado até o bimestre = coluna e
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
        'empenhado no bimestre = coluna f
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "

        ' In this query the month test wraps the whole retention-or-paid choice. A row after the
        ' final month therefore adds 0 whatever its retention, unlike the UNION branches above.
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(CASE WHEN SaldoDespesa.vlRetencaoMenosEstorno = 0 THEN SaldoDespesa.vlPagoMenosEstorno ELSE SaldoDespesa.vlRetencaoMenosEstorno END),0)) AS vlDespesasPagas, "

        'liquidado no bimestre = coluna e
        If Val(glfDtMesFinal) < 12 Then
            ' The liquidated columns depend on the period. Before December,
            ' vlLiquidadoMenosEstorno is used. In December of the earlier years, the committed
            ' value (vlEmpenhadoLiquido) is used and no vlNaoProcessado is added. In December of
            ' later years, vlNaoProcessado = vlEmpenhadoLiquido − vlLiquidadoMenosEstorno is
            ' added, for example 500 − 420 = 80. Readers of the recordset must expect the column
            ' set to vary.
            glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
            'liquidado em R$ = coluna f
            glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno "
        Else
            ' Only the December case looks at the year of glbDtMovimento.
            If Year(glbDtMovimento) < 2007 Then
                'Se for Dezembro Ordinário, o liquidado para o TODO deve ser o Empenhado-Liquidado, mas o Bimestre continua a ser o liquidado do Bimestre
                glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlLiquidadoBim, "
                'liquidado em R$ = coluna f
                glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlEmpenhadoLiquido),0)) AS vlLiquidadoAno "
            Else
                'Se não for Dezembro Ordinário, a partir de 2007, tem que pegar da Movimentação, pois não vai existir Restos a pagar Não processados no saldo das dotações
                'mas sim dentro da movimentação, sendo que não vai aparecer dentro do Empenhado, ficando apenas no Inscrito em Restos a Pagar Não Processado
                'veja que é utilizado o procedimento diferente de vlNaoprocessado do DADESPESA, que está com o cálculo (vlEmpenhado - (vlAnulado + vlLiquidado))
                'utilizandos os valores de Saldo das Dotações.
                glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                'liquidado em R$ = coluna f
                glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
                'Inscritos em restos não processados = coluna g
                glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno)),0)) AS vlNaoProcessado "
            End If
        End If

        ' The tables are comma-joined. DespesaSecundaria.cdDespesaSecundaria is matched to the
        ' balance cdDespesa, but the row reports DespesaSecundaria.cddespesa, so the output code
        ' is the one stored on the secondary record.
        glbSQL = glbSQL + " FROM DespesaSecundaria, DATAVIEW_SALDO_DESPESA SaldoDespesa"
        glbSQL = glbSQL + " WHERE DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        glbSQL = glbSQL + " AND DespesaSecundaria.cdDespesaSecundaria = SaldoDespesa.cdDespesa "
        ' The filter uses the stored category columns rather than funRetornaNivel, with the same
        ' 4, 6 and 76/77 values as above.
        glbSQL = glbSQL + " AND DespesaSecundaria.cdCategoriaNivel1 = 4 AND DespesaSecundaria.cdCategoriaNivel2 = 6 "
        glbSQL = glbSQL + " AND (DespesaSecundaria.cdCategoriaNivel4 = 76 OR DespesaSecundaria.cdCategoriaNivel4 = 77) "
        'Existe pelo menos 4 casos no ano consultado ( 2004 ), no qual o saldo está em outra dotação
        'Nesse caso foram tratados,
        'Veja que isto não pode ser mostrado no Relatório,
        'Não há nada que prove que neste caso, os 76 fazem parte da dotação 77 de outro saldo.
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL + " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        ' Grouping by appropriation and level 4 tags each returned appropriation as 76 or 77 for
        ' the loop below.
        glbSQL = glbSQL + " GROUP BY DespesaSecundaria.cddespesa, DespesaSecundaria.cdCategoriaNivel4 "
        glbSQL = glbSQL + " HAVING SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlOrcado,0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlEmpenhadoLiquido),0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) <> 0 OR "
        glbSQL = glbSQL + " SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlLiquidadoMenosEstorno,0)) <> 0 "

        ' This recordset is used only to find the 76 and 77 appropriation codes.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adkStatic, glbPlataforma, snpDespesa76e77) Then Exit Sub

        ' Both variables are Short and start at 0, so 0 means no appropriation of that element was
        ' found.
        Dim intDespesa76, intDespesa77 As Short
        'Obtendo as Dotações do Elemento 76 "Despesas de exercícios anteriores" e 77 "Restituições"
        'O máximo que foi encontrado de elementos 76 e 77 foram 2, em 2003
        While Not snpDespesa76e77.EOF
            ' With several rows of the same element, the last one read wins. Any row whose level 4
            ' is not 76 is taken as the 77 appropriation. For example, rows (10, 76) and (12, 77)
            ' give 10 and 12.
            If snpDespesa76e77("cdCategoriaNivel4").Value = 76 Then
                intDespesa76 = snpDespesa76e77("cdDespesa").Value
            Else
                intDespesa77 = snpDespesa76e77("cdDespesa").Value
            End If
            snpDespesa76e77.MoveNext()
        End While
        ' The recordset is closed because the same variable is reopened for the later queries.
        snpDespesa76e77.Close()
        'Em alguns casos, a dotação principal é a 76 e a secundário 77
        If intDespesa76 = intDespesa77 Then
            ' When one appropriation holds both elements, only the 76 slot keeps it, so the later
            ' IN lists read, for example, "IN (10, 0)" rather than repeating 10.
            intDespesa77 = 0
        End If
        ' The flag is cleared on every run before the check below, so a True from an earlier run
        ' does not carry over.
        glfDespesaQuartoNivelZero = False
        'Obtendo a Dotação secundária do Elemento 77 "Restituições"
        If (Year(glbDtMovimento) >= 2005) AndAlso (intDespesa76 > 0 Or intDespesa77 > 0) Then
            'Quando a Despesa Principal traz o saldo nessa mesma de Principal, mas quando o Saldo vêm da Secundária,
            'precisamos obter a Secundária para pegar o vlNaoProcessado, pois ele se encontra na Secundária.
            glbSQL = "SELECT * FROM Despesa"
            ' The IN list is built from the two Short values, so a missing element contributes 0.
            glbSQL = glbSQL & " WHERE Despesa.cdDespesa in (" & intDespesa76 & ", " & intDespesa77 & ")"
            If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL + " AND Despesa.cdUnidadeGestora = " & Val(glfCdUG)
            ' The Despesa rows of the two appropriations are reopened to inspect their stored
            ' level 4.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adkStatic, glbPlataforma, snpDespesa76e77) Then Exit Sub
            While Not snpDespesa76e77.EOF
                ' The flag becomes True if any fetched appropriation has level 4 equal to 0. It is
                ' set only when the year test and a found appropriation allow this query.
                If snpDespesa76e77("cdCategoriaNivel4").Value = 0 Then
                    glfDespesaQuartoNivelZero = True
                End If
                snpDespesa76e77.MoveNext()
            End While
            snpDespesa76e77.Close()
        End If

        ' The final 76/77 query returns one row of totals per appropriation code, with the same
        ' measures as the secondary query above.
        glbSQL = "SELECT SaldoDespesa.cdDespesa, SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "
        'previsão inicial = coluna d
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "
        'previsão inicial= coluna a + c + d
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
        'empenhado até o bimestre = coluna e
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
        'empenhado no bimestre = coluna f
        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "

        glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(CASE WHEN SaldoDespesa.vlRetencaoMenosEstorno = 0 THEN SaldoDespesa.vlPagoMenosEstorno ELSE SaldoDespesa.vlRetencaoMenosEstorno END),0)) AS vlDespesasPagas, "

        'liquidado no bimestre = coluna e
        If Val(glfDtMesFinal) < 12 Then
            ' Unlike the earlier query, this one has no year split: December always adds
            ' vlNaoProcessado, computed as vlEmpenhadoLiquido minus vlLiquidadoMenosEstorno.
            glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
            'liquidado em R$ = coluna f
            glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno "
        Else
            'Se não for Dezembro Ordinário, tem que pegar da Movimentação, pois não vai existir Restos a pagar Não processados no saldo das dotações
            'mas sim dentro da movimentação, sendo que não vai aparecer dentro do Empenhado, ficando apenas no Inscrito em Restos a Pagar Não Processado
            'veja que é utilizado o procedimento diferente de vlNaoprocessado do DADESPESA, que está com o cálculo (vlEmpenhado - (vlAnulado + vlLiquidado))
            'utilizandos os valores de Saldo das Dotações.
            glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
            'liquidado em R$ = coluna f
            glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
            'Inscritos em restos não processados = coluna g
            glbSQL = glbSQL + "SUM(IIF(month(dtmovimento) <= " + CStr(glfDtMesFinal) + ",(vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno)),0)) AS vlNaoProcessado "
        End If

        'Existe pelo menos 4 casos no ano consultado ( 2004 ), no qual o saldo está em outra dotação
        'Nesse caso foram tratados,
        'Veja que isto não pode ser mostrado no Relatório,
        'Não há nada que prove que neste caso, os 76 fazem parte da dotação 77 de outro saldo.

        glbSQL = glbSQL + " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "
        ' If neither element was found, the list reads "IN (0, 0)" and returns only rows whose
        ' cdDespesa is 0.
        glbSQL = glbSQL + " WHERE SaldoDespesa.cdDespesa in (" & intDespesa76 & ", " & intDespesa77 & ")"
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL + " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        ' Grouping by cddespesa yields at most one row per appropriation, and the recordset is
        ' left open for the caller.
        glbSQL = glbSQL + " GROUP BY cddespesa "

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adkStatic, glbPlataforma, snpDespesa76e77) Then Exit Sub

        ' The correction query sums Movimento entries of the 76/77 categories per four-level
        ' prefix into snpDespesa46Correcao.
        glbSQL = "SELECT QueryCatEconomica.cdCategoriaNivel1 as Nivel1, QueryCatEconomica.cdCategoriaNivel2 as Nivel2, "
        glbSQL = glbSQL + "QueryCatEconomica.cdCategoriaNivel3 as Nivel3, QueryCatEconomica.cdCategoriaNivel4 as Nivel4, "
        ' Entries with cdHistoricoSistema below 553 are added and entries with 553 are subtracted.
        ' The filter below admits only 551, 552 and 553, so for example 100 under 551 and 30 under
        ' 553 give 70. vlCorrecao and vlAdicional use the same expression.
        glbSQL = glbSQL + "SUM(IIF(cdHistoricoSistema < 553,vlMovimento,vlMovimento *-1)) AS vlCorrecao, "
        glbSQL = glbSQL + "SUM(IIF(cdHistoricoSistema < 553,vlMovimento,vlMovimento *-1)) AS vlAdicional "
        glbSQL = glbSQL + "FROM QueryCatEconomica, Despesa, Movimento "
        ' Despesa links each movement to its category levels, and the tables are comma-joined, so
        ' these conditions are the whole join.
        glbSQL = glbSQL + " WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Despesa.cdDespesa = Movimento.cdDespesa"
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel1 = Despesa.cdCategoriaNivel1"
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel2 = Despesa.cdCategoriaNivel2"
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel3 = Despesa.cdCategoriaNivel3"
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel4 = Despesa.cdCategoriaNivel4"
        ' Only QueryCatEconomica rows with levels 5 to 7 at zero take part in the join.
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel5 = 0"
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel6 = 0 AND QueryCatEconomica.cdCategoriaNivel7 = 0"
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel1 = 4"
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel2 = 6"
        ' Level 3 must be positive, so category rows with level 3 at zero are excluded.
        glbSQL = glbSQL + " AND QueryCatEconomica.cdCategoriaNivel3 > 0 "
        glbSQL = glbSQL + " AND (QueryCatEconomica.cdCategoriaNivel4 = 76 OR QueryCatEconomica.cdCategoriaNivel4 = 77)"
        glbSQL = glbSQL + " AND cdHistoricoSistema IN (551,552,553)"
        ' The month limit has no lower bound and no year test, so the sum is cumulative from month
        ' 1 to the final month.
        glbSQL = glbSQL + " AND MONTH(dtMovimento) <= " & Val(glfDtMesFinal)
        ' The unit filter is applied to Movimento.
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL + " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)

        glbSQL = glbSQL + " GROUP BY QueryCatEconomica.cdCategoriaNivel1, QueryCatEconomica.cdCategoriaNivel2, QueryCatEconomica.cdCategoriaNivel3,"
        glbSQL = glbSQL + " QueryCatEconomica.cdCategoriaNivel4 "

        ' This is the last recordset opened. Success or failure ends the routine here either way.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adkStatic, glbPlataforma, snpDespesa46Correcao) Then Exit Sub
    End Sub

#End Region

End Class

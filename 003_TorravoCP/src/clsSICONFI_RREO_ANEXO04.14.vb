' Builds and runs one aggregate SQL query that returns pension-regime revenue totals for Quadro 6,
' keyed by report line number. The query combines two sources with UNION ALL. The first is current
' revenue balances, classified by dotted revenue nature code. The second is realized amounts from
' a balance table, classified by undotted economic category code. Each source is mapped by CASE
' onto the same line numbers, and the outer query drops unmapped rows, sums the four value columns
' per line and orders by line. The text is built in the shared glbSQL variable, so whatever it
' held before is overwritten.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB

Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' The result holds one row per line number between 24 and 52 that matched at least one source
    ''' record, so lines with no data are absent rather than zero.
    ''' </summary>
    Public Function fun2019_Plano_Previdenciario_Receita(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As SULibrary.clsContainer
        '==
        '== Quadro 6 - RECEITAS DO REGIME DE PREVIDÊNCIA
        '==
        Dim rsRecPrevQ06 As New SULibrary.clsContainer
        ' Plain assignment resets glbSQL and every later line appends to it, so the order of these
        ' statements is the order of the SQL text.
        glbSQL = "SELECT nrLinha, SUM(vlReceitaPrevistaInicial) AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "       SUM(vlReceitaPrevistaAtualizada) AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "       SUM(vlReceitaArrecadadaLiquidaTotal) AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL = glbSQL & "       SUM(vlRealizadoAnterior) AS vlRealizadoAnterior"
        ' Each branch of the derived table fills only its own value columns and zeros the others,
        ' so summing per line merges them without mixing amounts. UNION ALL keeps identical rows,
        ' which must all be added.
        glbSQL = glbSQL & " FROM ("
        '-----
        glbSQL = glbSQL & " SELECT CASE WHEN cdNaturezaReceita LIKE '1.2.1.8.01.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.01.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.4%' THEN 24"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.01.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.5%' THEN 25"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.01.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.6%' THEN 26"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.05.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.06.1%' THEN 28"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.05.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.06.2%' THEN 29"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.05.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.06.3%' THEN 30"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.03.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.03.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.4%' THEN 33"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.03.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.03.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.5%' THEN 34"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.03.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.03.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.6%' THEN 35"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.07.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.08.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.07.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.08.1%' THEN 37"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.07.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.08.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.07.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.08.2%' THEN 38"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.07.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.08.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.07.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.08.3%' THEN 39"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.1%' THEN 41"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.2%' THEN 42"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.7%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.8%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.9%' THEN 43"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.6%' THEN 44"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9.9.0.03%' THEN 46"
        If glfGeracaoRelatorio Or glfGeracaoIA Or glbExercicio > 2018 Then
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9.9.0.01.1%' "
            glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.9.9.0.01.1%' THEN 47"
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9%' "
            glbSQL = glbSQL & "              AND cdNaturezaReceita NOT LIKE '1.9.9.0.03%' "
            glbSQL = glbSQL & "              AND cdNaturezaReceita NOT LIKE '1.9.9.0.01.1%' "
            glbSQL = glbSQL & "              AND cdNaturezaReceita NOT LIKE '7.9.9.0.01.1%' THEN 48"
        Else
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9.9.0.01.1%' "
            glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.9.9.0.01.1%' THEN 48"
            glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9%' "
            glbSQL = glbSQL & "              AND cdNaturezaReceita NOT LIKE '1.9.9.0.03%' "
            glbSQL = glbSQL & "              AND cdNaturezaReceita NOT LIKE '1.9.9.0.01.1%' "
            glbSQL = glbSQL & "              AND cdNaturezaReceita NOT LIKE '7.9.9.0.01.1%' THEN 47"
        End If
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.2%' THEN 50"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.3%' THEN 51"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.7%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.8%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.9%' THEN 52"
        ' Unmapped codes get 999 so that the outer WHERE can drop them.
        glbSQL = glbSQL & "             ELSE 999"
        glbSQL = glbSQL & "        END AS nrLinha,"
        ' UNION ALL pairs columns by position and takes their names from this first branch, so the
        ' four value columns must stay in the same order in both branches.
        glbSQL = glbSQL & "        (vlReceitaPrevistaInicialMenosDeducoes) AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "        (vlReceitaPrevistaLiquida)              AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "        (vlReceitaArrecadadaLiquida)            AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL = glbSQL & "        0                                       AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM   DATAVIEW_SALDO_RECEITA a"
        glbSQL = glbSQL & " WHERE  a.cdunidadegestora = " & parCdUG
        ' Only the month is compared, so the range is cumulative from January. For example,
        ' parMesFinal = 6 takes movements dated in months 1 through 6.
        glbSQL = glbSQL & "        AND MONTH(a.dtMovimento) <= " & parMesFinal
        '-----
        glbSQL = glbSQL & " UNION ALL"
        '-----
        glbSQL = glbSQL & " SELECT CASE WHEN cdCategoriaEconomica LIKE '1210042%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210046%' THEN 24"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1210043%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210047%' THEN 25"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1210044%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210048%' THEN 26"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218022%' THEN 28"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218023%' THEN 29"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218024%' THEN 30"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1210041%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210045%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7210041%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7210045%' THEN 33"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218012%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218012%' THEN 34"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218013%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218013%' THEN 35"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218021%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218021%' THEN 37"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218025%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218025%' THEN 38"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218026%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218026%' THEN 39"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '131%' THEN 41"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '132%' THEN 42"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '13%' THEN 43"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '16%' THEN 44"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '199003%' THEN 46"
        If glfGeracaoRelatorio Or glfGeracaoIA Or glbExercicio > 2018 Then
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1990011%' "
            glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7990011%' THEN 47"
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '19%' THEN 48"
        Else
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1990011%' OR "
            glbSQL = glbSQL & "                  cdCategoriaEconomica LIKE '7990011%' THEN 48"
            glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '19%' THEN 47"
        End If
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '22%' THEN 50"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '23%' THEN 51"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '2%' THEN 52"
        glbSQL = glbSQL & "             ELSE 999"
        glbSQL = glbSQL & "        END AS nrLinha,"
        glbSQL = glbSQL & "        0 AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "        0 AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "        0 AS vlReceitaArrecadadaLiquidaTotal,"
        ' Only the realized amount net of reductions is filled here. For example, vlRealizado 1000
        ' and vlReducao 150 add 850 to the line's vlRealizadoAnterior.
        glbSQL = glbSQL & "        vlRealizado - vlReducao AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM   RelLRFBalancoOrcamentario a"
        ' This source is filtered by a fixed entity value rather than by parCdUG, and by dtMes up
        ' to parMesFinal.
        glbSQL = glbSQL & " WHERE  a.cdEntidade = 300"
        glbSQL = glbSQL & "        AND a.dtMes <= " & parMesFinal
        ' Keeps codes whose leading digit is 1, 2, 7 or 8. No WHEN pattern starts with 8, so those
        ' rows become 999 and are removed by the outer filter.
        glbSQL = glbSQL & "        AND LEFT(cdCategoriaEconomica,1) IN (1,2,7,8) "
        glbSQL = glbSQL & "        ) T"
        ' Dropping 999 before grouping keeps unclassified amounts out of every total.
        glbSQL = glbSQL & " WHERE nrLinha < 999"
        ' Each output row sums the three current-period columns from the first branch and
        ' vlRealizadoAnterior from the second.
        glbSQL = glbSQL & " GROUP  BY nrLinha"
        glbSQL = glbSQL & " ORDER BY nrLinha"
        ' Runs the finished text against glbDatabaseMvtoODBC and fills the container created at
        ' the top.
        Call rsRecPrevQ06.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        Return rsRecPrevQ06
    End Function

End Class

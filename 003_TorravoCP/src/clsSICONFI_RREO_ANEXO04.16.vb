' Builds and runs one SQL query that sums revenue amounts into numbered report lines for a
' managing unit, up to a given month. Two row sources are joined with UNION ALL. The receipt
' dataview supplies the current forecast and collected amounts. The RelLRF table supplies only the
' prior realized amount. Each source maps its own code format onto the same line numbers with a
' CASE. The statement is built in the shared glbSQL variable and loaded through the shared
' glbDatabaseMvtoODBC connection, so both globals must be usable when this runs.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.Financeira


Partial Public Class clsSICONFI_RREO_ANEXO04
    ''' <summary>
    ''' Returns a container with one row per report line: nrLinha plus four summed amounts. parCdUG
    ''' filters only the dataview branch. parMesFinal bounds both branches.
    ''' </summary>
    Public Function fun2019_Plano_Financeiro_Receita(parCdUG As Integer, parMesInicial As Short, parMesFinal As Short) As SULibrary.clsContainer
        'Tratamento para CP 2.0
        Dim tabela As New SULibrary.clsContainer

        glbSQL = "SELECT nrLinha, "
        glbSQL = glbSQL & "       SUM(vlReceitaPrevistaInicial) AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "       SUM(vlReceitaPrevistaAtualizada) AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "       SUM(vlReceitaArrecadadaLiquidaTotal) AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL = glbSQL & "       SUM(vlRealizadoAnterior) AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM ("
        glbSQL = glbSQL & " SELECT CASE WHEN cdNaturezaReceita LIKE '1.2.1.8.01.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.01.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.4%' THEN 134"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.01.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.5%' THEN 135"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.01.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.02.6%' THEN 136"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.05.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.06.1%' THEN 138"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.05.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.06.2%' THEN 139"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.05.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.06.3%' THEN 140"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.03.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.03.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.4%' THEN 143"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.03.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.03.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.5%' THEN 144"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.03.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.03.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.04.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.03.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.04.6%' THEN 145"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.07.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.08.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.07.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.08.1%' THEN 147"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.07.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.08.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.07.2%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.08.2%' THEN 148"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.2.1.8.07.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.2.1.8.08.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.07.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '7.2.1.8.08.3%' THEN 149"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.1%' THEN 151"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.2%' THEN 152"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.3.3%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.7%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.8%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '1.3.9%' THEN 153"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.6%' THEN 154"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9.9.0.03%' THEN 156"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '1.9%' AND cdNaturezaReceita NOT LIKE '1.9.9.0.03%' THEN 157"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.2%' THEN 159"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.3%' THEN 160"
        glbSQL = glbSQL & "             WHEN cdNaturezaReceita LIKE '2.1%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.4%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.5%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.6%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.7%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.8%' "
        glbSQL = glbSQL & "               OR cdNaturezaReceita LIKE '2.9%' THEN 161"
        glbSQL = glbSQL & "             ELSE 999"
        glbSQL = glbSQL & "        END AS nrLinha,"
        ' The dataview branch supplies the three current-period amounts under the outer query's
        ' names and reports zero for the prior realized amount.
        glbSQL = glbSQL & "        (vlReceitaPrevistaInicialMenosDeducoes) AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "        (vlReceitaPrevistaLiquida)              AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "        (vlReceitaArrecadadaLiquida)            AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL = glbSQL & "        0                                       AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM   DATAVIEW_SALDO_RECEITA a"
        ' parCdUG is an Integer, so concatenating it adds only digits to the statement text.
        glbSQL = glbSQL & " WHERE  a.cdunidadegestora = " & parCdUG
        ' Only the month of dtMovimento is compared, so all movements whose month is up to
        ' parMesFinal are added together.
        glbSQL = glbSQL & "        AND MONTH(a.dtMovimento) <= " & parMesFinal
        glbSQL = glbSQL & " UNION ALL"
        glbSQL = glbSQL & " SELECT CASE WHEN cdCategoriaEconomica LIKE '1210042%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210046%' THEN 134"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1210043%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210047%' THEN 135"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1210044%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210048%' THEN 136"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218022%' THEN 138"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218023%' THEN 139"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218024%' THEN 140"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1210041%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '1210045%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7210041%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7210045%' THEN 143"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218012%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218012%' THEN 144"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218013%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218013%' THEN 145"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218021%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218021%' THEN 147"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218025%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218025%' THEN 148"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '1218026%' "
        glbSQL = glbSQL & "               OR cdCategoriaEconomica LIKE '7218026%' THEN 149"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '131%' THEN 151"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '132%' THEN 152"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '13%' THEN 153"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '16%' THEN 154"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '199003%' THEN 156"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '19%' THEN 157"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '22%' THEN 159"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '23%' THEN 160"
        glbSQL = glbSQL & "             WHEN cdCategoriaEconomica LIKE '2%' THEN 161"
        glbSQL = glbSQL & "             ELSE 999"
        glbSQL = glbSQL & "        END AS nrLinha,"
        ' Here only the prior realized column has a value, the realized amount net of its
        ' reduction. For example, 1000 realized with 200 reduction adds 800 to the line.
        glbSQL = glbSQL & "        0 AS vlReceitaPrevistaInicial,"
        glbSQL = glbSQL & "        0 AS vlReceitaPrevistaAtualizada,"
        glbSQL = glbSQL & "        0 AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL = glbSQL & "        vlRealizado - vlReducao AS vlRealizadoAnterior"
        glbSQL = glbSQL & " FROM   RelLRFBalancoOrcamentario a"
        ' The entity is a fixed literal, not parCdUG, so the prior realized column does not change
        ' with the unit argument.
        glbSQL = glbSQL & " WHERE  a.cdEntidade = 301"
        ' dtMes is compared directly with the month number, which makes the prior figures
        ' cumulative up to the same final month as the current ones.
        glbSQL = glbSQL & "        AND a.dtMes <= " & parMesFinal
        'Exclui os itens acima globais criados na dataview para evitar o retorno 
        'da consulta junto com detalhado gerados pela tabela RELLRF. Esses globais são 
        'importantes para os demais programas que utilizam essses código, ou seja
        'os menores que 9.
        glbSQL = glbSQL & "        AND LEFT(cdCategoriaEconomica,1) IN (1,2,7,8)       "
        ' Closes the derived table. SQL requires the alias T so that the outer query can group its
        ' rows.
        glbSQL = glbSQL & "        ) T"
        ' Drops rows whose code matched no WHEN in either branch, so unmapped codes never reach
        ' the report.
        glbSQL = glbSQL & " WHERE nrLinha < 999"
        ' GROUP BY returns only lines that have at least one source row. A report line with no
        ' matching codes is missing from the result rather than returned as zeros.
        glbSQL = glbSQL & " GROUP  BY nrLinha"
        glbSQL = glbSQL & " ORDER BY nrLinha"

        ' Runs the finished statement on the movement ODBC connection and fills the new container
        ' with the grouped rows in line order.
        tabela.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        ' Callers look up amounts by nrLinha and must allow for missing line numbers, as noted for
        ' the grouping above.
        Return tabela

    End Function


End Class

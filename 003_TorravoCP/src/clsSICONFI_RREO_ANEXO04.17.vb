' Builds and runs one aggregate query that turns revenue balances into numbered report lines for a
' single management unit, covering all months up to a final month. The query unions two sources.
' The DATAVIEW_SALDO_RECEITA branch supplies initial forecast, updated forecast and net collected
' amounts, keyed by dotted revenue-nature codes. The RelLRFBalancoOrcamentario branch supplies the
' previous realized amount, keyed by undotted economic-category codes. Each branch maps its codes
' to the same line numbers, so the outer SUM merges both per line. The result comes back as a
' SULibrary.clsContainer ordered by line.
Imports System.Data.SqlClient
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports CP.Geral

Partial Public Class clsSICONFI_RREO_ANEXO04


    ''' <summary>
    ''' Returns one row per line number from 135 to 163 that has data. Within the query, parMesFinal
    ''' is the only month bound, so each amount is cumulative from the start of the data up to that
    ''' month, while parCdUG filters only the first branch.
    ''' </summary>
    Public Function fun2018_Plano_Financeiro_Receita(ByVal parCdUG As Integer,
                                             ByVal parMesInicial As Short,
                                             ByVal parMesFinal As Short) As SULibrary.clsContainer

        ' The container is filled by LoadFromSQL and returned unchanged, so an empty result yields
        ' an empty container rather than Nothing.
        Dim lclContainer As New SULibrary.clsContainer

        ' Assigning with "=" restarts the shared glbSQL string, so text left by an earlier query
        ' built elsewhere cannot leak into this one. Every following line appends with "+=" and
        ' relies on this reset.
        glbSQL = "SELECT nrLinha, "
        glbSQL += "       SUM(vlReceitaPrevistaInicial) AS vlReceitaPrevistaInicial,"
        glbSQL += "       SUM(vlReceitaPrevistaAtualizada) AS vlReceitaPrevistaAtualizada,"
        glbSQL += "       SUM(vlReceitaArrecadadaLiquidaTotal) AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL += "       SUM(vlRealizadoAnterior) AS vlRealizadoAnterior"
        glbSQL += " FROM ("
        glbSQL += " SELECT CASE WHEN cdNaturezaReceita LIKE '1.2.1.0.04.2%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '1.2.1.0.04.6%' THEN 135"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.0.04.3%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '1.2.1.0.04.7%' THEN 136"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.0.04.4%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '1.2.1.0.04.8%' THEN 137"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.2%' THEN 139"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.3%' THEN 140"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.4%' THEN 141"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.0.04.1%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '1.2.1.0.04.5%' "
        ' In this branch, codes starting with 7 appear only in the explicit prefixes listed.
        ' Because there is no '7%' fallback here, any other 7-prefixed nature reaches ELSE 999 and
        ' is later discarded.
        glbSQL += "               OR cdNaturezaReceita LIKE '7.2.1.0.04.1%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '7.2.1.0.04.5%' THEN 144"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.2%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '7.2.1.8.01.2%' THEN 145"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.01.3%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '7.2.1.8.01.3%' THEN 146"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.1%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '7.2.1.8.02.1%' THEN 148"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.5%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '7.2.1.8.02.5%' THEN 149"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.2.1.8.02.6%' "
        glbSQL += "               OR cdNaturezaReceita LIKE '7.2.1.8.02.6%' THEN 150"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.3.1%' THEN 153"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.3.2%' THEN 154"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.3%' THEN 155"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.6%' THEN 156"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.9.9.0.03%' THEN 158"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '1.9%' THEN 159"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '2.2%' THEN 161"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '2.3%' THEN 162"
        glbSQL += "             WHEN cdNaturezaReceita LIKE '2%' THEN 163"
        glbSQL += "             ELSE 999"
        glbSQL += "        END AS nrLinha,"
        ' The three current-year amounts are set here and vlRealizadoAnterior is fixed at 0. The
        ' second branch does the reverse, so each summed column takes its value from only one
        ' source.
        glbSQL += "        (vlReceitaPrevistaInicialMenosDeducoes) AS vlReceitaPrevistaInicial,"
        glbSQL += "        (vlReceitaPrevistaLiquida)              AS vlReceitaPrevistaAtualizada,"
        glbSQL += "        (vlReceitaArrecadadaLiquida)            AS vlReceitaArrecadadaLiquidaTotal,"
        glbSQL += "        0                                       AS vlRealizadoAnterior"
        glbSQL += " FROM   DATAVIEW_SALDO_RECEITA a"
        glbSQL += " WHERE  a.cdunidadegestora = " & parCdUG
        ' MONTH() compares only the month part of dtMovimento, so parMesFinal = 6 includes every
        ' movement from January through June.
        glbSQL += "        AND MONTH(a.dtMovimento) <= " & parMesFinal
        glbSQL += " UNION ALL"
        ' The category codes are mapped to the same line numbers as the dotted natures in the
        ' first branch. The 7-prefixed codes share each line with their 1-prefixed counterparts,
        ' and the 8-prefixed codes share each line with their 2-prefixed counterparts.
        glbSQL += " SELECT CASE WHEN cdCategoriaEconomica LIKE '12102907%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '12102917%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102907%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102917%' THEN 135"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102909%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '12102918%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102909%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102918%' THEN 136"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102911%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '12102919%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102911%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102919%' THEN 137"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102908%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102908%' THEN 139"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102910%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102910%' THEN 140"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102912%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102912%' THEN 141"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102901%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '12102916%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102901%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102916%' THEN 144"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102903%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102903%' THEN 145"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102905%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102905%' THEN 146"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102902%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102902%' THEN 148"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102904%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102904%' THEN 149"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102906%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102906%' THEN 150"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '12102915%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '72102915%' THEN 151"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '131%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '731%' THEN 153"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '132%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '732%' THEN 154"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '13%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '73%' THEN 155"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '16%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '76%' THEN 156  "
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '192210%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '191256%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '191519%'"
        glbSQL += "               OR cdCategoriaEconomica LIKE '193235%'"
        glbSQL += "               OR cdCategoriaEconomica LIKE '792210%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '791256%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '791519%'"
        glbSQL += "               OR cdCategoriaEconomica LIKE '793235%' THEN 158"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '1%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '7%' THEN 159"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '22%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '82%' THEN 161"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '23%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '83%' THEN 162"
        glbSQL += "             WHEN cdCategoriaEconomica LIKE '2%' "
        glbSQL += "               OR cdCategoriaEconomica LIKE '8%' THEN 163"
        glbSQL += "             ELSE 999"
        glbSQL += "        END AS nrLinha,"
        glbSQL += "        0 AS vlReceitaPrevistaInicial,"
        glbSQL += "        0 AS vlReceitaPrevistaAtualizada,"
        glbSQL += "        0 AS vlReceitaArrecadadaLiquidaTotal,"
        ' The previous realized value is stored net of reductions. A row with vlRealizado 1000 and
        ' vlReducao 150 therefore adds 850 to its line.
        glbSQL += "        vlRealizado - vlReducao AS vlRealizadoAnterior"
        glbSQL += " FROM   RelLRFBalancoOrcamentario a"
        ' This branch filters on a fixed cdEntidade rather than on parCdUG. Its rows are therefore
        ' the same whichever unit is requested.
        glbSQL += " WHERE  a.cdEntidade = 301"
        ' Unlike the first branch, dtMes is compared directly with parMesFinal, so this column
        ' must already hold a month number.
        glbSQL += "        AND a.dtMes <= " & parMesFinal
        ' This restricts the branch to categories whose first digit is 1, 2, 7 or 8, which are the
        ' only families the CASE maps. Other rows would otherwise reach 999 only to be dropped.
        glbSQL += "        AND LEFT(cdCategoriaEconomica,1) IN (1,2,7,8)       "
        glbSQL += "        ) T"
        ' The filter sits outside the derived table because nrLinha is only defined there.
        ' Grouping then sums both branches into one row per line.
        glbSQL += " WHERE nrLinha < 999"
        glbSQL += " GROUP  BY nrLinha"
        glbSQL += " ORDER BY nrLinha"

        ' The query runs against the movement database connection named in modConstantesGerais,
        ' and the rows fill lclContainer.
        lclContainer.LoadFromSQL(glbSQL, modConstantesGerais.glbDatabaseMvtoODBC, 0, False)

        ' The function returns its value by assigning to its own name, so the caller receives the
        ' filled container.
        fun2018_Plano_Financeiro_Receita = lclContainer
    End Function

End Class

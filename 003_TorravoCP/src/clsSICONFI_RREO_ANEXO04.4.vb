' Builds and runs expense queries for annex 04, one function per plan and year layout, and each
' returns a SULibrary.clsContainer with one summed row per report line number. Each function
' writes a single SQL statement into the shared global glbSQL and loads it through LoadFromSQL on
' glbDatabaseMvtoODBC. The statement unions current-year figures from DATAVIEW_SALDO_DESPESA,
' filtered by the UG passed in and by month, with prior-year figures from
' rellrfbalancoorcamentario, filtered by a fixed entity code. It maps each expense code to a line
' number and sums per line. The global glfDtMesFinal decides whether the not-processed columns are
' computed.
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO04


    ' -----------------------------------------------------------------------------------------------
    '  Função     : fun2019_Plano_Previdenciario_Despesa
    '  Objetivo   : Executar as queries que compõem os particulares
    ' -----------------------------------------------------------------------------------------------
    Function fun2019_Plano_Previdenciario_Despesa(ByVal parCdUG As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16) As SULibrary.clsContainer

        'ESPECÍFICO PARA ESTE ANEXO - PLANO PREVIDENCIÁRIO
        'esta query foi reelaborada para tratar as linhas específicas, conforme planilha SICONFI 2019 - linha 64 a 76
        'estas consultas são executadas por UGs

        Dim M As New SULibrary.clsContainer

        ' The first assignment uses "=" rather than "+", so whatever an earlier query left in
        ' glbSQL is discarded. Because glbSQL is global, the string must be passed to LoadFromSQL
        ' before anything else rebuilds it. Every fragment starts with a space so tokens from
        ' consecutive fragments do not run together.
        glbSQL = "SELECT nrLinha,"
        glbSQL = glbSQL + " SUM (vlDotacaoInicial)     AS vlDotacaoInicial,"
        glbSQL = glbSQL + "       SUM (vlDotacaoAtualizada)          AS vlDotacaoAtualizada,"
        glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAtual)    AS vlDespesasEmpenhadasAtual,"
        glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAnterior) AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "       SUM (vlDespesasLiquidadasAtual)    AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "       SUM (vlDespesasLiquidadasAnterior) AS vlDespesasLiquidadasAnterior,"

        'Apenas apresenta informação no fechamento
        If Val(glfDtMesFinal) = 12 Then
            ' Chosen from the global glfDtMesFinal, not from parMesFinal. With month 12, a line
            ' with 1000 committed and 800 liquidated this year gets 200 as vlNaoProcessadoAtual.
            ' The prior-year column is worked out the same way from the prior-year columns.
            glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAtual - vlDespesasLiquidadasAtual)        AS vlNaoProcessadoAtual,"
            glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAnterior - vlDespesasLiquidadasAnterior)  AS vlNaoProcessadoAnterior"
        Else
            ' Outside month 12 both columns are the literal 0 and are not aggregated. The outer
            ' select list still ends without a trailing comma before FROM, so any column added
            ' here must keep that shape.
            glbSQL = glbSQL + "       0 AS vlNaoProcessadoAtual,"
            glbSQL = glbSQL + "       0 AS vlNaoProcessadoAnterior"
        End If

        ' The derived table T puts both sources in one column layout so the outer query can sum
        ' them per line together.
        glbSQL = glbSQL + " FROM   ("
        ' dtano is the same constant, the year of glbDtMovimento, in both branches. Grouping by
        ' dtano and nrlinha therefore yields one row per line number.
        glbSQL = glbSQL + "         SELECT " + CStr(Year(glbDtMovimento)) + " AS dtano,"
        glbSQL = glbSQL + "                CASE"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.90.01%' THEN 68"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.90.03%' THEN 69"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.90.05%' THEN 70"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.3.90.98%' "
        glbSQL = glbSQL + "                    OR cdNaturezaDespesa LIKE '3.3.91.98%' THEN 76"
        glbSQL = glbSQL + "                  WHEN (cdNaturezaDespesa LIKE '3.1%'"
        glbSQL = glbSQL + "                    OR  cdNaturezaDespesa LIKE '3.2%'"
        glbSQL = glbSQL + "                    OR  cdNaturezaDespesa LIKE '3.3%') THEN 64"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '4.4%' "
        glbSQL = glbSQL + "                    OR cdNaturezaDespesa LIKE '4.5%' "
        glbSQL = glbSQL + "                    OR cdNaturezaDespesa LIKE '4.6%' THEN 65"
        ' 999 marks codes with no report line. The outer WHERE nrLinha < 999 drops those rows, so
        ' they never reach any sum.
        glbSQL = glbSQL + "                  ELSE 999"
        glbSQL = glbSQL + "                END                                       AS nrlinha,"
        ' The current-year branch fills only the Atual columns and puts 0 in the Anterior ones.
        ' After the union, each output row can therefore hold both years without one adding into
        ' the other.
        glbSQL = glbSQL + "                vlOrcado AS vlDotacaoInicial,"
        ' In the previdenciário queries, updated appropriation is total credits minus their
        ' reversals. The financeiro query uses a different formula.
        glbSQL = glbSQL + "                vlTotalDeCreditos - vlEstornoTotalDeCreditos AS vlDotacaoAtualizada, "
        glbSQL = glbSQL + "                vlEmpenhadoLiquido AS vlDespesasEmpenhadasAtual, "
        glbSQL = glbSQL + "                0 AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "                vlLiquidadoMenosEstorno AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "                0 AS vlDespesasLiquidadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAtual,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAnterior"
        ' The current-year source is filtered by the UG argument, so each call covers a single UG.
        glbSQL = glbSQL + "          FROM DATAVIEW_SALDO_DESPESA  a"
        glbSQL = glbSQL + "         WHERE a.cdunidadegestora = " + CStr(parCdUG)
        ' The filter keeps every month up to parMesFinal, so the sums are cumulative from the
        ' first month through the final one. For example, parMesFinal = 6 accumulates months 1 to
        ' 6.
        glbSQL = glbSQL + "           AND MONTH(a.dtMovimento) <= " + CStr(parMesFinal)
        ' This restricts the query to expense codes whose first character is 3 or 4, the only
        ' prefixes the CASE maps to lines.
        glbSQL = glbSQL + "           AND LEFT(cdNaturezaDespesa,1) IN (3,4)"

        ' UNION ALL keeps duplicate rows, so identical figures from the two branches are both
        ' added by the outer SUM rather than merged.
        glbSQL = glbSQL + " UNION ALL"
        ' The lone space keeps "UNION ALL" and the following "SELECT" apart.
        glbSQL = glbSQL + " "

        ' Columns in a UNION are matched by position, and names come from the first branch. Each
        ' column here must sit at the same position as its counterpart in the first SELECT.
        glbSQL = glbSQL + "       SELECT " + CStr(Year(glbDtMovimento)) + " AS dtano,"
        glbSQL = glbSQL + "                CASE"
        ' The prior-year codes have no dots. The underscores match any two characters for the
        ' modality, so '319001...' lands on 68, matching the first branch's line.
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__01%' THEN 68"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__03%' THEN 69"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__05%' THEN 70"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '339098%' "
        glbSQL = glbSQL + "                    OR cdCategoriaEconomica LIKE '339198%' THEN 76"
        ' Here any remaining 3 or 4 code is mapped, so in this branch only codes outside those
        ' prefixes could reach 999. The first-digit filter already excludes them.
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '3%' THEN 64"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '4%' THEN 65"
        glbSQL = glbSQL + "                  ELSE 999"
        glbSQL = glbSQL + "                END                                       AS nrlinha,"
        glbSQL = glbSQL + "                0 AS vlDotacaoInicial,"
        glbSQL = glbSQL + "                0 AS vlDotacaoAtualizada, "
        ' The alias differs from vlDespesasEmpenhadasAtual, but the value still lands in that
        ' column by position. It stays 0, so prior-year rows add nothing to current commitments.
        glbSQL = glbSQL + "                0 AS vlDespesasEmpenhadas, "
        ' Prior-year committed and realized amounts go only into the Anterior columns.
        glbSQL = glbSQL + "                vlEmpenhado AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "                vlRealizado AS vlDespesasLiquidadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAtual,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAnterior "
        ' The prior-year source is filtered by a fixed entity code instead of parCdUG. Its rows
        ' are the same for every UG passed in.
        glbSQL = glbSQL + "          FROM rellrfbalancoorcamentario a"
        glbSQL = glbSQL + "         WHERE a.cdentidade = 300"
        ' The prior-year data uses a month column, and the same cutoff parMesFinal keeps both
        ' years to the same span of months.
        glbSQL = glbSQL + "           AND a.dtmes <= " + CStr(parMesFinal)
        glbSQL = glbSQL + "           AND Left (cdcategoriaeconomica, 1) IN (3,4)"
        ' This closes derived table T, which the outer WHERE, GROUP BY and ORDER BY refer to.
        glbSQL = glbSQL + " ) T"
        glbSQL = glbSQL + " WHERE nrLinha < 999"
        ' Every value outside the group key is either aggregated or the constant 0, which keeps
        ' the select list valid for the GROUP BY.
        glbSQL = glbSQL + " GROUP BY dtano,"
        glbSQL = glbSQL + "          nrlinha"
        ' Rows come back in ascending line order. A line with no matching data produces no row at
        ' all, rather than a row of zeros.
        glbSQL = glbSQL + " ORDER BY nrLinha"

        ' The query runs only here, after the whole string has been assembled.
        M.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        Return M

    End Function

    ' -----------------------------------------------------------------------------------------------
    '  Função     : fun2018_Plano_Previdenciario_Despesa
    '  Objetivo   : Executar as queries que compõem os particulares
    ' -----------------------------------------------------------------------------------------------
    Function fun2018_Plano_Previdenciario_Despesa(ByVal parCdUG As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16) As SULibrary.clsContainer

        'ESPECÍFICO PARA ESTE ANEXO - PLANO PREVIDENCIÁRIO
        'estas consultas são executadas por UGs

        Dim M As New SULibrary.clsContainer

        ' This query has the same structure as the 2019 previdenciário query, but every line
        ' number is one higher and the CASE patterns are broader.
        glbSQL = "SELECT nrLinha,"
        glbSQL = glbSQL + " SUM (vlDotacaoInicial)             AS vlDotacaoInicial,"
        glbSQL = glbSQL + "       SUM (vlDotacaoAtualizada)          AS vlDotacaoAtualizada,"
        glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAtual)    AS vlDespesasEmpenhadasAtual,"
        glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAnterior) AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "       SUM (vlDespesasLiquidadasAtual)    AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "       SUM (vlDespesasLiquidadasAnterior) AS vlDespesasLiquidadasAnterior,"

        'Apenas apresenta informação no fechamento
        If Val(glfDtMesFinal) = 12 Then
            ' As in the 2019 version, the not-processed columns are computed only when
            ' glfDtMesFinal is 12.
            glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAtual - vlDespesasLiquidadasAtual)        AS vlNaoProcessadoAtual,"
            glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAnterior - vlDespesasLiquidadasAnterior)  AS vlNaoProcessadoAnterior"
        Else
            glbSQL = glbSQL + "       0 AS vlNaoProcessadoAtual,"
            glbSQL = glbSQL + "       0 AS vlNaoProcessadoAnterior"
        End If

        glbSQL = glbSQL + " FROM   ("
        glbSQL = glbSQL + "         SELECT " + CStr(Year(glbDtMovimento)) + " AS dtano,"
        glbSQL = glbSQL + "                CASE"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.__.01%' THEN 69"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.__.03%' THEN 70"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.__.05%' THEN 71"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.3.90.98%' "
        glbSQL = glbSQL + "                    OR cdNaturezaDespesa LIKE '3.3.91.98%' THEN 77"
        ' The plain '3%' and '4%' tests send every remaining code to 65 or 66. Combined with the
        ' first-digit filter, no current-year row in this query ends in 999.
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3%' THEN 65"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '4%' THEN 66"
        glbSQL = glbSQL + "                  ELSE 999"
        glbSQL = glbSQL + "                END                                       AS nrlinha,"
        glbSQL = glbSQL + "                vlOrcado AS vlDotacaoInicial,"
        ' This uses the same updated-appropriation formula as the 2019 previdenciário query: total
        ' credits minus their reversals.
        glbSQL = glbSQL + "                vlTotalDeCreditos - vlEstornoTotalDeCreditos AS vlDotacaoAtualizada, "
        glbSQL = glbSQL + "                vlEmpenhadoLiquido AS vlDespesasEmpenhadasAtual, "
        glbSQL = glbSQL + "                0 AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "                vlLiquidadoMenosEstorno AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "                0 AS vlDespesasLiquidadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAtual,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAnterior"
        glbSQL = glbSQL + "         FROM   DATAVIEW_SALDO_DESPESA  a"
        glbSQL = glbSQL + "         WHERE  a.cdunidadegestora = " + CStr(parCdUG)
        glbSQL = glbSQL + "                AND MONTH(a.dtMovimento) <= " + CStr(parMesFinal)
        glbSQL = glbSQL + "                AND LEFT(cdNaturezaDespesa,1) IN (3,4)"

        glbSQL = glbSQL + " UNION ALL"
        glbSQL = glbSQL + " "

        ' The prior-year branch has the same column order as the first branch, and its values are
        ' placed by position.
        glbSQL = glbSQL + "     SELECT " + CStr(Year(glbDtMovimento)) + " AS dtano,"
        glbSQL = glbSQL + "                CASE"
        ' The line numbers here must match the first branch's CASE so that both years sum into the
        ' same output row.
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__01%' THEN 69"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__03%' THEN 70"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__05%' THEN 71"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '339098%' "
        glbSQL = glbSQL + "                    OR cdCategoriaEconomica LIKE '339198%' THEN 77"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '3%' THEN 65"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '4%' THEN 66"
        glbSQL = glbSQL + "                  ELSE 999"
        glbSQL = glbSQL + "                END                                       AS nrlinha,"
        glbSQL = glbSQL + "                0 AS vlDotacaoInicial,"
        glbSQL = glbSQL + "                0 AS vlDotacaoAtualizada, "
        glbSQL = glbSQL + "                0 AS vlDespesasEmpenhadas, "
        glbSQL = glbSQL + "                vlEmpenhado AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "                vlRealizado AS vlDespesasLiquidadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAtual,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAnterior "
        glbSQL = glbSQL + "         FROM   rellrfbalancoorcamentario a"
        ' Entity 300 is used here, as in the 2019 previdenciário query.
        glbSQL = glbSQL + "         WHERE  a.cdentidade = 300"
        glbSQL = glbSQL + "                AND a.dtmes <= " + CStr(parMesFinal)
        glbSQL = glbSQL + "                AND Left (cdcategoriaeconomica, 1) IN (3,4)"

        glbSQL = glbSQL + " ) T"
        ' Although this query can yield 999 only from codes outside the patterns, the filter keeps
        ' the same shape as the other queries.
        glbSQL = glbSQL + " WHERE nrLinha < 999"
        glbSQL = glbSQL + " GROUP  BY dtano,"
        glbSQL = glbSQL + "           nrlinha"
        glbSQL = glbSQL + " ORDER BY nrLinha"

        M.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        Return M

    End Function

    ' -----------------------------------------------------------------------------------------------
    '  Função     : fun2019_Plano_Financeiro_Despesa
    '  Objetivo   : Executar as queries que compõem os particulares
    ' -----------------------------------------------------------------------------------------------
    Function fun2019_Plano_Financeiro_Despesa(ByVal parCdUG As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16) As SULibrary.clsContainer

        'ESPECÍFICO PARA ESTE ANEXO - PLANO FINANCEIRO

        Dim M As New SULibrary.clsContainer

        ' This query has the same structure as the previdenciário queries, mapped onto the 173 to
        ' 185 line range and using entity 301 for prior-year data.
        glbSQL = "SELECT nrLinha,"
        glbSQL = glbSQL + " SUM (vlDotacaoInicial)     AS vlDotacaoInicial,"
        glbSQL = glbSQL + "       SUM (vlDotacaoAtualizada)          AS vlDotacaoAtualizada,"
        glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAtual)    AS vlDespesasEmpenhadasAtual,"
        glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAnterior) AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "       SUM (vlDespesasLiquidadasAtual)    AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "       SUM (vlDespesasLiquidadasAnterior) AS vlDespesasLiquidadasAnterior,"

        'Apenas apresenta informação no fechamento
        If Val(glfDtMesFinal) = 12 Then
            ' As elsewhere, the not-processed amounts depend on glfDtMesFinal being 12.
            glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAtual - vlDespesasLiquidadasAtual)        AS vlNaoProcessadoAtual,"
            glbSQL = glbSQL + "       SUM (vlDespesasEmpenhadasAnterior - vlDespesasLiquidadasAnterior)  AS vlNaoProcessadoAnterior"
        Else
            glbSQL = glbSQL + "       0 AS vlNaoProcessadoAtual,"
            glbSQL = glbSQL + "       0 AS vlNaoProcessadoAnterior"
        End If
        glbSQL = glbSQL + " FROM   ("
        glbSQL = glbSQL + "         SELECT " + CStr(Year(glbDtMovimento)) + " AS dtano,"
        glbSQL = glbSQL + "                CASE"
        ' The specific element codes are tested before the broad '3.1%' group, so '3.1.90.03...'
        ' gets 178 rather than 173.
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.90.01%' THEN 177"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.90.03%' THEN 178"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.1.90.05%' THEN 179"
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '3.3.90.98%' "
        glbSQL = glbSQL + "                    OR cdNaturezaDespesa LIKE '3.3.91.98%' THEN 185"
        ' The remaining 3.1, 3.2 and 3.3 codes go to 173. Other codes starting with 3 fall to 999
        ' and are dropped.
        glbSQL = glbSQL + "                  WHEN (cdNaturezaDespesa LIKE '3.1%'"
        glbSQL = glbSQL + "                    OR  cdNaturezaDespesa LIKE '3.2%'"
        glbSQL = glbSQL + "                    OR  cdNaturezaDespesa LIKE '3.3%') THEN 173"
        ' Only 4.4, 4.5 and 4.6 reach 174. Other codes starting with 4 become 999.
        glbSQL = glbSQL + "                  WHEN cdNaturezaDespesa LIKE '4.4%' "
        glbSQL = glbSQL + "                    OR cdNaturezaDespesa LIKE '4.5%' "
        glbSQL = glbSQL + "                    OR cdNaturezaDespesa LIKE '4.6%' THEN 174"
        glbSQL = glbSQL + "                  ELSE 999"
        glbSQL = glbSQL + "                END                                       AS nrlinha,"
        glbSQL = glbSQL + "                vlOrcado AS vlDotacaoInicial,"
        ' Updated appropriation is rebuilt from its parts here. For example, 100 budgeted plus 20
        ' supplementary, 5 special and 0 extraordinary, minus 10 reduced, gives 115.
        glbSQL = glbSQL + "                vlOrcado + vlCreditoSuplementar + vlCreditoEspecial + vlCreditoExtraordinario - vlReducaoOrcamentaria AS vlDotacaoAtualizada, "
        glbSQL = glbSQL + "                vlEmpenhadoLiquido AS vlDespesasEmpenhadasAtual, "
        glbSQL = glbSQL + "                0 AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "                vlLiquidadoMenosEstorno AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "                0 AS vlDespesasLiquidadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAtual,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAnterior"
        glbSQL = glbSQL + "          FROM DATAVIEW_SALDO_DESPESA  a"
        glbSQL = glbSQL + "         WHERE a.cdunidadegestora = " + CStr(parCdUG)
        glbSQL = glbSQL + "           AND MONTH(a.dtMovimento) <= " + CStr(parMesFinal)
        glbSQL = glbSQL + "           AND LEFT(cdNaturezaDespesa,1) IN (3,4)"

        glbSQL = glbSQL + " UNION ALL"
        glbSQL = glbSQL + " "

        glbSQL = glbSQL + "       SELECT " + CStr(Year(glbDtMovimento)) + " AS dtano,"
        glbSQL = glbSQL + "                CASE"
        ' These patterns use the same dotless form as the other prior-year branches, mapped onto
        ' this query's line numbers so both years meet in one output row.
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__01%' THEN 177"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__03%' THEN 178"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '31__05%' THEN 179"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '339098%' "
        glbSQL = glbSQL + "                    OR cdCategoriaEconomica LIKE '339198%' THEN 185"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '3%' THEN 173"
        glbSQL = glbSQL + "                  WHEN cdCategoriaEconomica LIKE '4%' THEN 174"
        glbSQL = glbSQL + "                  ELSE 999"
        glbSQL = glbSQL + "                END                                       AS nrlinha,"
        glbSQL = glbSQL + "                0 AS vlDotacaoInicial,"
        glbSQL = glbSQL + "                0 AS vlDotacaoAtualizada, "
        glbSQL = glbSQL + "                0 AS vlDespesasEmpenhadas, "
        glbSQL = glbSQL + "                vlEmpenhado AS vlDespesasEmpenhadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlDespesasLiquidadasAtual,"
        glbSQL = glbSQL + "                vlRealizado AS vlDespesasLiquidadasAnterior,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAtual,"
        glbSQL = glbSQL + "                0 AS vlNaoProcessadoAnterior "
        glbSQL = glbSQL + "          FROM  rellrfbalancoorcamentario a"
        ' Entity 301 separates this plan's prior-year figures from the 300 used by the
        ' previdenciário queries.
        glbSQL = glbSQL + "         WHERE  a.cdentidade = 301"
        glbSQL = glbSQL + "           AND  a.dtmes <= " + CStr(parMesFinal)
        glbSQL = glbSQL + "           AND  Left (cdcategoriaeconomica, 1) IN (3,4)"
        glbSQL = glbSQL + " ) T"
        ' This drops the 999 rows, which in this query can come from the first branch's unmatched
        ' 3 and 4 codes.
        glbSQL = glbSQL + " WHERE nrLinha < 999"
        glbSQL = glbSQL + " GROUP BY dtano,"
        glbSQL = glbSQL + "          nrlinha"
        glbSQL = glbSQL + " ORDER BY nrLinha"

        ' The query runs through the same connection and LoadFromSQL arguments as the other two
        ' functions.
        M.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC, 0, False)

        Return M

    End Function


End Class

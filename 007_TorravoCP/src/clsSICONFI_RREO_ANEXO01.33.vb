' Builds the SQL text for two sections of a bimonthly budget report, intra-budget revenues and
' budget expenses, and adds a helper that puts a placeholder row into a data container. Each
' builder wraps an outer aggregation around a derived table made by UNION ALL of two sources: the
' live balance views (DATAVIEW_SALDO_*) and the monthly rows of RelLRFBalancoOrcamentario. Both
' builders read the same shared globals: glfDtMesInicial and glfDtMesFinal for the period, glfCdUG
' and glfInstituicao for the unit and entity filters, glbPrefixoPPA for the PPA database name, and
' the year of glbDtMovimento. The functions only return the query text; running it and filling the
' report happen outside them.
Imports SULibrary
Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Torravo.CP.Excel
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Aplicacao
Imports System.Text.RegularExpressions
Imports GARMETIX.Financeira.Utils


Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Returns revenue rows with a fixed inOrdem of 2. The outer query sums both branches per
    ''' nature and computes the percentages and balance from those sums, so values from the two
    ''' sources are combined before any ratio is taken.
    ''' </summary>
    Private Function fun_2018_Receitas_IntraOrcamentarias(ByVal parNatureReceitaRegraServico As NaturezaReceitaRegraSRV) As String

        Dim lcSQL As String

        ' dsLinha keeps only the first five characters of the nature code. The description is
        ' indented by three spaces per level, so a level 2 nature gets six leading spaces.
        lcSQL = "SELECT 2 AS inOrdem, LEFT(cdNaturezaReceita,5) AS dsLinha, " & _
                       "SPACE(nrNivelReceita * 3) + dsNaturezaReceita AS dsNaturezaReceita, "

        lcSQL = lcSQL & " SUM(vlPrevisaoInicial) AS vlPrevisaoInicial,"
        lcSQL = lcSQL & " SUM(vlPrevisaoAtualizada) AS vlPrevisaoAtualizada,"
        lcSQL = lcSQL & " SUM(vlReceitaRealizadaNoBimestre) AS vlReceitaRealizadaNoBimestre,"
        ' Guards against division by zero. For example, realized 1500 against an updated forecast
        ' of 6000 gives 25, and an updated forecast of 0 gives 0 instead of an error.
        lcSQL = lcSQL & " CASE WHEN SUM(vlPrevisaoAtualizada) = 0 THEN 0 "
        lcSQL = lcSQL & "      ELSE SUM(vlReceitaRealizadaNoBimestre) * 100 / SUM(vlPrevisaoAtualizada) "
        lcSQL = lcSQL & "      END AS vlPercentual_1,"
        lcSQL = lcSQL & " SUM(vlReceitaRealizadaAteBimestre) AS vlReceitaRealizadaAteBimestre,"
        lcSQL = lcSQL & " CASE WHEN SUM(vlPrevisaoAtualizada) = 0 THEN 0"
        lcSQL = lcSQL & "      ELSE SUM(vlReceitaRealizadaAteBimestre) * 100 / SUM(vlPrevisaoAtualizada) "
        lcSQL = lcSQL & "      END AS vlPercentual_2,"
        ' Remaining balance is the updated forecast minus the amount realized to date, e.g. 6000 -
        ' 4500 = 1500.
        lcSQL = lcSQL & " SUM(vlPrevisaoAtualizada) - SUM(vlReceitaRealizadaAteBimestre) AS vlSaldo "
        lcSQL = lcSQL & " FROM ("

        ' First branch reads live revenue balances. Joining the nature to the hierarchy on
        ' idNaturezaReceitaPai credits each child balance to its parent nature, so the parent rows
        ' (level 3 or less) carry the totals of their subtree.
        lcSQL = lcSQL & " SELECT Natureza.cdNaturezaReceita,"
        lcSQL = lcSQL & " nrNivelReceita, Natureza.dsNaturezaReceita,"
        lcSQL = lcSQL & " SUM(vlReceitaPrevistaInicialMenosDeducoes)  vlPrevisaoInicial,"
        lcSQL = lcSQL & " SUM(vlReceitaPrevistaLiquida)               vlPrevisaoAtualizada,"

        ' Only months inside the selected period count as "in the period". The "to date" column
        ' needs no CASE because the WHERE clause already limits rows to months up to the final
        ' month.
        lcSQL = lcSQL & " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & VB.Val(glfDtMesFinal) & " THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlReceitaRealizadaNoBimestre,"
        lcSQL = lcSQL & " SUM(vlReceitaArrecadadaLiquida)             vlReceitaRealizadaAteBimestre "
        lcSQL = lcSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza"

        lcSQL = lcSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON (Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)"
        lcSQL = lcSQL & " INNER JOIN DATAVIEW_SALDO_RECEITA Saldo "
        lcSQL = lcSQL & " ON ( Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita ) "


        lcSQL = lcSQL & " WHERE nrNivelReceita <= 3"

        ' glfDtMesFinal is concatenated as-is here rather than through VB.Val, so its text must
        ' already be a plain number.
        lcSQL = lcSQL & "   AND MONTH(Saldo.dtMovimento) <= " & glfDtMesFinal

        ' When glfCdUG evaluates to 9999, no unit filter is added and all units are summed.
        If VB.Val(glfCdUG) <> 9999 Then
            lcSQL = lcSQL & " AND Saldo.cdUnidadeGestora = " & VB.Val(glfCdUG)
        End If

        ' The nature ids come from the SQL fragment supplied by the rule service and are placed
        ' inside IN (...). The same fragment restricts both branches, so both sources cover the
        ' same natures.
        lcSQL = lcSQL & "   AND Hierarquia.idNaturezaReceita in (" & parNatureReceitaRegraServico.ObterSQLBaseReceitaIntra & ")"
        lcSQL = lcSQL & " GROUP BY nrNivelReceita, Natureza.cdNaturezaReceita,"
        lcSQL = lcSQL & "          dsNaturezaReceita"

        lcSQL = lcSQL & " UNION ALL "

        ' Second branch reads stored monthly rows keyed by dtMes. The updated forecast is taken
        ' only from the row of the final month, which treats vlAtualizado as a position at that
        ' month and not as a monthly amount to add up. Realized values, by contrast, are summed
        ' across months.
        lcSQL = lcSQL & " SELECT cdNaturezaReceita,"
        lcSQL = lcSQL & " nrNivelReceita, Natureza.dsNaturezaReceita, "
        lcSQL = lcSQL & " SUM(vlInicial) As vlPrevisaoInicial, "
        lcSQL = lcSQL & " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlPrevisaoAtualizada, "
        lcSQL = lcSQL & " SUM(IIF(dtMes BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & VB.Val(glfDtMesFinal) & ",vlRealizado,0)) As vlReceitaRealizadaNoBimestre, "
        lcSQL = lcSQL & " SUM(IIF(dtMes <= " & glfDtMesFinal & ", vlRealizado,0)) AS vlReceitaRealizadaAteBimestre "
        lcSQL = lcSQL & " FROM DATAVIEW_NATUREZA_RECEITA Natureza"
        lcSQL = lcSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai"
        lcSQL = lcSQL & " INNER JOIN RelLRFBalancoOrcamentario Saldo "
        lcSQL = lcSQL & " ON Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita "

        ' When a specific unit is chosen and glfInstituicao is not 2, QueryEntidadeLRF is added as
        ' a comma join. The conditions added further down link it by entity and filter it by unit.
        ' All three places test the same condition, so they must change together: without the link
        ' the rows would multiply, and without the join the filter would refer to an absent table.
        If VB.Val(glfCdUG) <> 9999 AndAlso _
           glfInstituicao <> 2 Then
            lcSQL = lcSQL & ", QueryEntidadeLRF "
        End If

        lcSQL = lcSQL & " WHERE nrNivelReceita <= 3"
        ' The stored rows are limited to the year of the global movement date.
        lcSQL = lcSQL & "   AND dtAno = " & Year(VariaveisGlobais.glbDtMovimento)

        If VB.Val(glfCdUG) <> 9999 AndAlso _
           glfInstituicao <> 2 Then

            lcSQL = lcSQL & " AND Saldo.cdEntidade = QueryEntidadeLRF.cdEntidade "

        End If

        ' Entities numbered 100 or above are always excluded from the stored-data branch, whatever
        ' unit is selected.
        lcSQL = lcSQL & " AND Saldo.cdEntidade < 100"
        lcSQL = lcSQL & " AND Hierarquia.idNaturezaReceita in (" & parNatureReceitaRegraServico.ObterSQLBaseReceitaIntra & ")"

        ' Only rows with cdFuncao 0 are summed in this branch.
        lcSQL = lcSQL & " AND cdFuncao = 0  "

        If VB.Val(glfCdUG) <> 9999 AndAlso _
           glfInstituicao <> 2 Then
            lcSQL = lcSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & VB.Val(glfCdUG)
        End If

        lcSQL = lcSQL & " GROUP BY nrNivelReceita, cdNaturezaReceita, dsNaturezaReceita "
        lcSQL = lcSQL & " ) ReceitaOrcamentaria "
        ' Regrouping the UNION ALL result merges a nature found in both sources into one report
        ' line with added values.
        lcSQL = lcSQL & " GROUP BY nrNivelReceita, cdNaturezaReceita, dsNaturezaReceita "

        ' Drops natures whose four amounts are all zero, so empty lines do not reach the report.
        lcSQL = lcSQL & " HAVING SUM(vlPrevisaoInicial) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlPrevisaoAtualizada) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlReceitaRealizadaNoBimestre) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlReceitaRealizadaAteBimestre) <> 0 "

        Return lcSQL

    End Function

    ''' <summary>
    ''' Returns expense rows with a fixed inOrdem of 2. Both inner branches group by parent nature
    ''' id. The outer query joins to DATAVIEW_NATUREZA_DESPESA for code, description and level,
    ''' keeps levels 2 and below, and cuts dsLinha to three characters.
    ''' </summary>
    Private Function fun_2018_Despesas_Orcamentarias() As String

        Dim lcSQL As String

        lcSQL = "SELECT 2 AS inOrdem, LEFT(cdNaturezaDespesa, 3) AS dsLinha, " & _
                "SPACE(nrNivelDespesa * 3) + dsNaturezaDespesa AS dsNaturezaDespesa, "

        lcSQL = lcSQL & " SUM(vlDotacaoInicial) AS vlDotacaoInicial,"
        lcSQL = lcSQL & " SUM(vlDotacaoAtualizada) AS vlDotacaoAtualizada,"
        lcSQL = lcSQL & " SUM(vlDespesasEmpenhadasNoBimestre) AS vlDespesasEmpenhadasNoBimestre,"
        lcSQL = lcSQL & " SUM(vlDespesasEmpenhadasAteBimestre) AS vlDespesasEmpenhadasAteBimestre,"
        lcSQL = lcSQL & " SUM(vlDotacaoAtualizada - vlDespesasEmpenhadasAteBimestre) AS vlSaldo_1,"
        lcSQL = lcSQL & " SUM(vlLiquidadasNoBimestre) AS vlLiquidadasNoBimestre,"
        lcSQL = lcSQL & " SUM(vlLiquidadasAteBimestre) AS vlLiquidadasAteBimestre,"
        lcSQL = lcSQL & " SUM(vlDotacaoAtualizada - vlLiquidadasAteBimestre) AS vlSaldo_2,"
        lcSQL = lcSQL & " SUM(vlDespesasPagasAteBimestre) AS vlDespesasPagasAteBimestre,"

        ' Unprocessed payables are reported only when the final month is 12. For any other month
        ' the column is the constant 0, even though the inner branches still produce a value for
        ' it.
        If VB.Val(glfDtMesFinal) = 12 Then
            lcSQL = lcSQL & " SUM(vlInscritosEmRestosAPagarNaoProcessados) AS vlInscritosEmRestosAPagarNaoProcessados"
        Else
            lcSQL = lcSQL & " 0 AS vlInscritosEmRestosAPagarNaoProcessados"
        End If
        lcSQL = lcSQL & " FROM ("

        lcSQL = lcSQL & " SELECT HN.idNaturezaDespesaPai, "
        lcSQL = lcSQL & " SUM(vlOrcadoMenosEstorno) AS vlDotacaoInicial,"

        lcSQL = lcSQL & " SUM(CASE"
        lcSQL = lcSQL & "         WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " "

        ' Outside SQLite, movements of units with idFormaContabilizacao 3 are left out of the
        ' updated appropriation. On SQLite this condition is not added.
        If fugRetornaTipoBaseDados() <> enuTipoBaseDados.SQLite Then
            lcSQL = lcSQL & " AND ug.idFormaContabilizacao <> 3"
        End If

        ' Updated appropriation = original + supplementary + special + extraordinary - reductions,
        ' e.g. 1000 + 200 + 0 + 50 - 100 = 1150.
        lcSQL = lcSQL & " THEN (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno)"
        lcSQL = lcSQL & "        ELSE 0"
        lcSQL = lcSQL & "     END) AS vlDotacaoAtualizada,"

        lcSQL = lcSQL & " SUM(CASE"
        ' Net commitment is gross minus (annulled minus annulment reversals), e.g. 500 - (80 - 30)
        ' = 450.
        lcSQL = lcSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN ( vlEmpenhadoBruto - (vlanulado - vlestornoanulado) )"
        lcSQL = lcSQL & "        ELSE 0"
        lcSQL = lcSQL & "     END)                                     AS vlDespesasEmpenhadasNoBimestre,"

        lcSQL = lcSQL & " SUM(vlEmpenhadoBruto - (vlanulado - vlestornoanulado)) AS vlDespesasEmpenhadasAteBimestre,"

        lcSQL = lcSQL & " SUM(CASE"
        lcSQL = lcSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN  vlLiquidadoMenosEstorno "
        lcSQL = lcSQL & "        ELSE 0"
        lcSQL = lcSQL & "     END)                                     AS vlLiquidadasNoBimestre,"

        lcSQL = lcSQL & " SUM(vlLiquidadoMenosEstorno) AS vlLiquidadasAteBimestre, "
        ' Paid amount uses the withholding value when it is nonzero and otherwise the paid value.
        ' For example, withholding 0 with paid 300 gives 300, and withholding 40 gives 40.
        lcSQL = lcSQL & " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN 1 AND " & glfDtMesFinal & " THEN "
        lcSQL = lcSQL & "           CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno "
        lcSQL = lcSQL & "              ELSE vlRetencaoMenosEstorno "
        lcSQL = lcSQL & "           END"
        lcSQL = lcSQL & "      ELSE 0"
        lcSQL = lcSQL & "      END) AS vlDespesasPagasAteBimestre, "
        ' Unprocessed payables are gross commitment minus net annulments and net liquidations,
        ' e.g. 500 - (50 + 300) = 150.
        lcSQL = lcSQL & " SUM(vlEmpenhadoBruto - (vlAnuladoMenosEstorno + vlLiquidadoMenosEstorno)) AS vlInscritosEmRestosAPagarNaoProcessados "

        lcSQL = lcSQL & " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "

        lcSQL = lcSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa"
        lcSQL = lcSQL & " INNER JOIN UnidadeGestora UG ON UG.cdunidadegestora = saldodespesa.cdunidadegestora"
        lcSQL = lcSQL & " WHERE MONTH(dtMovimento) <= " & glfDtMesFinal

        ' From fiscal year 2019 the excluded natures are those with codes starting with 9 or
        ' matching 3._.91 or 4._.91 (the underscore matches one character). Codes 4.6.__.76 and
        ' 4.6.__.77 are excluded only when the outer row's cdSubFuncao is in the list. From 2020,
        ' subfunction 846 is no longer part of the 76 list.
        If GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio >= 2019 Then

            lcSQL = lcSQL & " AND HN.idNaturezaDespesa NOT IN (SELECT NR.IDNATUREZADESPESA"
            lcSQL = lcSQL & "                                    FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
            lcSQL = lcSQL & "                                   WHERE NR.CDNATUREZADESPESA LIKE '9%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '3._.91%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4._.91%'"

            If GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio >= 2020 Then

                lcSQL = lcSQL & "                                  OR (NR.CDNATUREZADESPESA LIKE '4.6.__.76%' AND SaldoDespesa.cdSubFuncao IN (841,842,843,844))"

            Else

                lcSQL = lcSQL & "                                  OR (NR.CDNATUREZADESPESA LIKE '4.6.__.76%' AND SaldoDespesa.cdSubFuncao IN (841,842,843,844,846))"

            End If

            lcSQL = lcSQL & "                                      OR (NR.CDNATUREZADESPESA LIKE '4.6.__.77%' AND SaldoDespesa.cdSubFuncao IN (841,842,843,844,846)))"

        Else

            lcSQL = lcSQL & " AND HN.idNaturezaDespesa NOT IN (SELECT NR.IDNATUREZADESPESA"
            lcSQL = lcSQL & "                                    FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
            lcSQL = lcSQL & "                                   WHERE NR.CDNATUREZADESPESA LIKE '9%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '3._.91%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4._.91%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4.6.__.76%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4.6.__.77%')"

        End If

        ' Same unit rule as for revenues: 9999 adds no unit filter.
        If VB.Val(glfCdUG) <> 9999 Then
            lcSQL = lcSQL & " AND SaldoDespesa.cdUnidadeGestora = " & VB.Val(glfCdUG)
        End If

        lcSQL = lcSQL & " GROUP  BY HN.idNaturezaDespesaPai"

        lcSQL = lcSQL & " UNION ALL "

        ' Stored-data branch: the original appropriation comes only from the month 1 row and the
        ' updated appropriation only from the final month row, so neither is counted more than
        ' once across months.
        lcSQL = lcSQL & " SELECT HN.idNaturezaDespesaPai,"
        lcSQL = lcSQL & " SUM(IIF(dtMes = 1, vlInicial,0)) As vlDotacaoInicial, "
        lcSQL = lcSQL & " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlDotacaoAtualizada, "
        lcSQL = lcSQL & " SUM(IIF(dtMes BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & VB.Val(glfDtMesFinal) & ",vlEmpenhado,0)) As vlDespesasEmpenhadasNoBimestre, "
        lcSQL = lcSQL & " SUM(vlEmpenhado) AS vlDespesasEmpenhadasAteBimestre, "
        lcSQL = lcSQL & " SUM(IIF(dtMes BETWEEN " & VB.Val(glfDtMesInicial) & " AND " & VB.Val(glfDtMesFinal) & ",vlRealizado,0)) As vlLiquidadasNoBimestre, "
        lcSQL = lcSQL & " SUM(vlRealizado) AS vlLiquidadasAteBimestre, "
        lcSQL = lcSQL & " SUM(vlpago) AS vlDespesasPagasAteBimestre, "

        If VB.Val(glfDtMesFinal) = 12 Then
            lcSQL = lcSQL & " SUM(vlEmpenhado - vlRealizado) AS vlInscritosEmRestosAPagarNaoProcessados "
        Else
            lcSQL = lcSQL & " 0 AS vlInscritosEmRestosAPagarNaoProcessados"
        End If

        lcSQL = lcSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN"
        lcSQL = lcSQL & " INNER JOIN RelLRFBalancoOrcamentario SaldoDespesa "
        lcSQL = lcSQL & " ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa "

        ' QueryEntidadeLRF is joined under the same condition used for the entity link and the
        ' unit filter below; keep all three in step.
        If VB.Val(glfCdUG) <> 9999 AndAlso _
           glfInstituicao <> 2 Then
            lcSQL = lcSQL & ", QueryEntidadeLRF "
        End If

        lcSQL = lcSQL & " WHERE dtAno = " & Year(VariaveisGlobais.glbDtMovimento)
        lcSQL = lcSQL & " AND dtMes <= " & glfDtMesFinal

        If VB.Val(glfCdUG) <> 9999 AndAlso _
           glfInstituicao <> 2 Then

            lcSQL = lcSQL & " AND SaldoDespesa.cdEntidade = QueryEntidadeLRF.cdEntidade "

        End If

        lcSQL = lcSQL & " AND SaldoDespesa.cdEntidade < 100"


        ' Applies the same year-dependent exclusions as the live branch, but this table is tested
        ' on cdPrograma, and its lists also contain 31.
        If GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio >= 2019 Then

            lcSQL = lcSQL & " AND HN.idNaturezaDespesa NOT IN (SELECT NR.IDNATUREZADESPESA"
            lcSQL = lcSQL & "                                    FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
            lcSQL = lcSQL & "                                   WHERE NR.CDNATUREZADESPESA LIKE '9%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '3._.91%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4._.91%'"

            If GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio >= 2020 Then

                lcSQL = lcSQL & "                                  OR (NR.CDNATUREZADESPESA LIKE '4.6.__.76%' AND SaldoDespesa.cdPrograma IN (841,842,843,844,31)) "

            Else

                lcSQL = lcSQL & "                                  OR (NR.CDNATUREZADESPESA LIKE '4.6.__.76%' AND SaldoDespesa.cdPrograma IN (841,842,843,844,846,31)) "

            End If

            lcSQL = lcSQL & "                                      OR (NR.CDNATUREZADESPESA LIKE '4.6.__.77%' AND SaldoDespesa.cdPrograma IN (841,842,843,844,846,31)))"

        Else

            lcSQL = lcSQL & " AND HN.idNaturezaDespesa NOT IN (SELECT NR.IDNATUREZADESPESA"
            lcSQL = lcSQL & "                                    FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
            lcSQL = lcSQL & "                                   WHERE NR.CDNATUREZADESPESA LIKE '9%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '3._.91%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4._.91%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4.6.__.76%'"
            lcSQL = lcSQL & "                                      OR NR.CDNATUREZADESPESA LIKE '4.6.__.77%')"

        End If

        If VB.Val(glfCdUG) <> 9999 AndAlso _
           glfInstituicao <> 2 Then
            lcSQL = lcSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & VB.Val(glfCdUG)
        End If

        lcSQL = lcSQL & " GROUP BY HN.idNaturezaDespesaPai"
        ' Joining on idNaturezaDespesaPai attaches code, description and level to each parent
        ' total. The outer GROUP BY then adds up the two branches per nature.
        lcSQL = lcSQL & " ) DespesaOrcamentaria INNER JOIN DATAVIEW_NATUREZA_DESPESA"
        lcSQL = lcSQL & "   ON DESPESAORCAMENTARIA.idNaturezaDespesaPai = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa "
        lcSQL = lcSQL & "   WHERE nrNivelDespesa <= 2"
        lcSQL = lcSQL & " GROUP BY nrNivelDespesa, cdNaturezaDespesa, dsNaturezaDespesa "

        ' A nature is kept if any of its eight amounts is nonzero.
        lcSQL = lcSQL & " HAVING SUM(vlDotacaoInicial) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlDotacaoAtualizada) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlDespesasEmpenhadasNoBimestre) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlDespesasEmpenhadasAteBimestre) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlLiquidadasNoBimestre) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlLiquidadasAteBimestre) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlDespesasPagasAteBimestre) <> 0 "
        lcSQL = lcSQL & "     OR SUM(vlInscritosEmRestosAPagarNaoProcessados) <> 0 "

        Return lcSQL

    End Function

    ''' <summary>
    ''' Adds a report line only if no row with this dsLinha exists yet, so calling it again with the
    ''' same text does nothing. The new row uses the line text as its description and stores the
    ''' order through AsString.
    ''' </summary>
    Private Sub subInserecDados(ByVal parinOrdem As Short, ByVal pardsLiha As String, ByVal parcDados As SULibrary.clsContainer)
        If Not parcDados.LocateWhere("dsLinha='" & pardsLiha & "'", True) Then
            parcDados.Insert()

            parcDados.FieldByName("inOrdem").AsString = parinOrdem
            parcDados.FieldByName("dsLinha").AsString = pardsLiha
            parcDados.FieldByName("dsNaturezaDespesa").AsString = pardsLiha
        End If

    End Sub

End Class

' Builds, as one string, an SQL query that totals intra-budget expense figures for the fiscal
' period ending in the month in glfDtMesFinal. Two inner SELECTs are joined by UNION ALL: one
' reads DATAVIEW_SALDO_DESPESA and the other reads RelLRFBalancoOrcamentario. Each groups its rows
' by the parent nature of expense. The outer SELECT joins both results to
' DATAVIEW_NATUREZA_DESPESA, so the two sources add into one row per nature code of level two or
' less. Every filter value comes from shared glf/glb variables, which must be set before the call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Linq
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils

Imports GARMETIX.Financeira.Dominio.Core


Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Assembles the query in the shared glbSQL variable and returns that same text, so glbSQL
    ''' still holds the query after the call.
    ''' </summary>
    Private Function fun_2018_Despesas_IntraOrcamentarias() As String

        ' dsLinha keeps the first three characters of the nature code, and the description is
        ' indented three spaces per level; for example, level 2 gives six leading spaces.
        glbSQL = "SELECT 2 AS inOrdem, LEFT(cdNaturezaDespesa, 3) AS dsLinha, SPACE(nrNivelDespesa * 3) + dsNaturezaDespesa AS dsNaturezaDespesa, "
        glbSQL = glbSQL & " SUM(vlDotacaoInicial) AS vlDotacaoInicial,"
        glbSQL = glbSQL & " SUM(vlDotacaoAtualizada) AS vlDotacaoAtualizada,"
        glbSQL = glbSQL & " SUM(vlDespesasEmpenhadasNoBimestre) AS vlDespesasEmpenhadasNoBimestre,"
        glbSQL = glbSQL & " SUM(vlDespesasEmpenhadasAteBimestre) AS vlDespesasEmpenhadasAteBimestre,"
        ' The balance columns are computed from the summed inner columns, after both branches have
        ' been added together.
        glbSQL = glbSQL & " SUM(vlDotacaoAtualizada - vlDespesasEmpenhadasAteBimestre) AS vlSaldo_1,"
        glbSQL = glbSQL & " SUM(vlLiquidadasNoBimestre) AS vlLiquidadasNoBimestre,"
        glbSQL = glbSQL & " SUM(vlLiquidadasAteBimestre) AS vlLiquidadasAteBimestre,"
        glbSQL = glbSQL & " SUM(vlDotacaoAtualizada - vlLiquidadasAteBimestre) AS vlSaldo_2,"
        glbSQL = glbSQL & " SUM(vlDespesasPagasAteBimestre) AS vlDespesasPagasAteBimestre,"
        ' The unprocessed payables column is summed only when the final month is 12; for any other
        ' month, such as 6, it is the constant 0, and the inner sums for it are ignored.
        If Val(glfDtMesFinal) = 12 Then
            glbSQL = glbSQL & " SUM(vlInscritosEmRestosAPagarNaoProcessados) AS vlInscritosEmRestosAPagarNaoProcessados"
        Else
            glbSQL = glbSQL & " 0 AS vlInscritosEmRestosAPagarNaoProcessados"
        End If
        glbSQL = glbSQL & " FROM ("

        glbSQL = glbSQL & " SELECT HN.idNaturezaDespesaPai, "
        glbSQL = glbSQL & " SUM(vlOrcadoMenosEstorno) AS vlDotacaoInicial,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "         WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " "
        ' This condition also appears at the UG table join and at the UG join predicate. The CASE
        ' uses the ug alias, so all three conditions must agree, or the alias is missing or the
        ' tables cross-join.
        If (fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3) And Val(glfCdUG) <> 9999 And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL = glbSQL & " AND ug.idFormaContabilizacao <> 3"
        End If
        glbSQL = glbSQL & " THEN (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno)"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)                                     AS vlDotacaoAtualizada,"

        glbSQL = glbSQL & " SUM(CASE"
        ' "No bimestre" values count only the months from glfDtMesInicial to glfDtMesFinal, while
        ' "ate bimestre" values count every row that passes the month filter. With months 3 to 4,
        ' a January row adds only to the "ate" total.
        glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN ( vlEmpenhadoBruto - (vlanulado - vlestornoanulado) )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)                                     AS vlDespesasEmpenhadasNoBimestre,"

        glbSQL = glbSQL & " SUM(vlEmpenhadoBruto - (vlanulado - vlestornoanulado)) AS vlDespesasEmpenhadasAteBimestre,"

        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN  vlLiquidadoMenosEstorno "
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)                                     AS vlLiquidadasNoBimestre,"

        glbSQL = glbSQL & " SUM(vlLiquidadoMenosEstorno) AS vlLiquidadasAteBimestre, "
        glbSQL = glbSQL & " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN 1 AND " & glfDtMesFinal & " THEN "
        ' A payment row counts its retention amount when that amount is nonzero; otherwise it
        ' counts the paid amount.
        glbSQL = glbSQL & "           CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno "
        glbSQL = glbSQL & "              ELSE vlRetencaoMenosEstorno "
        glbSQL = glbSQL & "           END"
        glbSQL = glbSQL & "      ELSE 0"
        glbSQL = glbSQL & "      END) AS vlDespesasPagasAteBimestre, "
        glbSQL = glbSQL & " SUM(vlEmpenhadoBruto - (vlAnuladoMenosEstorno + vlLiquidadoMenosEstorno)) AS vlInscritosEmRestosAPagarNaoProcessados "

        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "
        glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa"
        If (fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3) And glfCdUG <> 9999 And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL = glbSQL & " ,UnidadeGestora UG"
        End If
        glbSQL = glbSQL & " WHERE MONTH(dtMovimento) <= " & glfDtMesFinal
        If (fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3) And glfCdUG <> 9999 And Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL = glbSQL & " AND UG.cdunidadegestora = saldodespesa.cdunidadegestora"
        End If
        glbSQL = glbSQL & " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        glbSQL = glbSQL & "                                       FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        ' The pattern matches codes that start with 3 or 4, then any single character between
        ' dots, then 91.
        glbSQL = glbSQL & "                                            WHERE NR.CDNATUREZADESPESA LIKE '3._.91%'"
        glbSQL = glbSQL & "                                               OR NR.CDNATUREZADESPESA LIKE '4._.91%')"
        ' When glfCdUG is 9999, no unit filter is added, so all units are summed.
        If Val(glfCdUG) <> 9999 Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL = glbSQL & " GROUP  BY HN.idNaturezaDespesaPai"

        glbSQL = glbSQL & " UNION ALL "

        glbSQL = glbSQL & " SELECT HN.idNaturezaDespesaPai,"
        ' This branch reads monthly snapshot rows, so the initial allocation comes only from month
        ' 1 and the updated allocation only from the final month. With a final month of 6, only
        ' the dtMes = 6 rows give the updated value, which avoids summing it across months.
        glbSQL = glbSQL & " SUM(IIF(dtMes = 1, vlInicial,0)) As vlDotacaoInicial, "
        glbSQL = glbSQL & " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlDotacaoAtualizada, "
        glbSQL = glbSQL & " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0)) As vlDespesasEmpenhadasNoBimestre, "
        glbSQL = glbSQL & " SUM(vlEmpenhado) AS vlDespesasEmpenhadasAteBimestre, "
        glbSQL = glbSQL & " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) As vlLiquidadasNoBimestre, "
        glbSQL = glbSQL & " SUM(vlRealizado) AS vlLiquidadasAteBimestre, "
        glbSQL = glbSQL & " SUM(vlpago) AS vlDespesasPagasAteBimestre, "
        glbSQL = glbSQL & " SUM(vlEmpenhado - vlRealizado) AS vlInscritosEmRestosAPagarNaoProcessados "

        glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN "
        glbSQL = glbSQL & " INNER JOIN RelLRFBalancoOrcamentario SaldoDespesa "
        glbSQL = glbSQL & " ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa "

        ' The QueryEntidadeLRF join, its join predicate and its unit filter are added under the
        ' same condition. If one is changed without the others, the query breaks or the tables
        ' cross-join.
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL = glbSQL & ", QueryEntidadeLRF "
        End If

        ' The year comes from VariaveisGlobais.glbDtMovimento, not from a report parameter.
        glbSQL = glbSQL & " WHERE dtAno = " & Year(VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND dtMes <= " & glfDtMesFinal

        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        ' Only entities with a code below 100 are included, whatever unit is selected.
        glbSQL = glbSQL & " AND SaldoDespesa.cdEntidade < 100"

        glbSQL = glbSQL & " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        glbSQL = glbSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        glbSQL = glbSQL & "                                            WHERE NR.CDNATUREZADESPESA LIKE '3._.91%'"
        glbSQL = glbSQL & "                                               OR NR.CDNATUREZADESPESA LIKE '4._.91%')"

        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL = glbSQL & " GROUP BY HN.idNaturezaDespesaPai "

        glbSQL = glbSQL & " ) DespesaOrcamentaria INNER JOIN DATAVIEW_NATUREZA_DESPESA"
        glbSQL = glbSQL & "   ON DESPESAORCAMENTARIA.idNaturezaDespesaPai = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa "
        ' Only natures at level 1 or 2 are kept. Grouping by code and description merges the
        ' parent rows from both branches into one line.
        glbSQL = glbSQL & "   WHERE nrNivelDespesa <= 2"
        glbSQL = glbSQL & " GROUP BY nrNivelDespesa, cdNaturezaDespesa, dsNaturezaDespesa "
        ' A line is dropped only when every summed column is zero; the balance columns are not
        ' tested, because they come from the tested sums.
        glbSQL = glbSQL & " HAVING SUM(vlDotacaoInicial) <> 0 "
        glbSQL = glbSQL & "     OR SUM(vlDotacaoAtualizada) <> 0 "
        glbSQL = glbSQL & "     OR SUM(vlDespesasEmpenhadasNoBimestre) <> 0 "
        glbSQL = glbSQL & "     OR SUM(vlDespesasEmpenhadasAteBimestre) <> 0 "
        glbSQL = glbSQL & "     OR SUM(vlLiquidadasNoBimestre) <> 0 "
        glbSQL = glbSQL & "     OR SUM(vlLiquidadasAteBimestre) <> 0 "
        glbSQL = glbSQL & "     OR SUM(vlDespesasPagasAteBimestre) <> 0 "
        glbSQL = glbSQL & "     OR SUM(vlInscritosEmRestosAPagarNaoProcessados) <> 0 "

        ' The caller receives the text only; this function does not run the query.
        fun_2018_Despesas_IntraOrcamentarias = glbSQL
    End Function

End Class

' Builds SQL SELECT text for single lines of a budget report: revenue rows ordered 17 and 18, and
' the expense row ordered 3 ("RESERVA DE CONTINGÊNCIA"). Each function only returns query text and
' runs nothing. The two superávit builders take the final month, closing id and unit as
' parameters. The credits and reserve builders read the shared globals glfDtMesFinal,
' glfDtMesInicial and glfCdUG instead, and they write into the shared glbSQL. Calling either of
' those replaces whatever glbSQL held before.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''----------------------------------
    ''RECEITAS
    ''----------------------------------
    Private Function fun_2019_Receitas_SuperavitFinanceiro(ByVal parDtMesFinal As Short,
                                                  ByVal parIDEncerramento As String,
                                                  ByVal parCdUG As Short) As String
        Dim strSql As New VBLibrary.AutoStringBuilder

        strSql = "SELECT 17 AS inOrdem, "
        strSql &= " 99 AS nrLinhaSICONFI, "
        strSql &= " SPACE(2) +' Superávit Financeiro Utilizado para Créditos Adicionais' AS dsLinha,   "
        strSql &= " SPACE(3) + 'Superávit Financeiro Utilizado para Créditos Adicionais' AS dsNaturezaReceita,"
        ' Both value columns take the same sum. COALESCE turns the NULL that SUM gives over zero
        ' matching rows into 0.
        strSql &= " COALESCE(SUM(vlSaldoMenosEstorno), 0) vlPrevisaoAtualizada, "
        strSql &= " COALESCE(SUM(vlSaldoMenosEstorno), 0) vlReceitaRealizadaAteBimestre "

        strSql &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL"
        strSql &= " WHERE cdnivelcontabil like '5.2.2.1.3.01%'"
        ' Month only, compared as "less than or equal", so the totals are cumulative from January
        ' up to parDtMesFinal.
        strSql &= "   AND MONTH(DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento) <= " & parDtMesFinal
        strSql &= "   AND DATAVIEW_SALDO_CONTA_CONTABIL.idBCTEFinanceiro = " & funSQLAjustaString(parIDEncerramento)
        ' A unit code of 9999 adds no unit filter, so rows from every unit are summed together.
        If parCdUG <> 9999 Then
            strSql &= " AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = " & parCdUG
        End If

        Return strSql
    End Function

#Region "FUNÇÕES PARA RREO À PARTIR DO EXERCÍCIO DE 2018"

    Private Function fun_2018_Receitas_SuperavitFinanceiro(ByVal parDtMesFinal As Short,
                                                           ByVal parIDEncerramento As String,
                                                           ByVal parCdUG As Short) As String
        Dim strSql As New VBLibrary.AutoStringBuilder

        ' Unlike the 2019 version, this query has no nrLinhaSICONFI column and no SPACE(2) prefix
        ' on dsLinha.
        strSql = "SELECT 17 as inOrdem, 'Superávit Financeiro Utilizado para Créditos Adicionais' AS dsLinha,   "
        strSql &= " SPACE(3) + 'Superávit Financeiro Utilizado para Créditos Adicionais' AS dsNaturezaReceita,"
        ' The first 12 characters are exactly '5.2.2.1.3.01'. Those rows add, and rows under the
        ' four 5.2.2.1.2 prefixes subtract. For example, 1000 of superávit and 300 of reopened
        ' credits give 700.
        strSql &= " COALESCE(SUM(CASE WHEN SUBSTRING(cdnivelcontabil,1,12) = '5.2.2.1.3.01' THEN vlSaldoMenosEstorno"
        strSql &= "          ELSE vlSaldoMenosEstorno * -1 "
        strSql &= "          END),0) vlPrevisaoAtualizada, "
        strSql &= " COALESCE(SUM(CASE WHEN SUBSTRING(cdnivelcontabil,1,12) = '5.2.2.1.3.01' THEN vlSaldoMenosEstorno"
        strSql &= "          ELSE vlSaldoMenosEstorno * -1 "
        strSql &= "          END),0) vlReceitaRealizadaAteBimestre "

        strSql &= "  FROM DATAVIEW_SALDO_CONTA_CONTABIL"
        ' The parentheses group the five ORs, so the month, closing and unit filters apply to
        ' every prefix.
        strSql &= " WHERE (cdnivelcontabil like '5.2.2.1.3.01%'"
        strSql &= "     OR cdnivelcontabil like '5.2.2.1.2.02.02%'"
        strSql &= "     OR cdnivelcontabil like '5.2.2.1.2.02.03%'"
        strSql &= "     OR cdnivelcontabil like '5.2.2.1.2.03.02%'"
        strSql &= "     OR cdNivelContabil like '5.2.2.1.2.03.03%')"
        strSql &= "   AND MONTH(DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento) <= " & parDtMesFinal
        strSql &= "   AND DATAVIEW_SALDO_CONTA_CONTABIL.idBCTEFinanceiro = " & funSQLAjustaString(parIDEncerramento)
        If parCdUG <> 9999 Then
            strSql &= " AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = " & parCdUG
        End If

        Return strSql
    End Function

    Private Function fun_2018_Receitas_CreditosAdicionais() As String
        ' The same prefixes subtracted in fun_2018_Receitas_SuperavitFinanceiro are summed here
        ' with a positive sign. The closing id is fixed to "N". There is no COALESCE, so zero
        ' matching rows give NULL values.
        glbSQL = "SELECT 18 as inOrdem, 'Reabertura de Créditos Adicionais' AS dsLinha,"
        glbSQL += " SPACE(3) + 'Reabertura de Créditos Adicionais' AS dsNaturezaReceita,"
        glbSQL += " SUM(vlSaldoMenosEstorno) AS vlPrevisaoAtualizada,"
        glbSQL += " SUM(vlSaldoMenosEstorno) AS vlReceitaRealizadaAteBimestre"
        glbSQL += "  FROM DATAVIEW_SALDO_CONTA_CONTABIL"
        glbSQL += " WHERE (cdnivelcontabil like '5.2.2.1.2.02.02%'"
        glbSQL += "     OR cdnivelcontabil like '5.2.2.1.2.02.03%'"
        glbSQL += "     OR cdnivelcontabil like '5.2.2.1.2.03.02%'"
        glbSQL += "     OR cdNivelContabil like '5.2.2.1.2.03.03%')"
        glbSQL += "   AND MONTH(DATAVIEW_SALDO_CONTA_CONTABIL.dtMovimento) <= " & glfDtMesFinal
        glbSQL += "   AND DATAVIEW_SALDO_CONTA_CONTABIL.idBCTEFinanceiro = " & funSQLAjustaString("N")
        If glfCdUG <> 9999 Then
            glbSQL += " AND DATAVIEW_SALDO_CONTA_CONTABIL.cdUnidadeGestora = " & glfCdUG
        End If

        Return glbSQL
    End Function

#End Region

    ''----------------------------------
    ''DESPESAS
    ''----------------------------------

    'REFERENTE ÀS DESPESAS DA ORDEM 3
    Private Function fun_2018_Despesas_ReservaContingencia() As String
        ' The outer query sums a derived table, DespesaOrcamentaria. That table unions
        ' movement-based totals with monthly totals from RelLRFBalancoOrcamentario and regroups
        ' them by label.
        glbSQL = "SELECT 3 AS inOrdem, dsLinha, dsNaturezaDespesa, "
        glbSQL += " SUM(vlDotacaoInicial) AS vlDotacaoInicial,"
        glbSQL += " SUM(vlDotacaoAtualizada) AS vlDotacaoAtualizada,"
        glbSQL += " SUM(vlDespesasEmpenhadasNoBimestre) AS vlDespesasEmpenhadasNoBimestre,"
        glbSQL += " SUM(vlDespesasEmpenhadasAteBimestre) AS vlDespesasEmpenhadasAteBimestre,"
        ' The balance is computed per row before summing, e.g. 500 updated minus 120 committed
        ' gives 380.
        glbSQL += " SUM(vlDotacaoAtualizada - vlDespesasEmpenhadasAteBimestre) AS vlSaldo_1,"
        glbSQL += " SUM(vlLiquidadasNoBimestre) AS vlLiquidadasNoBimestre,"
        glbSQL += " SUM(vlLiquidadasAteBimestre) AS vlLiquidadasAteBimestre,"
        glbSQL += " SUM(vlDotacaoAtualizada - vlLiquidadasAteBimestre) AS vlSaldo_2,"
        glbSQL += " SUM(vlDespesasPagasAteBimestre) AS vlDespesasPagasAteBimestre,"
        ' Only when the final month is 12 are unprocessed payables totalled; any other month
        ' reports 0.
        If Val(glfDtMesFinal) = 12 Then
            glbSQL += " SUM(vlInscritosEmRestosAPagarNaoProcessados) AS vlInscritosEmRestosAPagarNaoProcessados"
        Else
            glbSQL += " 0 AS vlInscritosEmRestosAPagarNaoProcessados"
        End If

        glbSQL += " FROM ("
        ' The CASE has no ELSE, so a parent nature outside 9.9 or another subfunction gets a NULL
        ' label and forms its own group outside.
        glbSQL += " SELECT CASE WHEN ND.cdNaturezaDespesa LIKE '9.9%' AND cdSubFuncao IN (999) THEN 'RESERVA DE CONTINGÊNCIA' "
        glbSQL += "         END AS dsLinha,"

        glbSQL += " 'RESERVA DE CONTINGÊNCIA' AS dsNaturezaDespesa,"
        glbSQL += " SUM(vlOrcadoMenosEstorno) AS vlDotacaoInicial,"
        glbSQL += " SUM(CASE"
        glbSQL += "         WHEN MONTH(dtMovimento) <= " & glfDtMesFinal & " "
        ' The And operator evaluates every operand, so fugBuscaIdFormaContabilizacaoUG runs even
        ' when the unit is 9999. This condition must stay identical at each repetition, because
        ' the ug alias used here exists only if the join and link below are also added.
        If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And
           Val(glfCdUG) <> 9999 And
           Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL += " AND ug.idFormaContabilizacao <> 3"
        End If
        ' Worked example: 1000 budgeted, 200 supplementary, 0 special, 50 extraordinary and 100
        ' reduction gives 1150.
        glbSQL += " THEN (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno)"
        glbSQL += "        ELSE 0"
        glbSQL += "     END)                                     AS vlDotacaoAtualizada,"

        glbSQL += " SUM(CASE"
        ' Period committed is gross commitment minus net cancellations. Cancelled 50 with 10 of
        ' that reversed, against 400 gross, gives 360.
        glbSQL += "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN ( vlEmpenhadoBruto - (vlanulado - vlestornoanulado) )"
        glbSQL += "        ELSE 0"
        glbSQL += "     END)                                     AS vlDespesasEmpenhadasNoBimestre,"
        ' No month CASE is needed here, because the WHERE clause below already limits rows to
        ' months up to glfDtMesFinal.
        glbSQL += " SUM(vlEmpenhadoBruto - (vlanulado - vlestornoanulado)) AS vlDespesasEmpenhadasAteBimestre,"

        glbSQL += " SUM(CASE"
        glbSQL += "        WHEN MONTH(dtMovimento) BETWEEN " & Val(glfDtMesInicial) & " AND " & glfDtMesFinal & " THEN  vlLiquidadoMenosEstorno "
        glbSQL += "        ELSE 0"
        glbSQL += "     END)                                     AS vlLiquidadasNoBimestre,"

        glbSQL += " SUM(vlLiquidadoMenosEstorno) AS vlLiquidadasAteBimestre, "
        ' A row counts its retention amount when one exists and its paid amount otherwise.
        glbSQL += " SUM(CASE WHEN MONTH(dtMovimento) BETWEEN 1 AND " & glfDtMesFinal & " THEN "
        glbSQL += "           CASE WHEN vlRetencaoMenosEstorno = 0 THEN vlPagoMenosEstorno "
        glbSQL += "              ELSE vlRetencaoMenosEstorno "
        glbSQL += "           END"
        glbSQL += "      ELSE 0"
        glbSQL += "      END) AS vlDespesasPagasAteBimestre, "
        ' Unprocessed payables are commitment minus cancellations and liquidations, e.g. 400 − (40
        ' + 300) = 60.
        glbSQL += " SUM(vlEmpenhadoBruto - (vlAnuladoMenosEstorno + vlLiquidadoMenosEstorno)) AS vlInscritosEmRestosAPagarNaoProcessados "

        glbSQL += " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa "
        ' glbPrefixoPPA is prepended to the PPA database name. HN maps each child nature to its
        ' parent, which is what ND describes.
        glbSQL += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa"

        glbSQL += " INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa =  HN.idNaturezaDespesaPai "

        If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And
           glfCdUG <> 9999 And
           Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            ' Comma join to UnidadeGestora. Without the matching link condition in the WHERE, this
            ' would multiply every row.
            glbSQL += " ,UnidadeGestora UG"
        End If

        glbSQL += " WHERE MONTH(dtMovimento) <= " & glfDtMesFinal
        If fugBuscaIdFormaContabilizacaoUG(glfCdUG) = 3 And
           glfCdUG <> 9999 And
           Val(glbCdUgCriacao) <> Val(glfCdUG) Then
            glbSQL += " AND UG.cdunidadegestora = saldodespesa.cdunidadegestora"
        End If

        ' The child nature, not the parent, is what must have a code starting with 9.9.
        glbSQL += " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        glbSQL += "                                         FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        glbSQL += "                                            WHERE NR.CDNATUREZADESPESA LIKE '9.9%')"
        glbSQL += " AND SaldoDespesa.cdSubFuncao IN (999)"
        glbSQL += " AND SaldoDespesa.cdFuncao = 99"

        glbSQL += " AND nrNivelDespesa = 2 "
        If Val(glfCdUG) <> 9999 Then
            glbSQL += " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        glbSQL += " GROUP  BY ND.cdNaturezaDespesa, dsNaturezaDespesa, cdSubFuncao"

        ' UNION ALL matches columns by position, so both halves must list the same ten columns in
        ' the same order. Duplicate rows from the two halves are kept and summed.
        glbSQL += " UNION ALL "

        glbSQL += " SELECT CASE WHEN ND.cdNaturezaDespesa LIKE '9.9%' THEN 'RESERVA DE CONTINGÊNCIA' "
        glbSQL += "         END AS dsLinha,"
        glbSQL += " 'RESERVA DE CONTINGÊNCIA' AS dsNaturezaDespesa, "
        ' Initial allocation comes from month 1 rows only. Updated allocation comes from the final
        ' month's rows only, e.g. dtMes = 4 when glfDtMesFinal is 4. The other values are summed
        ' over all months up to the final one.
        glbSQL += " SUM(IIF(dtMes = 1, vlInicial,0)) As vlDotacaoInicial, "
        glbSQL += " SUM(IIF(dtMes = " & glfDtMesFinal & ", vlAtualizado,0)) AS vlDotacaoAtualizada, "
        glbSQL += " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlEmpenhado,0)) As vlDespesasEmpenhadasNoBimestre, "
        glbSQL += " SUM(vlEmpenhado) AS vlDespesasEmpenhadasAteBimestre, "
        glbSQL += " SUM(IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0)) As vlLiquidadasNoBimestre, "
        glbSQL += " SUM(vlRealizado) AS vlLiquidadasAteBimestre, "
        glbSQL += " SUM(vlpago) AS vlDespesasPagasAteBimestre, "
        glbSQL += " SUM(vlEmpenhado - vlRealizado) AS vlInscritosEmRestosAPagarNaoProcessados "

        glbSQL += " FROM DATAVIEW_NATUREZA_DESPESA ND"
        glbSQL += " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HN ON ND.idNaturezaDespesa = HN.idNaturezaDespesaPai"
        glbSQL += " INNER JOIN RelLRFBalancoOrcamentario SaldoDespesa "
        glbSQL += " ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa "
        ' QueryEntidadeLRF is joined only under this condition. The two later uses are guarded by
        ' the same test, since they reference that table.
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL += ", QueryEntidadeLRF "
        End If
        glbSQL += " WHERE nrNivelDespesa = 2"
        ' The year comes from glbDtMovimento, while the first half of the union filters by month
        ' only.
        glbSQL += " AND dtAno = " & Year(glbDtMovimento)
        glbSQL += " AND dtMes <= " & glfDtMesFinal
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL += " AND SaldoDespesa.cdEntidade = QueryEntidadeLRF.cdEntidade "
        End If
        glbSQL += " AND SaldoDespesa.cdEntidade < 100"
        glbSQL += " AND HN.idNaturezaDespesa IN (SELECT NR.IDNATUREZADESPESA"
        glbSQL += "                                         FROM " & glbPrefixoPPA & "PPA.dbo.PPANATUREZADESPESA NR"
        glbSQL += "                                            WHERE NR.CDNATUREZADESPESA LIKE '9.9%')"
        glbSQL += " AND SaldoDespesa.cdPrograma = 0"
        If Val(glfCdUG) <> 9999 And glfInstituicao <> 2 Then
            glbSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL += " GROUP BY ND.cdNaturezaDespesa, dsNaturezaDespesa, cdPrograma"
        glbSQL += " ) DespesaOrcamentaria "
        ' Rows are regrouped by label, so both halves collapse into one line per label. HAVING
        ' then drops any line whose value totals are all zero.
        glbSQL += " GROUP BY dsLinha, dsNaturezaDespesa"
        glbSQL += " HAVING SUM(vlDotacaoInicial) <> 0 "
        glbSQL += "     OR SUM(vlDotacaoAtualizada) <> 0 "
        glbSQL += "     OR SUM(vlDespesasEmpenhadasNoBimestre) <> 0 "
        glbSQL += "     OR SUM(vlDespesasEmpenhadasAteBimestre) <> 0 "
        glbSQL += "     OR SUM(vlLiquidadasNoBimestre) <> 0 "
        glbSQL += "     OR SUM(vlLiquidadasAteBimestre) <> 0 "
        glbSQL += "     OR SUM(vlDespesasPagasAteBimestre) <> 0 "
        glbSQL += "     OR SUM(vlInscritosEmRestosAPagarNaoProcessados) <> 0 "

        ' The text is returned and also left in glbSQL.
        Return glbSQL

    End Function

End Class

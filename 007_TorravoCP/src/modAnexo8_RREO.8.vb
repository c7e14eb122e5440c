' Builds the education-spending block of a spreadsheet report, rows 23 to 29, from two database
' queries run in one procedure. The first query totals budget and settlement figures per idTipo,
' idNivel and idTipoEnsino up to the final month of the period. The second totals movement values
' with system histories 551 and 552, and those totals are subtracted from the initial budget of
' each matching group. Both recordsets are then walked many times: each pass filters one category,
' sums into shared accumulators, writes one spreadsheet row through the subXLS helpers and rewinds
' the cursor for the next pass. Rows 23 to 28 are added into the row 29 totals, which are printed
' last.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Reflection
Imports SULibrary
Partial Public Module modAnexo8_RREO


#Region " EDUCAÇÃO INFANTIL   "
    ''' <summary>
    ''' Relies on module-level state set by the caller: the period months glfMesInicial and
    ''' glfMesFinal, the unit code glfCdUG, the database handles, the output row cursor locLinhaXLS,
    ''' the divisor locMilhares and the font and mask settings. The locLinha23, locLinha24 and
    ''' locLinha29 accumulators are only added to here and never zeroed. They must therefore hold
    ''' zero on entry for the printed rows to reflect this run alone.
    ''' </summary>
    Private Sub ImprimeDespesaFUNDEB2009_2()
        ' These five scratch totals are reused by every section below. Each section clears them
        ' again before its own pass, so values never leak from one printed row into the next.
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        ' glfQuadro stays 0 until both queries have succeeded. An early exit on a failed query
        ' therefore leaves it at 0.
        glfQuadro = 0
        '12/12/2011
        '   Inicio da alteração para o procedimento de obtenção dos valores no SqlServer
        glbSQL = "SELECT idTipo, idNivel, idTipoEnsino,"
        'INICIO 19-11-2012
        glbSQL += " (CASE WHEN idConsorciopublico =0 THEN "
        ' For expenses not linked to a public consortium (idConsorciopublico = 0), the
        ' settled-to-date figure is the plain vlLiquidado summed over months up to the final
        ' month. For consortium expenses it is the sum of the consortium view's two accountability
        ' columns instead. Example: final month 6, with vlLiquidado 100 in March and 50 in August,
        ' gives 100, because August falls outside the CASE.
        glbSQL += "      SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
        glbSQL += "              SaldoDespesa.vlLiquidado "
        glbSQL += "          ELSE 0 END) "
        glbSQL += " ELSE "
        ' ISNULL covers months that have no consortium row: the LEFT JOIN yields NULL there, and
        ' without it the whole SUM for the group could come back NULL.
        glbSQL += "      ISNULL(SUM("
        glbSQL += "          CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN "
        glbSQL += "              vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF ELSE 0 END), 0) "
        ' The aliases given here (vlLiquidadoAteBim, vlLiquidadoNoBim, vlNaoLiquidado,
        ' vlDotacaoIni, vlDotacaoAtu) are the field names the loops read. Renaming one in the SQL
        ' means renaming it in every pass below.
        glbSQL += " END) AS vlLiquidadoAteBim, "
        'FIM 19-11-2012
        glbSQL += " (CASE WHEN idConsorciopublico =0 THEN "
        ' Uses the same consortium split as the cumulative column, but limited to the reporting
        ' window. BETWEEN includes both ends, so a period of months 3 to 4 counts March and April
        ' and drops January and February.
        glbSQL += "      SUM(CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN "
        glbSQL += "              SaldoDespesa.vlLiquidado "
        glbSQL += "          ELSE 0 END) "
        glbSQL += " ELSE "
        glbSQL += "      ISNULL(SUM("
        glbSQL += "          CASE WHEN dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & " THEN"
        glbSQL += "              vlPrestacaoContaRecAntecipados+vlPrestacaoContaRF ELSE 0 END), 0) "
        glbSQL += " END) AS vlLiquidadoNoBim, "
        'INICIO 19-11-2012
        If Val(glfMesFinal) = 12 Then
            ' Unsettled commitments (committed minus cancelled minus settled) are computed only
            ' when the period ends in month 12. For any earlier final month the column is the
            ' literal 0, so every unsettled total below is zero and the percentage reduces to
            ' settled to date over current budget.
            glbSQL += " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN (SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) ELSE 0 END) AS vlNaoLiquidado, "
        Else
            glbSQL += " 0 as vlNaoLiquidado, "
        End If
        'FIM 19-11-2012

        glbSQL += " SUM(CASE WHEN dtMesMovimento <= " & Val(glfMesFinal) & " THEN SaldoDespesa.vlOrcado ELSE 0 END) AS vlDotacaoIni, "
        ' Current budget is initial plus supplements minus reductions plus special and
        ' extraordinary credits, for example 1000 + 200 - 50 + 30 + 0 = 1180. Unlike the initial
        ' budget it has no month CASE, but the WHERE clause still keeps only months up to the
        ' final month.
        glbSQL += " SUM(SaldoDespesa.vlOrcado + SaldoDespesa.vlSuplementado - SaldoDespesa.vlReducao + SaldoDespesa.vlCreditoEspecial + SaldoDespesa.vlCreditoExtraord) AS vlDotacaoAtu "
        ' Each balance row is tied to its education classification by reduced code and by
        ' management unit. A code classified under one unit therefore does not pick up another
        ' unit's balances.
        glbSQL += " FROM SaldoDespesa INNER JOIN RelGastosEducacao "
        glbSQL += "     ON RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa "
        ' A SALDO DESPESA PASSOU A POSSUIR O CAMPO CÓD. DA UG, POR ISSO AQUI FOI MODIFICADO O
        '       CONTROLE DE NÍVEL   20-202009
        glbSQL += "     AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' The expense view supplies idConsorcioPublico, which selects the branch of each CASE
        ' above and is also part of the GROUP BY.
        glbSQL += " INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesa "
        glbSQL += "     ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL += "     AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "

        'INICIO 19-11-2012
        glbSQL += " LEFT JOIN DATAVIEW_SALDO_DESPESA_CONSORCIO AS ConsP "
        ' The LEFT JOIN keeps balances that have no consortium record. The month match pairs each
        ' month's balance with that same month's consortium values, so the consortium sums follow
        ' the same month limits as dtMesMovimento.
        glbSQL += "     ON SaldoDespesa.cdUnidadeGestora = ConsP.cdUnidadeGestora "
        glbSQL += "     AND SaldoDespesa.cdDespesa = ConsP.cdDespesa "
        glbSQL += "     AND RelGastosEducacao.cdUnidadeGestora = ConsP.cdUnidadeGestora "
        glbSQL += "     AND RelGastosEducacao.cdReduzido = Consp.cdDespesa "
        glbSQL += "     AND Consp.nrMes = SaldoDespesa.dtMesMovimento "
        'FIM 19-11-2012


        glbSQL += " WHERE ((RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2))"
        ' Only type 8 rows at levels 1 and 2, and type 2 rows at levels 1, 2, 8, 9, 10, 11 and 13,
        ' are fetched. Every category printed below is a subset of this set, so a new category
        ' needs this filter and the matching one in the correction query widened together.
        glbSQL += " OR (RelGastosEducacao.idTipo = 2 AND idNivel IN(1,2,8,9,10,11,13)))"
        ' The upper month bound applies to every row here. The month CASE on the initial budget
        ' therefore only repeats this limit.
        glbSQL += " AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal)
        ' Incluído o IF para controlar os relatórios da UG e da Consolidação - 20-02-2009
        If Val(glfCdUG) < 9998 Then
            ' Val turns the setting into a number before it is placed in the SQL text. Unit codes
            ' below 9998 restrict the report to that one management unit; 9998 and above leave the
            ' filter off, so all units are consolidated.
            glbSQL += " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
        End If

        'INICIO 19-11-2012
        glbSQL += " GROUP BY idTipo, idNivel, idTipoEnsino, Despesa.idConsorcioPublico"
        'FIM 19-11-2012

        glbSQL += " ORDER BY idTipo, idNivel, idTipoEnsino"

        ' The grouping includes idConsorcioPublico, so one idTipo/idNivel/idTipoEnsino combination
        ' can come back as two rows: one for consortium expenses and one for the rest. The passes
        ' below add every matching row, so both are summed. If this query fails the procedure ends
        ' before anything is written.
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rsoUsuarioDemo, glbPlataforma, snpRelatorio) Then Exit Sub

        ' The correction query totals movement values for system histories 551 and 552 per
        ' classification group, using the same category filter and month cut-off as the balance
        ' query. These totals are later subtracted from the initial budget only; the other columns
        ' are left as queried.
        glbSQL = "SELECT idTipo, idNivel, idTipoEnsino, SUM(Movimento.vlMovimento) AS vlCorrecao"
        glbSQL += " FROM Movimento, RelGastosEducacao"
        glbSQL += " WHERE RelGastosEducacao.cdReduzido = Movimento.cdDespesa"
        glbSQL += " AND ((RelGastosEducacao.idTipo = 8 AND idNivel IN(1,2))"
        glbSQL += " OR (RelGastosEducacao.idTipo = 2 AND idNivel IN(1,2,8,9,10,11,13)))"
        ' The month here comes from MONTH() of the movement date, not from a stored month number
        ' as in the balance query.
        glbSQL += " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
        ' With this comma-style join, the unit match sits in the WHERE clause. It mirrors the unit
        ' condition used to join the balance rows to their classification.
        glbSQL += " AND cdHistoricoSistema IN (551,552) AND Movimento.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' Incluído o IF para controlar os relatórios da UG e da Consolidação - 20-02-2009
        If Val(glfCdUG) < 9998 Then
            ' Applies the same consolidation rule as the balance query, so both recordsets cover
            ' the same set of units.
            glbSQL += " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
        End If
        glbSQL += " GROUP BY idTipo, idNivel, idTipoEnsino ORDER BY idTipo, idNivel, idTipoEnsino"

        ' The first argument differs from the balance query's 512. If this query fails the
        ' procedure exits after the balance query has run and before anything is printed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, rsoUsuarioDemo, glbPlataforma, snpCorrecao) Then Exit Sub

        ' The first pass builds both parent rows at once. Row 23 collects type 8 with teaching
        ' type 2 or 3, and type 2 with level 2 or 13. Row 24 collects type 8 with teaching type 1,
        ' and type 2 with level 1. Type 8 rows with idTipoEnsino outside 1 to 3 match neither
        ' branch and are skipped. Type 2 rows at levels 8 to 11 are left for later passes. This
        ' pass does not check glbRelatorioCancelado.
        While Not snpRelatorio.EOF
            If (snpRelatorio("idTipo").Value = 8 And _
                (snpRelatorio("idTipoEnsino").Value = 2 Or _
                snpRelatorio("idTipoEnsino").Value = 3)) Or _
                (snpRelatorio("idTipo").Value = 2 And _
                (snpRelatorio("idNivel").Value = 2 Or _
                snpRelatorio("idNivel").Value = 13)) Then
                'Linha 2.3 - 23
                '1109 - Alteração
                locLinha23Ini = locLinha23Ini + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                ' A NULL aggregate is counted as 0, so a group with no value in one column adds
                ' nothing to that column instead of turning the running total into NULL.
                locLinha23Atu = locLinha23Atu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                ' The in-period and to-date settled figures come from different SQL windows: the
                ' to-date figure also includes months before glfMesInicial.
                locLinha23Bim = locLinha23Bim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locLinha23Ate = locLinha23Ate + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                ' Before month 12 this adds only zeros, because the query returns the literal 0
                ' for vlNaoLiquidado.
                locLinha23NaoLiq = locLinha23NaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            ElseIf (snpRelatorio("idTipo").Value = 8 And _
                snpRelatorio("idTipoEnsino").Value = 1) Or _
                (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 1) Then
                'Linha 2.4 - 24
                '11/09 - Alteração
                locLinha24Ini = locLinha24Ini + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locLinha24Atu = locLinha24Atu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locLinha24Bim = locLinha24Bim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locLinha24Ate = locLinha24Ate + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                ' Rows assigned to row 24 never reach row 23, because the ElseIf is checked only
                ' when the row 23 test fails, and the two predicates do not overlap.
                locLinha24NaoLiq = locLinha24NaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            ' Every iteration must advance the cursor, including for rows that match neither
            ' branch; otherwise the loop would never reach EOF.
            snpRelatorio.MoveNext()
        End While

        ' The correction pass uses the same split as the first pass but reduces only the initial
        ' budget. Example: an initial budget of 5000 with corrections of 300 across the creche
        ' groups gives locLinha23Ini = 4700.
        While Not snpCorrecao.EOF
            If (snpCorrecao("idTipo").Value = 8 And _
               (snpCorrecao("idTipoEnsino").Value = 2 Or _
               snpCorrecao("idTipoEnsino").Value = 3)) Or _
               (snpCorrecao("idTipo").Value = 2 And _
               (snpCorrecao("idNivel").Value = 2 Or _
               snpCorrecao("idNivel").Value = 13)) Then
                '11/09 - Alteração
                locLinha23Ini = locLinha23Ini - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            ElseIf (snpCorrecao("idTipo").Value = 8 And _
                   snpCorrecao("idTipoEnsino").Value = 1) Or _
                   (snpCorrecao("idTipo").Value = 2 And _
                   snpCorrecao("idNivel").Value = 1) Then
                '11/09 - Alteração
                locLinha24Ini = locLinha24Ini - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            ' Advancing here is unconditional for the same reason as in the balance loop.
            snpCorrecao.MoveNext()
        End While
        ' Both cursors are rewound so the per-section passes below start from the first row. The
        ' RecordCount guard skips MoveFirst on an empty recordset.
        If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
        If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()

        ' Marks the expenditure table as current for the printing that follows. It is set back to
        ' 0 after row 29.
        glfQuadro = enumQuadrosAnexo8.QUADRO_MANUTENCAO_DESPESA
        ' Every printed row uses the same layout: a label, then initial budget, current budget,
        ' settled in the period and settled to date in the fourth to seventh columns, each divided
        ' by locMilhares. A top-level label spans the first three columns.
        Call subXLSImprimeCelula("23-EDUCAÇÃO INFANTIL", locLinhaXLS, PRIMEIRACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, TERCEIRACOL)
        ' The row 23 values were fixed by the first two passes. The sub-rows printed next
        ' recompute their own figures from the rewound recordsets and never change these.
        Call subXLSImprimeCelula(locLinha23Ini / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha23Atu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha23Bim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha23Ate / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' The percentage is (settled to date + unsettled) / current budget × 100, with the format
        ' argument 3 instead of the currency mask. It is skipped when the current budget is 0, so
        ' no division by zero occurs. Example: settled 800, unsettled 100, budget 1000 gives 90;
        ' before month 12 unsettled is 0, so the same data gives 80.
        If locLinha23Atu <> 0 Then
            Call subXLSImprimeCelula(((locLinha23Ate + locLinha23NaoLiq) / locLinha23Atu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        ' Before month 12 the eighth and ninth columns are merged rather than the unsettled value
        ' being written. In month 12 the unsettled total goes into the eighth column.
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locLinha23NaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        ' Borders frame the third to ninth columns of the row, and the output cursor then moves
        ' one row down so the next row does not overwrite this one.
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Row 23 is the first contribution to the row 29 grand total. Rows 24 to 28 are added the
        ' same way as each is printed.
        locLinha29Ini = locLinha29Ini + locLinha23Ini
        locLinha29Atu = locLinha29Atu + locLinha23Atu
        locLinha29Bim = locLinha29Bim + locLinha23Bim
        locLinha29Ate = locLinha29Ate + locLinha23Ate
        locLinha29NaoLiq = locLinha29NaoLiq + locLinha23NaoLiq

        'Totais da Despesa 23.1 01/04/2010
        '   Totais da Creche
        locVlDotIni = 0
        ' Scratch totals are cleared so the creche row starts from zero and does not inherit
        ' anything from earlier sums.
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        ' Creche is the union of its FUNDEB part (type 8, teaching type 2) and its other-tax part
        ' (type 2, level 2). This row therefore equals the sum of rows 23.1.1 and 23.1.2 printed
        ' next.
        While Not snpRelatorio.EOF
            ' From here on each pass stops as soon as the report is cancelled. The row it then
            ' prints holds only the rows read so far, and the rewind below still runs.
            If glbRelatorioCancelado Then Exit While
            If (snpRelatorio("idTipo").Value = 8 And _
                snpRelatorio("idTipoEnsino").Value = 2) Or _
                (snpRelatorio("idTipo").Value = 2 And _
               snpRelatorio("idNivel").Value = 2) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        ' Rewinding after each pass is what lets the next section reuse the same recordset.
        ' Without it the next While would find EOF at once and print zeros.
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        ' Corrections for the same creche groups lower only the initial budget of this row.
        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 8 And _
                snpCorrecao("idTipoEnsino").Value = 2) Or _
                (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 2) Then
                ' The subtraction can drive the initial budget below zero if corrections exceed
                ' the budgeted amount. Nothing here clamps it.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Sub-rows put their label one column further right, in the second column, to sit visually
        ' under row 23. The label spans the second and third columns.
        Call subXLSImprimeCelula("23.1-Creche", locLinhaXLS, SEGUNDACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, SEGUNDACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' The same zero-budget guard and percentage rule as row 23 apply, now to the creche totals
        ' alone.
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        '   Totais do FUNDEB
        locVlDotIni = 0
        ' Clears the scratch totals for the FUNDEB creche row.
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            ' FUNDEB-funded creche covers type 8 rows with teaching type 2 only. Type 2 rows never
            ' match here.
            If (snpRelatorio("idTipo").Value = 8 And _
                snpRelatorio("idTipoEnsino").Value = 2) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 8 And _
                snpCorrecao("idTipoEnsino").Value = 2) Then
                ' Only type 8 corrections with teaching type 2 reduce this row's initial budget.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Third-level rows put the label in the third column. Merging the third column with itself
        ' gives a one-cell range.
        Call subXLSImprimeCelula("23.1.1-Despesas Custeadas com Recursos do FUNDEB", locLinhaXLS, TERCEIRACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        '   Totais de Outros Recursos de Impostos
        locVlDotIni = 0
        ' Clears the scratch totals for the other-tax creche row.
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            ' Other-tax creche covers type 2 rows at level 2 only. Together with 23.1.1 this
            ' covers exactly the creche predicate used for row 23.1.
            If (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 2) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 2) Then
                ' Corrections for type 2, level 2 reduce the initial budget here, mirroring the
                ' part of the creche correction not taken by 23.1.1.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        Call subXLSImprimeCelula("23.1.2-Despesas Custeadas com Outros Recursos de Impostos", locLinhaXLS, TERCEIRACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)


        '   Totais da Pré-Escola
        locVlDotIni = 0 : locVlDotAtu = 0 : locVlLiqBim = 0 : locVlLiqAte = 0 : locVlNaoLiq = 0
        ' Pre-school covers type 8 with teaching type 3 and type 2 with level 13, the second half
        ' of the row 23 predicate. Rows 23.1 and 23.2 therefore add up to row 23 when no pass is
        ' cut short by cancellation.
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpRelatorio("idTipo").Value = 8 And _
                snpRelatorio("idTipoEnsino").Value = 3) Or _
                (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 13) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 8 And _
                snpCorrecao("idTipoEnsino").Value = 3) Or _
                (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 13) Then
                ' Pre-school corrections reduce only the initial budget, as in every other
                ' section.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Second-level label for pre-school, placed and merged like the creche row.
        Call subXLSImprimeCelula("23.2-Pré-Escola", locLinhaXLS, SEGUNDACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, SEGUNDACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        '   Totais do FUNDEB da Pré-Escola
        locVlDotIni = 0 : locVlDotAtu = 0 : locVlLiqBim = 0 : locVlLiqAte = 0 : locVlNaoLiq = 0
        ' FUNDEB-funded pre-school covers type 8 rows with teaching type 3.
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpRelatorio("idTipo").Value = 8 And _
                snpRelatorio("idTipoEnsino").Value = 3) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 8 And _
                snpCorrecao("idTipoEnsino").Value = 3) Then
                ' Only type 8 corrections with teaching type 3 apply here.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Third-level row under pre-school, in the same layout as row 23.1.1.
        Call subXLSImprimeCelula("23.2.1-Despesas Custeadas com Recursos do FUNDEB", locLinhaXLS, TERCEIRACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        '   Totais de Outros Recursos de Impostos da Pré-Escola
        locVlDotIni = 0 : locVlDotAtu = 0 : locVlLiqBim = 0 : locVlLiqAte = 0 : locVlNaoLiq = 0
        ' Other-tax pre-school covers type 2 rows at level 13. Together with 23.2.1 this splits
        ' row 23.2 exactly.
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 13) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 13) Then
                ' Only type 2 corrections at level 13 apply here.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' This is the last early-childhood sub-row. The fundamental-teaching rows that follow use
        ' the locLinha24 totals from the first pass.
        Call subXLSImprimeCelula("23.2.2-Despesas Custeadas com Outros Recursos de Impostos", locLinhaXLS, TERCEIRACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

#End Region

#Region " ENSINO FUNDAMENTAL "

        '   Linha 2.4 - 24
        Call subXLSImprimeCelula("24-ENSINO FUNDAMENTAL", locLinhaXLS, PRIMEIRACOL, "E", locFonteXLS)
        ' Row 24 prints the totals built in the first pass, so its values, including its
        ' corrections, were settled before any sub-row was computed and do not depend on the
        ' cancellation checks.
        Call subXLSAgrupaCelulas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locLinha24Ini / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha24Atu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha24Bim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha24Ate / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' The same percentage rule applies, using the row 24 totals. It is skipped when the
        ' current budget is zero.
        If locLinha24Atu <> 0 Then
            Call subXLSImprimeCelula(((locLinha24Ate + locLinha24NaoLiq) / locLinha24Atu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locLinha24NaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Row 24 is added into the grand total.
        locLinha29Ini = locLinha29Ini + locLinha24Ini
        locLinha29Atu = locLinha29Atu + locLinha24Atu
        locLinha29Bim = locLinha29Bim + locLinha24Bim
        locLinha29Ate = locLinha29Ate + locLinha24Ate
        locLinha29NaoLiq = locLinha29NaoLiq + locLinha24NaoLiq

        'Totais da Despesa 24.1 01/04/2010
        '   Totais do FUNDEB
        locVlDotIni = 0
        ' Clears the scratch totals for the FUNDEB fundamental-teaching row.
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            ' FUNDEB-funded fundamental teaching covers type 8 with teaching type 1. Together with
            ' 24.2 below it splits row 24 exactly.
            If (snpRelatorio("idTipo").Value = 8 And _
                snpRelatorio("idTipoEnsino").Value = 1) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 8 And _
                snpCorrecao("idTipoEnsino").Value = 1) Then
                ' Type 8, teaching type 1 corrections reduce only this row's initial budget.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Fundamental teaching has only one sub-level, so its sub-rows use the second column, not
        ' the third as in early childhood.
        Call subXLSImprimeCelula("24.1-Despesas Custeadas com Recursos do FUNDEB", locLinhaXLS, SEGUNDACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, SEGUNDACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        '   Totais de Outros Recursos de Impostos
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            ' Other-tax fundamental teaching covers type 2 with level 1.
            If (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 1) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 1) Then
                ' Type 2, level 1 corrections apply to this row.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Second-level label in the same layout as row 24.1.
        Call subXLSImprimeCelula("24.2-Despesas Custeadas com Outros Recursos de Impostos", locLinhaXLS, SEGUNDACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, SEGUNDACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)
#End Region

        '   Linha 2.5 - 25
#Region " ENSINO MÉDIO   "
        '   Totais da Despesa Ensino Médio Linha 25 / 29
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        ' Secondary teaching (row 25) has no sub-rows and no total from the first pass. Type 2
        ' rows at level 9 are summed directly into the scratch totals.
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 9) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 9) Then
                ' Row 25's initial budget is reduced by its own corrections here, not in the first
                ' pass.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Top-level label in the first column, as for rows 23 and 24.
        Call subXLSImprimeCelula("25-ENSINO MÉDIO", locLinhaXLS, PRIMEIRACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Row 25 is added to row 29 from the scratch totals. This must happen before they are
        ' cleared for the next section, or row 25 would be lost from the grand total.
        locLinha29Ini = locLinha29Ini + locVlDotIni
        locLinha29Atu = locLinha29Atu + locVlDotAtu
        locLinha29Bim = locLinha29Bim + locVlLiqBim
        locLinha29Ate = locLinha29Ate + locVlLiqAte
        locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq
        '   Totais do Ensino Superior
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0

        ' Higher education (type 2, level 10) is summed here but printed under the next region
        ' heading. The scratch totals carry the values across, so nothing may reset them between
        ' this pass and the row 26 print.
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 10) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 10) Then
                ' Type 2, level 10 corrections lower the higher-education initial budget.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

#End Region

#Region " ENSINO SUPERIOR "     '   Linha 2.6 - 26

        ' Prints row 26 from the values computed at the end of the previous region.
        Call subXLSImprimeCelula("26-ENSINO SUPERIOR", locLinhaXLS, PRIMEIRACOL, "E", locFonteXLS)
        Call subXLSAgrupaCelulas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' The zero-budget guard uses the higher-education current budget held in the scratch
        ' totals.
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Row 26 is accumulated before the scratch totals are cleared for row 27.
        locLinha29Ini = locLinha29Ini + locVlDotIni
        locLinha29Atu = locLinha29Atu + locVlDotAtu
        locLinha29Bim = locLinha29Bim + locVlLiqBim
        locLinha29Ate = locLinha29Ate + locVlLiqAte
        locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq
        '   Totais do Ensino Profissional
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            ' Vocational teaching not integrated with regular teaching covers type 2 with level
            ' 11. It is printed as row 27 in the next region.
            If (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 11) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 11) Then
                ' Type 2, level 11 corrections lower the row 27 initial budget.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

#End Region

#Region " ENSINO PROFISSIONAL NÃO INTEGRADO AO ENSINO REGULAR"
        '   Linha 2.7 - 27

        Call subXLSImprimeCelula("27-ENSINO PROFISSIONAL NÃO INTEGRADO AO ENSINO REGULAR", locLinhaXLS, PRIMEIRACOL, "E", locFonteXLS)
        ' Row 27 uses the same column layout as the other top-level rows.
        Call subXLSAgrupaCelulas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Row 27 is added into the grand total.
        locLinha29Ini = locLinha29Ini + locVlDotIni
        locLinha29Atu = locLinha29Atu + locVlDotAtu
        locLinha29Bim = locLinha29Bim + locVlLiqBim
        locLinha29Ate = locLinha29Ate + locVlLiqAte
        locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq
        '   Totais de Outras
        locVlDotIni = 0
        locVlDotAtu = 0
        locVlLiqBim = 0
        locVlLiqAte = 0
        locVlNaoLiq = 0
        While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then Exit While
            ' Other education spending covers type 2 with level 8 and is printed as row 28.
            If (snpRelatorio("idTipo").Value = 2 And _
                snpRelatorio("idNivel").Value = 8) Then
                locVlDotIni = locVlDotIni + If(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value)
                locVlDotAtu = locVlDotAtu + If(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value)
                locVlLiqBim = locVlLiqBim + If(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value)
                locVlLiqAte = locVlLiqAte + If(IsNull(snpRelatorio("vlLiquidadoAteBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value)
                locVlNaoLiq = locVlNaoLiq + If(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value)
            End If
            snpRelatorio.MoveNext()
        End While
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        While Not snpCorrecao.EOF
            If glbRelatorioCancelado Then Exit While
            If (snpCorrecao("idTipo").Value = 2 And _
                snpCorrecao("idNivel").Value = 8) Then
                ' Type 2, level 8 corrections lower the row 28 initial budget. This is the last
                ' pass over either recordset.
                locVlDotIni = locVlDotIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If
            snpCorrecao.MoveNext()
        End While
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()
#End Region

#Region " Outras"
        '   Linha 2.8 - 28
        Call subXLSImprimeCelula("28-OUTRAS", locLinhaXLS, PRIMEIRACOL, "E", locFonteXLS)
        ' Top-level row 28, printed from the scratch totals of the last pass.
        Call subXLSAgrupaCelulas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locVlDotIni / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlDotAtu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqBim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locVlLiqAte / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        If locVlDotAtu <> 0 Then
            Call subXLSImprimeCelula(((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , , 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            Call subXLSImprimeCelula(locVlNaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        Call subXLSPulaLinha(1, locLinhaXLS)

        ' Row 28 is the last contribution, so row 29 now holds rows 23 to 28 added together.
        ' Example: row 23 = 500, row 24 = 300 and rows 25 to 28 = 50 each give 1000 in the
        ' matching column of row 29.
        locLinha29Ini = locLinha29Ini + locVlDotIni
        locLinha29Atu = locLinha29Atu + locVlDotAtu
        locLinha29Bim = locLinha29Bim + locVlLiqBim
        locLinha29Ate = locLinha29Ate + locVlLiqAte
        locLinha29NaoLiq = locLinha29NaoLiq + locVlNaoLiq

#End Region

#Region " TOTAL DA DESPESA "

        '   Total de Manutenção e Desenvolvimento do Ensino (Soma linhas 2.3 a 2.8)
        Call subXLSImprimeCelula("29-TOTAL DAS DESPESAS COM AÇÕES TÍPICAS DE MDE (23+24+25+26+27+28)", locLinhaXLS, PRIMEIRACOL, "E", locFonteXLS)
        ' The grand total row uses the same divisor and column order as the rows above it.
        Call subXLSAgrupaCelulas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, TERCEIRACOL)
        Call subXLSImprimeCelula(locLinha29Ini / locMilhares, locLinhaXLS, QUARTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha29Atu / locMilhares, locLinhaXLS, QUINTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha29Bim / locMilhares, locLinhaXLS, SEXTACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        Call subXLSImprimeCelula(locLinha29Ate / locMilhares, locLinhaXLS, SETIMACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' Row 29's percentage passes an extra "S" argument that the other rows leave empty. The
        ' value is still (settled to date + unsettled) / current budget × 100, skipped on a zero
        ' budget.
        If locLinha29Atu <> 0 Then
            Call subXLSImprimeCelula(((locLinha29Ate + locLinha29NaoLiq) / locLinha29Atu) * 100, locLinhaXLS, NONACOL, "D", locFonteXLS, , , , , "S", 3)
        End If
        If Val(glfMesFinal) < 12 Then
            Call subXLSAgrupaCelulas(locLinhaXLS, OITAVACOL, locLinhaXLS, NONACOL)
        Else
            ' In month 12 the grand unsettled total is the sum of the six unsettled figures added
            ' above.
            Call subXLSImprimeCelula(locLinha29NaoLiq / locMilhares, locLinhaXLS, OITAVACOL, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        Call subXLSPoeBordas(locLinhaXLS, TERCEIRACOL, locLinhaXLS, NONACOL)
        ' A second border call, with the linhasuperior option, runs across the first to ninth
        ' columns of the total row, on top of the usual frame from the third column.
        Call subXLSPoeBordas(locLinhaXLS, PRIMEIRACOL, locLinhaXLS, NONACOL, linhasuperior, -4138, , semBorda, 0)
        ' Two rows are skipped after the total, which leaves one blank row before whatever is
        ' printed next.
        Call subXLSPulaLinha(2, locLinhaXLS)
        ' Clears the table marker set before row 23 was printed, so later output does not run with
        ' the expenditure table still marked.
        glfQuadro = 0

    End Sub

#End Region

End Module

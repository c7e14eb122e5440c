' Builds two blocks of the education-spending spreadsheet. The first is the deductions/additions
' block (rows 30 to 39) and the second is the "outras informações para controle" block (rows 40 to
' 45). Values come from module-level accumulators filled before this method runs and from SQL
' queries over the movement database, with each result passed to the subXLS helpers as the row
' pointer locLinhaXLS moves down. Rows 30 to 36 are each added into locLinha30, which then feeds
' the total, net-expense and percentage rows 37 to 39. The second block opens two grouped
' recordsets, snpRelatorio and snpCorrecao. Both are walked once per printed row and rewound
' between passes. If a query reports failure, the method returns at once and every later row is
' left unprinted.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Prints both blocks in order, from a new page onward. It reads locLinha3Ate, locLinha10Ate,
    ''' locLinha111Ate, locLinha113Ate and the locLinha23, locLinha24 and locLinha29 values as
    ''' already computed. It adds into locLinha30 and the locLinha44 accumulators without resetting
    ''' them first, so whatever they hold on entry becomes part of the printed totals. The glf
    ''' filters (unit code, final and initial month, sheet type) steer both the SQL and the layout.
    ''' </summary>
    Private Sub ImprimeDeducaoAdicao2009()

        ' The block starts on a fresh page; locLinhaXLS is passed so the helper can position the
        ' row pointer that all following calls share.
        subXLSNovaPagina(locLinhaXLS)

        ' glfQuadro is set to Nenhum while the header is printed and switched to the block's own
        ' value just before the data rows, so it always names the block the current rows belong
        ' to.
        glfQuadro = enumQuadrosAnexo8.Nenhum

        ' The header takes two rows: the caption is merged over columns 1 to 7, and "VALOR" is
        ' merged over columns 8 to 9. This matches the label/value column split that every data
        ' row below uses.
        subXLSImprimeCelula("DEDUÇÕES/ADIÇÕES CONSIDERADAS PARA FINS DE LIMITE CONSTITUCIONAL", locLinhaXLS, 1, "C", locFonteXLS, , , , , "C")
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 7)
        subXLSImprimeCelula("VALOR", locLinhaXLS, 8, "C", locFonteXLS, , , , , "C")
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS + 1, 9)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 9)
        ' An inner vertical border is drawn across columns 7 to 9 only, separating the label area
        ' from the value area. The earlier call outlines the whole two-row header.
        subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS + 1, 9, 0, 0, , xlInsideVertical, -4138)

        ' The pointer skips two rows because the header merge covers locLinhaXLS and locLinhaXLS +
        ' 1.
        subXLSPulaLinha(2, locLinhaXLS)


        ' From here on the rows belong to QUADRO_DEDUCOES_INSTITUC until the later reset to
        ' Nenhum.
        glfQuadro = enumQuadrosAnexo8.QUADRO_DEDUCOES_INSTITUC

        subXLSImprimeCelula("30-RESULTADO LÍQUIDO DAS TRANSFERÊNCIAS DO FUNDEB = (12)", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        locVlCalculoI = 0
        ' Row 30 is the net FUNDEB transfer, row 11 "até" minus row 10 "até". For example, 900,000
        ' - 1,000,000 gives -100,000, which prints as -100 when locMilhares is 1000. A negative
        ' result is kept as is and reduces the deduction total.
        locVlCalculoI = locLinha111Ate - locLinha10Ate
        ' Monetary cells are divided by locMilhares and formatted with locMascaraXLS, so the scale
        ' of the printed figures depends on that shared divisor.
        subXLSImprimeCelula((locVlCalculoI / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
        subXLSPulaLinha(1, locLinhaXLS)
        ' locLinha30 collects rows 30 to 36 one by one and becomes row 37. Each row below must add
        ' its value here right after printing it, or row 37 and rows 38 to 39 come out short.
        locLinha30 += locVlCalculoI

        locVlCalculoI = 0
        ' Row 31 sums the collected revenue of the receitas linked through RelGastosEducacao with
        ' idTipo 7 and idNivel 3, joined to SaldoReceita by receita and unit, up to the final
        ' month. The IIF keeps months after glfMesFinal out of the sum.
        glbSQL = "SELECT SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", vlReceitaArrecadada,0)) AS vlRealizadaNoBim "
        glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelGastosEducacao "
        glbSQL = glbSQL & " WHERE Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & " AND RelGastosEducacao.idTipo = 7 AND RelGastosEducacao.idNivel = 3"
        glbSQL = glbSQL & " AND Receita.cdReceita = SaldoReceita.cdReceita AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        glbSQL = glbSQL & " AND SaldoReceita.dtMesMovimento <= " & Val(glfMesFinal)
        ' A unit code below 9998 restricts the sum to that one unit; codes 9998 and above leave
        ' every unit in.
        If Val(glfCdUG) < 9998 Then glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
        ' For supCreateRecordset a False return is the path that reads data, and the rows arrive
        ' in glbSnapShot. Any other return jumps to Exit Sub.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma) = False Then
            Do While Not (glbSnapShot.EOF)
                ' The SUM can come back NULL when no rows match, so IIf maps it to 0; looping
                ' rather than reading once also tolerates more than one returned row.
                locVlCalculoI = locVlCalculoI + (IIf(IsNull(glbSnapShot!vlRealizadaNoBim), 0, glbSnapShot!vlRealizadaNoBim))
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        Else
            ' Leaving here ends the whole method, so rows 31 to 45 are not printed and locLinha30
            ' keeps only row 30.
            Exit Sub
        End If

        subXLSImprimeCelula("31-DESPESAS CUSTEADAS COM A COMPLEMENTAÇÃO DO FUNDEB NO EXERCÍCIO", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        subXLSImprimeCelula((locVlCalculoI / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
        subXLSPulaLinha(1, locLinhaXLS)
        locLinha30 += locVlCalculoI

        subXLSImprimeCelula("32-RECEITA DE APLICAÇÃO FINANCEIRA DOS RECURSOS DO FUNDEB ATÉ O BIMESTRE = (50h)", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        ' Row 32 takes locLinha113Ate exactly as computed before this method; nothing here
        ' recalculates it.
        subXLSImprimeCelula((locLinha113Ate / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
        subXLSPulaLinha(1, locLinhaXLS)
        locLinha30 += locLinha113Ate

        subXLSImprimeCelula("33-DESPESAS CUSTEADAS COM O SUPERÁVIT FINANCEIRO, DO EXERCÍCIO ANTERIOR, DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)

        ' Row 33 is whatever funFundebExercicioAnterior2013 returns for the numeric unit code and
        ' final month. Its result is stored in locLinha17 and added to the deduction total like
        ' the other rows.
        locLinha17 = funFundebExercicioAnterior2013(Val(glfCdUG), Val(glfMesFinal))

        subXLSImprimeCelula((locLinha17 / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
        subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
        subXLSPulaLinha(1, locLinhaXLS)
        locLinha30 += locLinha17

        ' The paid amount of RelGastosEducacao rows with idTipo 10 up to the final month becomes
        ' row 34. Rows 34 to 45 are all nested inside this query's success branch.
        glbSQL = "SELECT SUM(vlPago) as vlPago FROM RelGastosEducacao WHERE idTipo = 10"
        glbSQL = glbSQL & " AND dtMes <= " & Val(glfMesFinal)
        ' Here only the code 9999 means all units; any other value, 9998 included, filters to that
        ' unit.
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glfCdUG)
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma) = False Then

            ' A SUM with no GROUP BY yields one row, so the field is read straight from the
            ' current record without an EOF loop. The NULL case of no matching rows becomes 0.
            locLinha34 = IIf(IsNull(glbSnapShot!vlPago), 0, glbSnapShot!vlPago)
            glbSnapShot.Close()

            subXLSImprimeCelula("34-DESPESAS CUSTEADAS COM O SUPERÁVIT FINANCEIRO, DO EXERCÍCIO ANTERIOR DE OUTROS RECURSOS DE IMPOSTOS", locLinhaXLS, 1, "E", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            subXLSImprimeCelula((locLinha34 / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
            subXLSPulaLinha(1, locLinhaXLS)
            locLinha30 += locLinha34

            'Restos a pagar = (43)
            locVlCalculoI = 0
            ' Row 35 (restos a pagar without financial cover) starts at zero and is filled by one
            ' of two rules chosen by the movement year.
            locVlCalculoII = 0

            ' For years before 2009 the value is the sum of vlMovimento plus vlLiquidado over
            ' every idTipo 10 row up to the final month.
            If Year(glbDtMovimento) < 2009 Then

                glbSQL = "SELECT * FROM RelGastosEducacao WHERE idTipo = 10"
                glbSQL = glbSQL & " AND dtMes <= " & Val(glfMesFinal)
                If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glfCdUG)
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma) = False Then
                    Do While Not (glbSnapShot.EOF)
                        ' Setting glbRelatorioCancelado stops the summing early; the partial sum
                        ' is still printed as row 35.
                        If glbRelatorioCancelado Then Exit Do
                        locVlCalculoI = locVlCalculoI + (IIf(IsNull(glbSnapShot!vlMovimento), 0, glbSnapShot!vlMovimento))
                        locVlCalculoI = locVlCalculoI + (IIf(IsNull(glbSnapShot!vlLiquidado), 0, glbSnapShot!vlLiquidado))
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                Else
                    Exit Sub
                End If
            Else
                ' From 2009 on, the value is only computed for the December report (final month
                ' 12). In any other month row 35 prints 0.
                If Val(glfMesFinal) = 12 Then
                    ' Two single-row derived tables are cross-joined, giving exactly one row. Tab1
                    ' holds amounts still to liquidate (empenhado - anulado - liquidado) and
                    ' amounts still to pay (liquidado - pago) for idTipo 2 or 8 expenses at niveis
                    ' 1, 2 and 13. Tab2 holds the debit-minus-credit balance of the idTipo 13 or 9
                    ' accounts. The outer IIF(ISNULL) wrappers turn an empty derived table into 0.
                    glbSQL = "SELECT IIF(ISNULL(Tab1.DespesasALiquidar), 0, Tab1.DespesasALiquidar) AS DespesasALiquidar,"
                    glbSQL = glbSQL & " IIF(ISNULL(Tab1.DespesasAPagar), 0, Tab1.DespesasAPagar) AS DespesasAPagar,"
                    glbSQL = glbSQL & " IIF(ISNULL(Tab2.SaldoFinanceiro), 0, Tab2.SaldoFinanceiro) AS SaldoFinanceiro"
                    glbSQL = glbSQL & " FROM ( "
                    glbSQL = glbSQL & "       SELECT SUM(SaldoDespesa.vlLiquidado - SaldoDespesa.vlPago) AS DespesasAPagar, "
                    glbSQL = glbSQL & "       SUM(SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado) AS DespesasALiquidar "
                    glbSQL = glbSQL & "       FROM RelGastosEducacao "
                    glbSQL = glbSQL & "       INNER JOIN SaldoDespesa ON SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
                    glbSQL = glbSQL & "       AND SaldoDespesa.cdDespesa = RelGastosEducacao.cdReduzido"
                    glbSQL = glbSQL & "       WHERE RelGastosEducacao.idTipo IN (2,8) and RelGastosEducacao.idNivel IN (1,2,13) "
                    If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND RelGastosEducacao.cdUnidadeGestora = " & Val(glfCdUG)
                    glbSQL = glbSQL & "       AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal) & " ) AS Tab1, "
                    glbSQL = glbSQL & "       ( "
                    glbSQL = glbSQL & "       SELECT SUM(SaldoContaContabil.vlDebito - SaldoContaContabil.vlCredito) AS SaldoFinanceiro "
                    glbSQL = glbSQL & "       FROM RelGastosEducacao "
                    glbSQL = glbSQL & "       INNER JOIN SaldoContaContabil ON SaldoContaContabil.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora "
                    glbSQL = glbSQL & "       AND SaldoContaContabil.cdContaContabil = RelGastosEducacao.cdReduzido "
                    glbSQL = glbSQL & "       WHERE RelGastosEducacao.idTipo IN (13,9) "
                    If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND RelGastosEducacao.cdUnidadeGestora = " & Val(glfCdUG)
                    glbSQL = glbSQL & "       AND SaldoContaContabil.dtMesMovimento <= " & Val(glfMesFinal) & " ) AS Tab2 "
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma) = False Then
                        Do While Not (glbSnapShot.EOF)
                            ' No IsNull guard is needed here because the query has already
                            ' replaced every NULL with 0.
                            locVlCalculoI = locVlCalculoI + (glbSnapShot!DespesasALiquidar + glbSnapShot!DespesasAPagar - glbSnapShot!SaldoFinanceiro)
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                        ' Unpaid obligations are only counted to the extent they exceed the
                        ' available balance. For example, 120 to liquidate + 80 to pay - 250
                        ' balance = -50, which becomes 0. With a balance of 150 the row gets 50.
                        If locVlCalculoI < 0 Then locVlCalculoI = 0
                    Else
                        Exit Sub
                    End If
                End If
            End If

            ' Row 35 prints whichever value the branch above produced, 0 included, and always adds
            ' it to locLinha30.
            subXLSImprimeCelula("35-RESTOS A PAGAR INSCRITOS NO EXERCÍCIO SEM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO 4", locLinhaXLS, 1, "E", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            subXLSImprimeCelula((locVlCalculoI / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
            subXLSPulaLinha(1, locLinhaXLS)
            locLinha30 += locVlCalculoI

            ' Two parallel sets of totals are reset: one for impostos-linked empenhos and one with
            ' the _FUNDEB suffix. Both are filled by the same pass over the prior-year empenho
            ' query.
            locVlEmpenhado = 0 : locVlCancelado = 0 : locVlPago = 0 : locVlAnulado = 0
            locVlEmpenhado_FUNDEB = 0 : locVlCancelado_FUNDEB = 0 : locVlPago_FUNDEB = 0 : locVlAnulado_FUNDEB = 0

            ' One row is returned per prior-year empenho, and three correlated subqueries on
            ' Movimento, each limited to months up to glfMesFinal and to idEmpenho = 1, supply its
            ' annulled, processed-cancelled and paid amounts.
            glbSQL = "SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao as AnoEmissao,"
            glbSQL = glbSQL & " Empenho.nrEmpenho AS Empenho, Empenho.idDispFinanceira, Empenho.idGastosEducacao, "
            glbSQL = glbSQL & " vlEmpenhado, "
            ' vlAnulado is the net of movement type 433 minus type 434, matched on unit, year,
            ' empenho number and subempenho sequence.
            glbSQL = glbSQL & " (SELECT SUM(CASE WHEN cdTipoMovimento = 433 "
            glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
            glbSQL = glbSQL & " - SUM(CASE WHEN cdTipoMovimento = 434 "
            glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
            glbSQL = glbSQL & " FROM Movimento"
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao "
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho "
            glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = Movimento.nrSequenciaSubempenho "
            glbSQL = glbSQL & " AND Movimento.idEmpenho = 1) AS vlAnulado,"
            ' vlCanceladoProcessado is the net of type 453 with history 536 and patterns 576/582
            ' minus type 454 with history 537 and patterns 577/583. It does not match on
            ' subempenho sequence, so movements of every sequence of the empenho count.
            glbSQL = glbSQL & " (SELECT SUM(CASE WHEN (Movimento.cdTipoMovimento = 453 AND cdHistoricoSistema = 536 AND cdHistoricoPadrao IN (576,582)) "
            glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
            glbSQL = glbSQL & " - SUM(CASE WHEN(Movimento.cdTipoMovimento = 454 AND cdHistoricoSistema = 537 AND cdHistoricoPadrao IN (577,583)) "
            glbSQL = glbSQL & " AND Month(dtMovimento) <= " & Val(glfMesFinal) & " THEN vlMovimento ELSE 0 END) "
            glbSQL = glbSQL & " FROM Movimento"
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora "
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao "
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho "
            glbSQL = glbSQL & " AND Movimento.idEmpenho = 1) AS vlCanceladoProcessado,"
            ' vlPago nets types 453, or 472 with history 455, against types 454, or 473 with
            ' history 456, across every subempenho sequence from 0 upward.
            glbSQL = glbSQL & " (SELECT Sum(iif((cdTipoMovimento = 453 OR (cdTipoMovimento = 472 AND cdHistoricoSistema = 455)) AND Month(dtMovimento) <= " & Val(glfMesFinal) & ", vlMovimento,0)"
            glbSQL = glbSQL & " - iif((cdTipoMovimento = 454 OR (cdTipoMovimento = 473 AND cdHistoricoSistema = 456)) AND Month(dtMovimento) <= " & Val(glfMesFinal) & ", vlMovimento, 0))"
            glbSQL = glbSQL & " FROM Movimento"
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Movimento.dtAnoEmissao"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Movimento.nrEmpenho"
            glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho >= 0"
            glbSQL = glbSQL & " AND Movimento.idEmpenho = 1) AS vlPago "
            glbSQL = glbSQL & " FROM Empenho, ValoresEmpenho"
            ' Only empenhos issued before the movement year are read, through their sequence-0
            ' value row with a positive empenhado amount, cdTipoEmpenho below 4 and a positive
            ' idGastosEducacao. The unit filter follows the same below-9998 rule as row 31.
            glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND cdTipoEmpenho < 4 AND ValoresEmpenho.vlEmpenhado > 0"
            glbSQL = glbSQL & " AND Empenho.idGastosEducacao > 0 "
            If Val(glfCdUG) < 9998 Then glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & Val(glfCdUG)
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma) = False Then
                Do While Not (glbSnapShot.EOF)
                    ' The impostos group needs idDispFinanceira 1 and an idGastosEducacao of 1, 2
                    ' or 31. Because its code set does not overlap the FUNDEB set below, a row is
                    ' counted in at most one of the two groups.
                    If (glbSnapShot("idDispFinanceira").Value = 1) And ((glbSnapShot("idGastosEducacao").Value = 1 Or glbSnapShot("idGastosEducacao").Value = 2) Or (glbSnapShot("idGastosEducacao").Value = 31)) Then
                        locVlEmpenhado = locVlEmpenhado + (IIf(IsNull(glbSnapShot!vlEmpenhado), 0, glbSnapShot!vlEmpenhado))
                        locVlPago = locVlPago + (IIf(IsNull(glbSnapShot!vlPago), 0, glbSnapShot!vlPago))
                        locVlAnulado = locVlAnulado + (IIf(IsNull(glbSnapShot!vlAnulado), 0, glbSnapShot!vlAnulado))
                        ' The cancelled amount is the annulled plus the processed-cancelled
                        ' amount, each NULL taken as 0. For example, 10 annulled and 5
                        ' processed-cancelled add 15.
                        locVlCancelado = locVlCancelado + (IIf(IsNull(glbSnapShot!vlAnulado), 0, glbSnapShot!vlAnulado) + IIf(IsNull(glbSnapShot!vlCanceladoProcessado), 0, glbSnapShot!vlCanceladoProcessado))
                    End If

                    ' The FUNDEB group needs idDispFinanceira 1 and an idGastosEducacao of 17, 18,
                    ' 19, 20, 29 or 30.
                    If (glbSnapShot("idDispFinanceira").Value = 1) And ((glbSnapShot("idGastosEducacao").Value = 17) Or (glbSnapShot("idGastosEducacao").Value = 18) Or (glbSnapShot("idGastosEducacao").Value = 19) _
                                                                       Or (glbSnapShot("idGastosEducacao").Value = 20) Or (glbSnapShot("idGastosEducacao").Value = 29) Or (glbSnapShot("idGastosEducacao").Value = 30)) Then
                        locVlEmpenhado_FUNDEB = locVlEmpenhado_FUNDEB + (IIf(IsNull(glbSnapShot!vlEmpenhado), 0, glbSnapShot!vlEmpenhado))
                        locVlPago_FUNDEB = locVlPago_FUNDEB + (IIf(IsNull(glbSnapShot!vlPago), 0, glbSnapShot!vlPago))
                        locVlAnulado_FUNDEB = locVlAnulado_FUNDEB + (IIf(IsNull(glbSnapShot!vlAnulado), 0, glbSnapShot!vlAnulado))
                        locVlCancelado_FUNDEB = locVlCancelado_FUNDEB + (IIf(IsNull(glbSnapShot!vlAnulado), 0, glbSnapShot!vlAnulado) + IIf(IsNull(glbSnapShot!vlCanceladoProcessado), 0, glbSnapShot!vlCanceladoProcessado))
                    End If

                    ' This test omits the idDispFinanceira check, so any FUNDEB-coded empenho adds
                    ' its paid minus processed-cancelled amount to locLinha492Pago. That variable
                    ' is not reset in this method.
                    If (glbSnapShot("idGastosEducacao").Value = 17) Or (glbSnapShot("idGastosEducacao").Value = 18) Or (glbSnapShot("idGastosEducacao").Value = 19) Or (glbSnapShot("idGastosEducacao").Value = 20) Or (glbSnapShot("idGastosEducacao").Value = 29) Or (glbSnapShot("idGastosEducacao").Value = 30) Then
                        locLinha492Pago = locLinha492Pago + (IIf(IsNull(glbSnapShot!vlPago), 0, glbSnapShot!vlPago) - IIf(IsNull(glbSnapShot!vlCanceladoProcessado), 0, glbSnapShot!vlCanceladoProcessado))
                    End If
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            Else
                Exit Sub
            End If

            'Canceladas de restos a pagar com disponibilidade financeira de recursos de impostos vinculados
            If glfTipoPlanilha = 2 Then
                ' Sheet type 2 prints this long caption 0.6 points smaller than the module font;
                ' every other type uses locFonteXLS unchanged.
                subXLSImprimeCelula("36-CANCELAMENTO, NO EXERCÍCIO, DE RESTOS A PAGAR INSCRITOS COM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO = (46g)", locLinhaXLS, 1, "E", locFonteXLS - 0.6)
            Else
                subXLSImprimeCelula("36-CANCELAMENTO, NO EXERCÍCIO, DE RESTOS A PAGAR INSCRITOS COM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO = (46g)", locLinhaXLS, 1, "E", locFonteXLS)
            End If
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            ' Row 36 is the combined cancelled amount of the impostos and FUNDEB groups, and the
            ' same sum is added to locLinha30.
            subXLSImprimeCelula(((locVlCancelado + locVlCancelado_FUNDEB) / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
            subXLSPulaLinha(1, locLinhaXLS)
            locLinha30 += locVlCancelado + locVlCancelado_FUNDEB

            subXLSImprimeCelula("37-TOTAL DAS DEDUÇÕES CONSIDERADAS PARA FINS DE LIMITE CONSTITUCIONAL (30+31+32+33+34+35+36)", locLinhaXLS, 1, "E", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            ' Row 37 is locLinha30, which now holds rows 30 to 36 plus anything it held on entry.
            subXLSImprimeCelula((locLinha30 / locMilhares), locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("38-TOTAL DAS DESPESAS PARA FINS DE LIMITE ((23+24) -(37))", locLinhaXLS, 1, "E", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            ' Row 38 takes the liquidated and not-yet-liquidated amounts of rows 23 and 24
            ' together and subtracts the deduction total locLinha30.
            subXLSImprimeCelula(((locLinha23Ate + locLinha23NaoLiq + locLinha24Ate + locLinha24NaoLiq) - locLinha30) / locMilhares, locLinhaXLS, 9, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlCalculoI = 0
            ' Row 39 is row 38 as a percentage of row 3. For example, (3,000,000 - 500,000) /
            ' 10,000,000 × 100 = 25. When locLinha3Ate is 0 the division is skipped and 0 is
            ' printed.
            If locLinha3Ate <> 0 Then locVlCalculoI = (((locLinha23Ate + locLinha23NaoLiq + locLinha24Ate + locLinha24NaoLiq) - locLinha30) / locLinha3Ate) * 100
            subXLSImprimeCelula("39-MÍNIMO DE 25% DAS RECEITAS RESULTANTES DE IMPOSTOS EM MDE 5 ((38)/(3)X100)%", locLinhaXLS, 1, "E", locFonteXLS)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
            ' The percentage is neither divided by locMilhares nor given locMascaraXLS; it uses
            ' format code 3, the same code every percentage cell below uses.
            subXLSImprimeCelula(locVlCalculoI, locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
            subXLSPulaLinha(2, locLinhaXLS)

            ' The control block's header rows are printed with glfQuadro back at Nenhum;
            ' QUADRO_OUTRAS_CONTROLE is only set once both recordsets are ready.
            glfQuadro = enumQuadrosAnexo8.Nenhum

            '   QUADRO: OUTRAS INFORMAÇÕES PARA CONTROLE

            subXLSImprimeCelula("OUTRAS INFORMAÇÕES PARA CONTROLE", locLinhaXLS, 1, "C", locFonteXLS, , , , , "C")
            ' The block title spans two rows across all nine columns, hence the two-row skip after
            ' its borders.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 9)
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS + 1, 9)
            subXLSPoeBordas(locLinhaXLS, 7, locLinhaXLS + 1, 9, 0, 0, , xlInsideVertical, -4138)
            subXLSPulaLinha(2, locLinhaXLS)

            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("OUTRAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO", locLinhaXLS, 1, "C", locFonteXLS - 0.6, , , , , "C")
            Else
                subXLSImprimeCelula("OUTRAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO", locLinhaXLS, 1, "C", locFonteXLS, , , , , "C")
            End If

            ' Before December the sub-header has three rows with dotação and liquidated columns.
            ' In December it has five rows and adds a "restos a pagar não processados" column at
            ' 8, whose percentage formula also counts those amounts.
            If Val(glfMesFinal) < 12 Then
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 4, 3)
                subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS)
                subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS)
                subXLSImprimeCelula("DESPESAS LIQUIDADAS", locLinhaXLS, 6, "C", locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
                subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, xlEdgeRight)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
                subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
                subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
                subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)
                If glfTipoPlanilha = 2 Then
                    subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
                Else
                    subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
                End If
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("(d)", locLinhaXLS, 5, "C", locFonteXLS)
                subXLSImprimeCelula("(e)", locLinhaXLS, 7, "C", locFonteXLS)
                If glfTipoPlanilha = 2 Then
                    subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 8, "C", locFonteXLS)
                Else
                    subXLSImprimeCelula("(f)=(e/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
                End If

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            Else
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 4, 3)
                subXLSImprimeCelula("DESPESAS EXECUTADAS", locLinhaXLS, 6, "C", locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9)
                subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, xlEdgeRight)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 4, "C", locFonteXLS)
                subXLSImprimeCelula("DOTAÇÃO", locLinhaXLS, 5, "C", locFonteXLS)
                subXLSImprimeCelula("LIQUIDADAS", locLinhaXLS, 6, "C", locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
                subXLSImprimeCelula("INSCRITAS EM", locLinhaXLS, 8, "C", locFonteXLS)
                subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 7, xlEdgeRight)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS)
                subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS)
                subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS)
                subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS)
                subXLSImprimeCelula("RESTOS A PAGAR", locLinhaXLS, 8, "C", locFonteXLS)
                If glfTipoPlanilha = 2 Then
                    subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS)
                Else
                    subXLSImprimeCelula("%", locLinhaXLS, 9, "C", locFonteXLS)
                End If
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("NÃO PROCESSADOS", locLinhaXLS, 8, "C", locFonteXLS)
                subXLSPulaLinha(1, locLinhaXLS)
                subXLSImprimeCelula("(d)", locLinhaXLS, 5, "C", locFonteXLS)
                subXLSImprimeCelula("(e)", locLinhaXLS, 7, "C", locFonteXLS)
                subXLSImprimeCelula("(f)", locLinhaXLS, 8, "C", locFonteXLS)
                If glfTipoPlanilha = 2 Then
                    subXLSImprimeCelula("(g)=((e+f)/d)x100", locLinhaXLS, 8, "C", locFonteXLS)
                Else
                    subXLSImprimeCelula("(g)=((e+f)/d)x100", locLinhaXLS, 9, "C", locFonteXLS)
                End If
            End If
            ' The pointer moves past the last header row so data starts on a fresh row.
            subXLSPulaLinha(1, locLinhaXLS)
            ' The border range is counted back from the pointer. Starting the header at row R, a
            ' December report leaves the pointer at R+5 and borders rows R to R+4. Earlier months
            ' leave it at R+3 and border R to R+2.
            subXLSPoeBordas(locLinhaXLS - IIf(Val(glfMesFinal) = 12, 5, 3), 1, locLinhaXLS - 1, 9, , , , xlInsideVertical, -4138)

            ' The main query returns one row per idNivel among 3, 4, 5, 6, 7, 12, 14, 15 and 16
            ' for idTipo 2 expenses. Each row carries dotação inicial, dotação atualizada,
            ' liquidated up to and within the bimester, and the not-yet-liquidated amount, with
            ' months after glfMesFinal excluded by the WHERE.
            glbSQL = "SELECT idNivel, "
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", SaldoDespesa.vlLiquidado,0)) AS vlLiquidadoAteBim, "
            ' "No bimestre" covers months from glfMesInicial to glfMesFinal inclusive, while "até
            ' o bimestre" covers every month up to glfMesFinal.
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento BETWEEN " & Val(glfMesInicial) & " AND " & Val(glfMesFinal) & ", SaldoDespesa.vlLiquidado,0)) AS vlLiquidadoNoBim, "
            ' Only a December report fills the not-liquidated column; other months return a
            ' literal 0 so the later loops can read the field unchanged.
            If Val(glfMesFinal) = 12 Then
                glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ", (SaldoDespesa.vlEmpenhado - SaldoDespesa.vlAnulado - SaldoDespesa.vlLiquidado),0)) AS vlNaoLiquidado, "
            Else
                glbSQL = glbSQL & " 0 AS vlNaoLiquidado, "
            End If
            glbSQL = glbSQL & " SUM(IIF(dtMesMovimento <= " & Val(glfMesFinal) & ",SaldoDespesa.vlOrcado,0)) AS vlDotacaoIni, "
            ' The current appropriation is initial plus supplemented, minus reduced, plus special
            ' and extraordinary credits.
            glbSQL = glbSQL & " SUM(SaldoDespesa.vlOrcado + SaldoDespesa.vlSuplementado - SaldoDespesa.vlReducao + SaldoDespesa.vlCreditoEspecial + SaldoDespesa.vlCreditoExtraord) AS vlDotacaoAtu "
            glbSQL = glbSQL & " FROM SaldoDespesa, RelGastosEducacao"
            glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 2 AND idNivel IN(3,4,5,6,7,12,14,15,16)"
            glbSQL = glbSQL & " AND RelGastosEducacao.cdReduzido = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND SaldoDespesa.dtMesMovimento <= " & Val(glfMesFinal)
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
            If Val(glfCdUG) < 9998 Then glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora = " & Val(glfCdUG)
            glbSQL = glbSQL & " GROUP BY idNivel"
            glbSQL = glbSQL & " ORDER BY idNivel"
            ' This result goes into snpRelatorio instead of glbSnapShot, so the correction query
            ' below can run while it stays open.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpRelatorio) = False Then
                ' The correction query groups, by the same niveis, the Movimento amounts with
                ' system history 551 or 552 up to the final month. These corrections are later
                ' subtracted from the initial appropriation only.
                glbSQL = "SELECT idNivel, SUM(Movimento.vlMovimento) AS vlCorrecao"
                glbSQL = glbSQL & " FROM Movimento, RelGastosEducacao"
                glbSQL = glbSQL & " WHERE RelGastosEducacao.idTipo = 2 AND idNivel IN(3,4,5,6,7,12,14,15,16)"
                glbSQL = glbSQL & " AND RelGastosEducacao.cdReduzido = Movimento.cdDespesa"
                glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfMesFinal)
                glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552) AND Movimento.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"

                If Val(glfCdUG) < 9998 Then glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
                glbSQL = glbSQL & " GROUP BY idNivel ORDER BY idNivel"
                ' Both recordsets must open for anything from row 40 on to print. A failure here
                ' skips the rest of the block quietly, with no Exit Sub, and leaves snpRelatorio
                ' open.
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, , glbPlataforma, snpCorrecao) = False Then

                    'Subtrair as correções do complemento FUNDEB do cálculo do limíte constitucional. - 3 
                    Do While Not (snpRelatorio.EOF)
                        ' The first pass totals every nivel into the locLinha44 accumulators for
                        ' row 44. They are added to, not reset, so their values on entry carry
                        ' into row 44 and row 45.
                        locLinha44Ini = locLinha44Ini + (IIf(IsNull(snpRelatorio!vlDotacaoIni), 0, snpRelatorio!vlDotacaoIni))
                        locLinha44Atu = locLinha44Atu + (IIf(IsNull(snpRelatorio!vlDotacaoAtu), 0, snpRelatorio!vlDotacaoAtu))
                        locLinha44Bim = locLinha44Bim + (IIf(IsNull(snpRelatorio!vlLiquidadoNoBim), 0, snpRelatorio!vlLiquidadoNoBim))
                        locLinha44Ate = locLinha44Ate + (IIf(IsNull(snpRelatorio!vlLiquidadoateBim), 0, snpRelatorio!vlLiquidadoAteBim))
                        locLinha44NaoLiq = locLinha44NaoLiq + (IIf(IsNull(snpRelatorio!vlNaoLiquidado), 0, snpRelatorio!vlNaoLiquidado))
                        snpRelatorio.MoveNext()
                    Loop
                    Do While Not (snpCorrecao.EOF)
                        ' Every correction, whatever its nivel, lowers the row 44 initial
                        ' appropriation.
                        locLinha44Ini = locLinha44Ini - (IIf(IsNull(snpCorrecao!vlCorrecao), 0, snpCorrecao!vlCorrecao))
                        snpCorrecao.MoveNext()
                    Loop
                    ' Each printed row walks both recordsets from the start, so they are rewound
                    ' after every pass. The RecordCount test skips the rewind when a recordset
                    ' came back empty.
                    If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
                    If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()

                    ' Row 40 is built from the idNivel 12 group, after its five per-row totals are
                    ' cleared.
                    locVlDotIni = 0
                    locVlDotAtu = 0 : locVlLiqBim = 0
                    locVlLiqAte = 0 : locVlNaoLiq = 0
                    Do While Not (snpRelatorio.EOF)
                        If snpRelatorio("idNivel").Value = 12 Then
                            locVlDotIni = locVlDotIni + (IIf(IsNull(snpRelatorio!vlDotacaoIni), 0, snpRelatorio!vlDotacaoIni))
                            locVlDotAtu = locVlDotAtu + (IIf(IsNull(snpRelatorio!vlDotacaoAtu), 0, snpRelatorio!vlDotacaoAtu))

                            locVlLiqBim = locVlLiqBim + (IIf(IsNull(snpRelatorio!vlLiquidadoNoBim), 0, snpRelatorio!vlLiquidadoNoBim))
                            locVlLiqAte = locVlLiqAte + (IIf(IsNull(snpRelatorio!vlLiquidadoateBim), 0, snpRelatorio!vlLiquidadoAteBim))
                            locVlNaoLiq = locVlNaoLiq + (IIf(IsNull(snpRelatorio!vlNaoLiquidado), 0, snpRelatorio!vlNaoLiquidado))

                        End If
                        snpRelatorio.MoveNext()
                    Loop
                    Do While Not (snpCorrecao.EOF)
                        ' The correction taken off row 40's initial appropriation is the one
                        ' grouped under idNivel 3.
                        If snpCorrecao("idNivel").Value = 3 Then
                            locVlDotIni = locVlDotIni - (IIf(IsNull(snpCorrecao!vlCorrecao), 0, snpCorrecao!vlCorrecao))
                        End If
                        snpCorrecao.MoveNext()
                    Loop
                    If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
                    If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()

                    ' The data rows of the control block start here; glfQuadro stays
                    ' QUADRO_OUTRAS_CONTROLE until the final reset after row 45.
                    glfQuadro = enumQuadrosAnexo8.QUADRO_OUTRAS_CONTROLE

                    subXLSImprimeCelula("40-DESPESAS CUSTEADAS COM A APLICAÇÃO FINANCEIRA DE OUTROS RECURSOS DE", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    ' Row 40's caption takes two rows. Before December the empty columns 8 to 9 of
                    ' its first row are merged, matching the merged percentage cell of the value
                    ' row.
                    If Val(glfMesFinal) < 12 Then subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
                    subXLSPulaLinha(1, locLinhaXLS)
                    subXLSImprimeCelula("   IMPOSTOS VINCULADOS AO ENSINO", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSImprimeCelula((locVlDotIni / locMilhares), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlDotAtu / locMilhares), locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqBim / locMilhares), locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqAte / locMilhares), locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
                    ' The execution percentage is (liquidated up to the bimester + not liquidated)
                    ' / dotação atualizada × 100. For example, (300 + 50) / 700 × 100 = 50. With a
                    ' zero appropriation the cell is left empty rather than divided.
                    If locVlDotAtu <> 0 Then subXLSImprimeCelula((((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100), locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                    ' Before December columns 8 and 9 are merged, because there is no restos
                    ' column. In December column 8 carries the not-liquidated amount and the
                    ' percentage stays in column 9.
                    If Val(glfMesFinal) < 12 Then
                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                    Else
                        subXLSImprimeCelula((locVlNaoLiq / locMilhares), locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
                    End If
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
                    subXLSPulaLinha(1, locLinhaXLS)

                    ' Per-row totals are cleared before each nivel group, because the same five
                    ' variables are reused for rows 40 to 43.
                    locVlDotIni = 0 : locVlDotAtu = 0 : locVlLiqBim = 0 : locVlLiqAte = 0 : locVlNaoLiq = 0

                    Do While Not snpRelatorio.EOF
                        ' Row 41 is the idNivel 3 group, and the nivel 3 corrections are taken off
                        ' its initial appropriation.
                        If snpRelatorio("idNivel").Value = 3 Then
                            locVlDotIni = locVlDotIni + (IIf(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value))
                            locVlDotAtu = locVlDotAtu + (IIf(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value))
                            locVlLiqBim = locVlLiqBim + (IIf(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value))
                            locVlLiqAte = locVlLiqAte + (IIf(IsNull(snpRelatorio("vlLiquidadoateBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value))
                            locVlNaoLiq = locVlNaoLiq + (IIf(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value))
                        End If
                        snpRelatorio.MoveNext()
                    Loop
                    Do While Not snpCorrecao.EOF
                        If snpCorrecao("idNivel").Value = 3 Then
                            locVlDotIni = locVlDotIni - (IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value))
                        End If
                        snpCorrecao.MoveNext()
                    Loop
                    If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
                    If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()

                    subXLSImprimeCelula("41-DESPESAS CUSTEADAS COM A CONTRIBUIÇÃO SOCIAL DO SALÁRIO EDUCAÇÃO", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    subXLSImprimeCelula((locVlDotIni / locMilhares), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlDotAtu / locMilhares), locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqBim / locMilhares), locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqAte / locMilhares), locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
                    If locVlDotAtu <> 0 Then subXLSImprimeCelula((((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100), locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                    If Val(glfMesFinal) < 12 Then
                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                    Else
                        subXLSImprimeCelula((locVlNaoLiq / locMilhares), locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
                    End If
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
                    subXLSPulaLinha(1, locLinhaXLS)

                    locVlDotIni = 0 : locVlDotAtu = 0 : locVlLiqBim = 0 : locVlLiqAte = 0 : locVlNaoLiq = 0

                    Do While Not snpRelatorio.EOF
                        ' Row 42 is the idNivel 6 group, with the nivel 6 corrections taken off
                        ' its initial appropriation.
                        If snpRelatorio("idNivel").Value = 6 Then
                            locVlDotIni = locVlDotIni + (IIf(IsNull(snpRelatorio("vlDotacaoIni").Value), 0, snpRelatorio("vlDotacaoIni").Value))
                            locVlDotAtu = locVlDotAtu + (IIf(IsNull(snpRelatorio("vlDotacaoAtu").Value), 0, snpRelatorio("vlDotacaoAtu").Value))
                            locVlLiqBim = locVlLiqBim + (IIf(IsNull(snpRelatorio("vlLiquidadoNoBim").Value), 0, snpRelatorio("vlLiquidadoNoBim").Value))
                            locVlLiqAte = locVlLiqAte + (IIf(IsNull(snpRelatorio("vlLiquidadoateBim").Value), 0, snpRelatorio("vlLiquidadoAteBim").Value))
                            locVlNaoLiq = locVlNaoLiq + (IIf(IsNull(snpRelatorio("vlNaoLiquidado").Value), 0, snpRelatorio("vlNaoLiquidado").Value))
                        End If
                        snpRelatorio.MoveNext()
                    Loop
                    Do While Not snpCorrecao.EOF
                        If snpCorrecao("idNivel").Value = 6 Then
                            locVlDotIni = locVlDotIni - (IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value))
                        End If
                        snpCorrecao.MoveNext()
                    Loop
                    If snpRelatorio.RecordCount > 0 Then snpRelatorio.MoveFirst()
                    If snpCorrecao.RecordCount > 0 Then snpCorrecao.MoveFirst()

                    subXLSImprimeCelula("42-DESPESAS CUSTEADAS COM OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    subXLSImprimeCelula((locVlDotIni / locMilhares), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlDotAtu / locMilhares), locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqBim / locMilhares), locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqAte / locMilhares), locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
                    If locVlDotAtu <> 0 Then subXLSImprimeCelula((((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100), locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                    If Val(glfMesFinal) < 12 Then
                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                    Else
                        subXLSImprimeCelula((locVlNaoLiq / locMilhares), locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
                    End If
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
                    subXLSPulaLinha(1, locLinhaXLS)

                    locVlDotIni = 0 : locVlDotAtu = 0 : locVlLiqBim = 0 : locVlLiqAte = 0 : locVlNaoLiq = 0

                    Do While Not (snpRelatorio.EOF)
                        ' Row 43 gathers the remaining niveis 4, 5, 7, 14, 15 and 16, so rows 40
                        ' to 43 together cover all nine niveis the main query returns.
                        If snpRelatorio!idNivel = 4 Or snpRelatorio!idNivel = 5 Or snpRelatorio!idNivel = 7 Or snpRelatorio!idNivel = 14 Or snpRelatorio!idNivel = 15 Or snpRelatorio!idNivel = 16 Then
                            locVlDotIni = locVlDotIni + (IIf(IsNull(snpRelatorio!vlDotacaoIni), 0, snpRelatorio!vlDotacaoIni))
                            locVlDotAtu = locVlDotAtu + (IIf(IsNull(snpRelatorio!vlDotacaoAtu), 0, snpRelatorio!vlDotacaoAtu))
                            locVlLiqBim = locVlLiqBim + (IIf(IsNull(snpRelatorio!vlLiquidadoNoBim), 0, snpRelatorio!vlLiquidadoNoBim))
                            locVlLiqAte = locVlLiqAte + (IIf(IsNull(snpRelatorio!vlLiquidadoateBim), 0, snpRelatorio!vlLiquidadoAteBim))
                            locVlNaoLiq = locVlNaoLiq + (IIf(IsNull(snpRelatorio!vlNaoLiquidado), 0, snpRelatorio!vlNaoLiquidado))
                        End If
                        snpRelatorio.MoveNext()
                    Loop
                    Do While Not (snpCorrecao.EOF)
                        If snpCorrecao!idNivel = 4 Or snpCorrecao!idNivel = 5 Or snpCorrecao!idNivel = 7 Or snpCorrecao!idNivel = 14 Or snpCorrecao!idNivel = 15 Or snpCorrecao!idNivel = 16 Then
                            locVlDotIni = locVlDotIni - (IIf(IsNull(snpCorrecao!vlCorrecao), 0, snpCorrecao!vlCorrecao))
                        End If
                        snpCorrecao.MoveNext()
                    Loop

                    subXLSImprimeCelula("43-DESPESAS CUSTEADAS COM OUTRAS RECEITAS PARA FINANCIAMENTO DO ENSINO", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    subXLSImprimeCelula((locVlDotIni / locMilhares), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlDotAtu / locMilhares), locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqBim / locMilhares), locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locVlLiqAte / locMilhares), locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
                    If locVlDotAtu <> 0 Then subXLSImprimeCelula((((locVlLiqAte + locVlNaoLiq) / locVlDotAtu) * 100), locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                    If Val(glfMesFinal) < 12 Then
                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                    Else
                        subXLSImprimeCelula((locVlNaoLiq / locMilhares), locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
                    End If
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
                    subXLSPulaLinha(1, locLinhaXLS)

                    ' Both recordsets are closed only on this success path, after their last pass.
                    snpRelatorio.Close()
                    snpCorrecao.Close()

                    ' Row 44's caption is split over two rows. Its values come from the first-pass
                    ' accumulators, so its dotação atualizada, liquidated and not-liquidated
                    ' figures equal the sums of rows 40 to 43.
                    subXLSImprimeCelula("44-TOTAL DAS OUTRAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIA-", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    subXLSPulaLinha(1, locLinhaXLS)
                    subXLSImprimeCelula("     MENTO DO ENSINO (40+41+42+43)", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    subXLSImprimeCelula((locLinha44Ini / locMilhares), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locLinha44Atu / locMilhares), locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locLinha44Bim / locMilhares), locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula((locLinha44Ate / locMilhares), locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
                    ' The same percentage rule as rows 40 to 43 is applied to the row 44 totals,
                    ' skipped when the total dotação atualizada is 0.
                    If locLinha44Atu <> 0 Then subXLSImprimeCelula((((locLinha44Ate + locLinha44NaoLiq) / locLinha44Atu) * 100), locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                    If Val(glfMesFinal) < 12 Then
                        ' Before December the percentage cell is merged across both of row 44's
                        ' rows as well as across columns 8 to 9.
                        subXLSAgrupaCelulas(locLinhaXLS - 1, 8, locLinhaXLS, 9)
                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                    Else
                        subXLSImprimeCelula((locLinha44NaoLiq / locMilhares), locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
                    End If
                    ' The borders start one row up so the two-row caption of row 44 is enclosed
                    ' together with its values.
                    subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS, 9, 0, 0, , xlInsideVertical, -4138)
                    subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, 9)
                    subXLSPulaLinha(1, locLinhaXLS)

                    subXLSImprimeCelula("45-TOTAL GERAL DAS DESPESAS COM MDE (29+44)", locLinhaXLS, 1, "E", locFonteXLS)
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    ' Row 45 adds row 29's totals, computed before this method, to row 44's for
                    ' each column, the percentage included.
                    subXLSImprimeCelula(((locLinha29Ini + locLinha44Ini) / locMilhares), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula(((locLinha29Atu + locLinha44Atu) / locMilhares), locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula(((locLinha29Bim + locLinha44Bim) / locMilhares), locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
                    subXLSImprimeCelula(((locLinha29Ate + locLinha44Ate) / locMilhares), locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
                    ' The grand percentage divides all liquidated and not-liquidated amounts of
                    ' rows 29 and 44 by their combined dotação atualizada. It is left empty when
                    ' that sum is 0.
                    If (locLinha29Atu + locLinha44Atu) <> 0 Then subXLSImprimeCelula((((locLinha29Ate + locLinha44Ate + locLinha29NaoLiq + locLinha44NaoLiq) / (locLinha29Atu + locLinha44Atu)) * 100), locLinhaXLS, 9, "D", locFonteXLS, , , , , , 3)
                    If Val(glfMesFinal) < 12 Then
                        subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                    Else
                        subXLSImprimeCelula(((locLinha29NaoLiq + locLinha44NaoLiq) / locMilhares), locLinhaXLS, 8, "D", locFonteXLS, , , , , , locMascaraXLS)
                    End If
                    ' The inner vertical border stops at column 8 on this row, while the right
                    ' edge is drawn across the full nine columns.
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, , xlInsideVertical, -4138)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlEdgeRight)
                    subXLSPulaLinha(1, locLinhaXLS)
                    ' glfQuadro is returned to Nenhum once the last data row of the block is
                    ' printed.
                    glfQuadro = enumQuadrosAnexo8.Nenhum
                End If
            End If
        End If
    End Sub

End Module

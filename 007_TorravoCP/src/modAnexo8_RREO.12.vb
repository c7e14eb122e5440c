' Builds the additional-education-revenue table of a bimonthly spreadsheet report. It writes one
' row per revenue item through the shared spreadsheet helpers and advances the shared row cursor
' locLinhaXLS after each row. Every item follows the same cycle: zero four accumulators, then scan
' snpRelatorio and sum the rows whose idNivel belongs to the item, then rewind it. Next it scans
' snpCorrecao and subtracts corrections from the initial forecast, rewinds it, and prints the
' label, amounts, percentage and borders. Both recordsets must be on their first record on entry,
' and each scan leaves them rewound for the next item. Leaf items add into module-level grand
' totals that feed the closing total row.
Imports SUTexto
Imports SUGeral
Imports SUFormatacao
Imports SUExcel
Imports VB = Microsoft.VisualBasic

Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Writes the header and then items 4 to 9 in a fixed order. Amounts go to column 4 (initial
    ''' forecast), column 5 (updated forecast), column 6 (realized in the bimester, before 2015
    ''' only) and column 7 (realized up to the bimester). The realization percentage goes in column
    ''' 8. It reads and writes module-level state (row cursor, accumulators, totals, glfQuadro)
    ''' instead of taking parameters. It runs to the end even after a cancellation, so the closing
    ''' steps always execute.
    ''' </summary>
    Private Sub ImprimeReceitasAdicionais()

        ' The grand totals start from zero here because only this routine feeds them in this
        ' table. Each leaf item adds its own figures, and the final row 9 prints them.
        locVlTotalPrevIni = 0
        locVlTotalPrevAtu = 0
        locVlTotalRealBim = 0
        locVlTotalRealAte = 0

        ' The table starts on a fresh page, with locLinhaXLS passed as the row position to start
        ' from.
        subXLSNovaPagina(locLinhaXLS)

        '' Tratamento para o quadro de receitas, que eh diferente a partir de 2015
        If glbExercicio >= 2015 Then

            ' From 2015 on, the header comes from a shared routine that receives only the table
            ' title. The same year test decides, further down, whether the bimester column gets a
            ' value on each row.
            ImprimeCabecalhoReceita2015("RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO")

        Else

            ' The title is merged with the two rows below across columns 1 to 3, so it spans all
            ' three header rows drawn in this branch.
            subXLSImprimeCelula("RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 15, "C", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3, 0, False)

            ' Both forecast columns carry the same top caption; the next header row splits them
            ' into initial and updated.
            subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 4, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 5, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            ' The realized-revenue caption is merged over columns 6 to 9, covering the bimester,
            ' to-date and percentage columns below it.
            subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 6, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9, 0, False)
            subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, 8, -4138, 0, 0, 0, 0, 0, 0)

            ' Moves to the second header row; the cursor is advanced three times in this branch,
            ' which the border call at the end relies on.
            subXLSPulaLinha(1, locLinhaXLS)

            ' The second header row names each numeric column. Its column positions match the ones
            ' used for every item's amounts below.
            subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)

            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9, 0, False)

            subXLSPulaLinha(1, locLinhaXLS)

            ' The third header row tags the updated forecast as (a) and realized-to-date as (b).
            ' So (c) in column 8 is the same ratio that every item row computes as locVlRealAte /
            ' locVlPrevAtu * 100.
            subXLSImprimeCelula("", locLinhaXLS, 4, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("(a)", locLinhaXLS, 5, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("(b)", locLinhaXLS, 7, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)
            subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 8, "C", locFonteXLS, 0, "", 0, 15, "", 0, "", False, 0)

            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9, 0, False)

            ' After this third advance the cursor sits on the first data row, just below the
            ' header.
            subXLSPulaLinha(1, locLinhaXLS)

            ' After three row advances the header occupies the three rows above the cursor, hence
            ' the offsets -3 to -1 for the frame drawn around it.
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS - 1, 9, 12, -4138, 0, 1, -4138, 0, 0, 0)

        End If

        '' RECEITA ADICIONAL FINANCEIRO

        glfQuadro = enumQuadrosAnexo8.QUADRO_RECEITAS_ENSINO

        ' Per-item accumulators. They are zeroed before each item because the same four variables
        ' serve every item in turn.
        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Full pass over the report recordset. An item is recognised only by the idNivel of each
        ' row, so rows of other levels are skipped.
        Do While Not snpRelatorio.EOF

            ' A cancellation stops the scan early and leaves partial sums. The routine still
            ' prints this item and the following ones, whose scans stop at once when they test the
            ' same flag.
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' Item 4 takes level 11 only.
            If snpRelatorio("idNivel").Value = 11 Then
                ' Null amounts count as zero, so a row with missing values adds nothing instead of
                ' making the sum null. Example: two level 11 rows with initial forecasts 1000 and
                ' Null give 1000.
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            ' Advancing inside the loop, outside the level test, lets every row be visited whether
            ' it matches or not.
            snpRelatorio.MoveNext()

        Loop

        ' Rewinds so the next scan sees every row again. The record-count test skips the rewind on
        ' an empty recordset, which has no first record to move to.
        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        ' Corrections for the same levels come from a second recordset. They reduce only the
        ' initial forecast; the updated forecast and realized amounts stay as summed above.
        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 11 Then
                ' Example: initial forecasts 1000 and 500 with a correction of 200 give
                ' locVlPrevIni = 1300.
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        ' Same guarded rewind as for snpRelatorio, needed because every later item scans
        ' snpCorrecao from its start.
        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Item 4's long label is laid out by generation mode: in XML generation it is written
        ' whole on one row, otherwise it is split over two rows. In both cases the cursor advances
        ' once before the amounts, so the amounts land on the row after the label's first row.
        If glfGeracao = enuAnexosTipoGeracao.eGeracaoXML Then

            ' In XML mode both spreadsheet types get the same text. Type 2 only skips the 2015
            ' merge of columns 6 and 7 on the label row.
            If glfTipoPlanilha = 2 Then

                subXLSImprimeCelula("4 - RECEITA DA APLICAÇÃO FINANCEIRA DE OUTROS RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            Else

                subXLSImprimeCelula("4 - RECEITA DA APLICAÇÃO FINANCEIRA DE OUTROS RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                '' Tratamento para mesclar celulas, a partir de 2015
                If glbExercicio >= 2015 Then
                    subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
                End If

            End If

            ' Columns 1 to 3 of the label row are merged, as on every item row, so the text can
            ' run across them.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

            ' The amounts row that follows has no label text of its own in columns 1 to 3, only
            ' the merge done further down.
            subXLSPulaLinha(1, locLinhaXLS)

        Else

            ' Outside XML mode the label breaks at a different word for each spreadsheet type.
            ' Type 2 ends the first row after "VINCULADOS" and continues with "AO ENSINO"; other
            ' types end it after "AO" and continue with "ENSINO".
            If glfTipoPlanilha = 2 Then
                subXLSImprimeCelula("4 - RECEITA DA APLICAÇÃO FINANCEIRA DE OUTROS RECURSOS DE IMPOSTOS VINCULADOS ", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Else
                subXLSImprimeCelula("4 - RECEITA DA APLICAÇÃO FINANCEIRA DE OUTROS RECURSOS DE IMPOSTOS VINCULADOS AO", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                '' Tratamento para mesclar celulas, a partir de 2015
                If glbExercicio >= 2015 Then
                    subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
                End If
            End If

            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

            ' The first label row gets the item border before the cursor moves to the continuation
            ' row.
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

            subXLSPulaLinha(1, locLinhaXLS)

            If glfTipoPlanilha = 2 Then
                ' The leading spaces indent the continuation under the first row's text. Item 4's
                ' amounts are printed on this same row.
                subXLSImprimeCelula("   AO ENSINO", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Else
                subXLSImprimeCelula("     ENSINO", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            End If

        End If

        ' Columns 1 to 3 of the amounts row are merged to match the label layout of the other
        ' items.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        ' Amounts are divided by locMilhares before printing and formatted with locMascaraXLS.
        ' Example: with locMilhares = 1000, an initial forecast of 1300 prints as 1.3.
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        ' Column 7 gets the realized-to-date amount. Column 6 is handled just below because its
        ' content depends on the year.
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            ' From 2015 on the bimester amount is not printed; columns 6 and 7 are merged instead,
            ' matching the header produced for those years.
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            ' Before 2015 the bimester amount fills column 6 as its own cell, under the "No
            ' Bimestre" caption.
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        ' The percentage is left blank when the updated forecast is zero, which avoids a division
        ' by zero. It uses the unscaled sums, so locMilhares does not change it, and it is printed
        ' with format code 3 instead of locMascaraXLS. Example: 750 realized against 1500 updated
        ' prints 50.
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        ' Each item row gets borders from column 3 to column 8; every item repeats this call.
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        ' Moves the cursor so the next item writes on a fresh row.
        subXLSPulaLinha(1, locLinhaXLS)

        ' Item 4 is a leaf item, so its four sums go straight into the grand totals.
        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' RECEITA DE TRANSFERÊNCIAS DO FNDE

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 5 is a subtotal over every level of its sub-items 5.1 to 5.6. It is printed, but no
        ' totals update follows it; the grand totals receive each sub-item instead, so the item 5
        ' amounts are counted once.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' Levels 3, 4, 9, 12, 13, 14 and 15 together make item 5. From 2017 on they are
            ' exactly the levels used by 5.1 to 5.6. For years up to 2016, level 15 counts here
            ' but in none of the sub-items, since 5.6 then takes level 9 alone.
            If snpRelatorio("idNivel").Value = 3 Or snpRelatorio("idNivel").Value = 4 Or snpRelatorio("idNivel").Value = 9 Or _
                         snpRelatorio("idNivel").Value = 12 Or snpRelatorio("idNivel").Value = 13 Or snpRelatorio("idNivel").Value = 14 Or _
                         snpRelatorio("idNivel").Value = 15 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' The correction filter repeats the same seven levels, so item 5's initial forecast is
            ' corrected over exactly the rows summed above.
            If snpCorrecao("idNivel").Value = 3 Or snpCorrecao("idNivel").Value = 4 Or snpCorrecao("idNivel").Value = 9 Or _
                         snpCorrecao("idNivel").Value = 12 Or snpCorrecao("idNivel").Value = 13 Or snpCorrecao("idNivel").Value = 14 Or _
                         snpCorrecao("idNivel").Value = 15 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Top-level items start their label in column 1 and merge columns 1 to 3. Sub-items such
        ' as 5.1 start in column 2 and merge columns 2 to 3, which indents them.
        subXLSImprimeCelula("5 - RECEITA DE TRANSFERÊNCIAS DO FNDE", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        ' Same scaling and column layout as item 4, so every row of the table lines up under the
        ' header.
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        ' Same zero guard as every other row; an item with no updated forecast shows no percentage
        ' even if it has realized amounts.
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        ' The accumulators are zeroed next without adding item 5 to the totals, so its sums are
        ' discarded once printed.
        subXLSPulaLinha(1, locLinhaXLS)

        '' 5.1 Transferências - Salario educação

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 5.1 covers level 3 alone.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 3 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' Only level 3 corrections apply, the same level as the sums above.
            If snpCorrecao("idNivel").Value = 3 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' The sub-item label goes in column 2, merged over columns 2 and 3, so it sits indented
        ' under item 5.
        subXLSImprimeCelula("5.1 - Transferências do Salário-Educação", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' Each sub-item of item 5 adds its sums to the grand totals; with items 4, 6.1, 6.2, 7 and
        ' 8 these make up row 9.
        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' 5.2 Transferências Diretas - PDDE

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 5.2 covers level 12 alone.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 12 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 12 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Same indented sub-item layout as 5.1.
        subXLSImprimeCelula("5.2 - Transferências Diretas - PDDE", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' Leaf sub-item, added to the grand totals.
        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' 5.3 Transferências Diretas - PNAE

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 5.3 covers level 13 alone.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 13 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 13 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Same indented sub-item layout as 5.1.
        subXLSImprimeCelula("5.3 - Transferências Diretas - PNAE", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' 5.4 Transferências Diretas - PNATE

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 5.4 covers level 14 alone.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 14 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 14 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Same indented sub-item layout as 5.1.
        subXLSImprimeCelula("5.4 - Transferências Diretas - PNATE", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' 5.5 Outras Transferencias do FNDE

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 5.5 covers level 4 alone; the same level appears in item 5's filter, so these
        ' amounts also show in that subtotal.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 4 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 4 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Same indented sub-item layout as 5.1.
        subXLSImprimeCelula("5.5 - Outras Transferências do FNDE", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' 5.6 Aplicação Financeira dos Recursos FNDE

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0
        ' locVlAplFinSalSaude is reset here and, from 2017 on, collects the realized-to-date
        ' amount of level 15 rows. This routine only fills it and leaves the value in module state
        ' when it returns.
        locVlAplFinSalSaude = 0

        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' The level list passed to InInt depends on the year: "9" up to 2016 and "9,15" from
            ' 2017. The correction scan below uses the same expression, so both scans cover the
            ' same rows.
            If InInt(snpRelatorio("idNivel").Value, If(glbExercicio <= 2016, "9", "9,15")) Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

                ' Only level 15 rows feed locVlAplFinSalSaude, and only from the realized-to-date
                ' column; they still count fully in item 5.6. Example: a 2018 level 15 row with
                ' 400 realized to date adds 400 to both locVlRealAte and locVlAplFinSalSaude.
                If glbExercicio >= 2017 And snpRelatorio("idNivel").Value = 15 Then
                    locVlAplFinSalSaude += If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' The same year-dependent list as the report scan, so level 15 corrections apply only
            ' from 2017.
            If InInt(snpCorrecao("idNivel").Value, If(glbExercicio <= 2016, "9", "9,15")) Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Same indented sub-item layout as 5.1.
        subXLSImprimeCelula("5.6 - Aplicação Financeira dos Recursos do FNDE", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' Item 5.6 feeds the grand totals like the other sub-items.
        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' RECEITA DE TRANSFERÊNCIAS DE CONVÊNIOS

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 6 is a subtotal of levels 5 and 10, the levels of sub-items 6.1 and 6.2. Like item
        ' 5, it is printed but not added to the grand totals.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 5 Or snpRelatorio("idNivel").Value = 10 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' Corrections use the same two levels, keeping the subtotal's initial forecast
            ' consistent with what 6.1 and 6.2 show.
            If snpCorrecao("idNivel").Value = 5 Or snpCorrecao("idNivel").Value = 10 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop


        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Top-level label starting in column 1, like items 4, 5, 7 and 8.
        subXLSImprimeCelula("6 - RECEITA DE TRANSFERÊNCIAS DE CONVÊNIOS", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        ' The accumulators are zeroed next without adding item 6 to the totals, because 6.1 and
        ' 6.2 add their own figures.
        subXLSPulaLinha(1, locLinhaXLS)

        '' 6.1 Transferências de convênios

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 6.1 covers level 5 alone.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 5 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 5 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Indented sub-item label under item 6.
        subXLSImprimeCelula("6.1 - Transferências de Convênios", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' 6.2 Aplicação Financeira dos Recursos Convenios

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 6.2 covers level 10 alone.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 10 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 10 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Indented sub-item label under item 6.
        subXLSImprimeCelula("6.2 - Aplicação Financeira dos Recursos de Convênios", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' With 6.2 added, levels 5 and 10 are each in the totals once, matching item 6's printed
        ' subtotal.
        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' RECEITA DE OPERAÇÕES DE CRÉDITO

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 7 is a leaf item taking level 6, so its sums are added directly to the grand
        ' totals.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 6 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 6 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Top-level label, same layout as item 4's amounts row.
        subXLSImprimeCelula("7 - RECEITA DE OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        '' OUTRAS RECEITAS PARA FINANCIAMENTO DO ENSINO

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Item 8 is a leaf item taking level 7.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpRelatorio("idNivel").Value = 7 Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
            End If
            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then snpRelatorio.MoveFirst()

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            If snpCorrecao("idNivel").Value = 7 Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then snpCorrecao.MoveFirst()

        ' Top-level label for the last leaf item before the total row.
        subXLSImprimeCelula("8 - OUTRAS RECEITAS PARA FINANCIAMENTO DO ENSINO", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlRealAte / locVlPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' Last addition to the grand totals, which now hold item 4, the sub-items of 5 and 6, and
        ' items 7 and 8.
        locVlTotalPrevIni = locVlTotalPrevIni + locVlPrevIni
        locVlTotalPrevAtu = locVlTotalPrevAtu + locVlPrevAtu
        locVlTotalRealBim = locVlTotalRealBim + locVlRealBim
        locVlTotalRealAte = locVlTotalRealAte + locVlRealAte

        ' Row 9 prints the grand totals instead of scanning the recordsets again. Example: item 4
        ' with 100 realized, sub-items of 5 totalling 300, sub-items of 6 totalling 50, item 7
        ' with 0 and item 8 with 25 give 475 in column 7.
        subXLSImprimeCelula("9 - TOTAL DAS RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO (4+5+6+7+8)", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        ' The totals are scaled by locMilhares like every item, so the row adds up with the rows
        ' above it in the same unit.
        subXLSImprimeCelula(locVlTotalPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlTotalPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula(locVlTotalRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

        '' Tratamento para mesclar celulas, a partir de 2015
        If glbExercicio >= 2015 Then
            ' The same year rule as the item rows; before 2015 the summed bimester amounts fill
            ' column 6.
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
        Else
            subXLSImprimeCelula(locVlTotalRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

        ' The total percentage is the ratio of the summed amounts, not a sum or average of item
        ' percentages. Example: 475 realized against 950 updated prints 50, whatever the
        ' individual item ratios are.
        If locVlTotalPrevAtu <> 0 Then
            subXLSImprimeCelula((locVlTotalRealAte / locVlTotalPrevAtu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
        End If

        ' The total row gets the same item border as the other rows.
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
        ' A second border call across columns 1 to 9 uses the same arguments as the frame of the
        ' pre-2015 header.
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0, 0, 0, 0)

        ' The cursor is left on the row after the total, so whatever prints next starts below the
        ' table.
        subXLSPulaLinha(1, locLinhaXLS)

        ' glfQuadro goes back to the undefined value. This also happens after a cancellation,
        ' since the routine has no early exit.
        glfQuadro = enumQuadrosAnexo8.QUADRO_INDEFINIDO

    End Sub

End Module

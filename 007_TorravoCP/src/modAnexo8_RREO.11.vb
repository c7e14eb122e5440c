' Builds the second block of the education-spending revenue table in a spreadsheet: the total of
' constitutional and legal transfers, its sub-items for quota shares, and the combined tax-revenue
' total. Each row is produced the same way. Two recordsets, snpRelatorio with forecast and
' realized amounts and snpCorrecao with correction amounts, are scanned in turn. The classifier
' object locclsGastosEnsino decides which rows belong to the item. The sums are then written
' through the subXLS* helpers. The recordsets, running totals, spreadsheet row pointer, formatting
' settings and the glfQuadro flag are all module-level state shared with the other printing
' routines of this partial module. Every pass must rewind its recordset so the next item can read
' it again.
Partial Public Module modAnexo8_RREO
    ''' <summary>
    ''' Prints item 2, then items 2.1 to 2.7 (2.1.3 only when glbExercicio is 2015 or more), then
    ''' item 3. It ends by calling ImprimeReceitasAdicionais, so the next section always follows
    ''' this one. On entry both recordsets must be positioned at their first row, and locLinha3Ini,
    ''' locLinha3Atu, locLinha3Bim and locLinha3Ate must already hold any amounts that item 3 should
    ''' include besides item 2.
    ''' </summary>
    Private Sub ImprimeReceitasTransfLegaisOutras()
        ' 2 - Receita de transferências constitucionais e legais
        While Not snpRelatorio.EOF

            ' The cancel flag is checked on every row. Cancelling ends only this pass: the sub
            ' still rewinds, runs the later passes and prints rows built from the sums reached so
            ' far.
            If modSUPRINT.glbRelatorioCancelado Then
                Exit While
            End If

            ' For item 2 the classifier is given only the revenue nature. idNivel is not set here,
            ' so it keeps whatever an earlier assignment left in the object.
            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            ' The argument 1 is used while scanning the report rows and 2 while scanning the
            ' correction rows, so the classifier can apply a different rule to each source.
            If locclsGastosEnsino.ConsideraValorTransfLegaisRec(1) Then

                ' A null amount counts as zero. Each sum is added to the current value of the
                ' shared variable, and the shared variable is not cleared before this first pass.
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If

            ' Each row is moved past whether or not it matched. Without this call the loop would
            ' never reach EOF.
            snpRelatorio.MoveNext()

        End While

        ' Rewinds so the next item's pass sees every row again. The rewind is skipped when the
        ' count is zero, because an empty recordset has no first row to move to.
        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        ' The correction pass changes only the initial forecast. The updated forecast and both
        ' realized amounts come from snpRelatorio alone.
        While Not snpCorrecao.EOF

            If modSUPRINT.glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            If locclsGastosEnsino.ConsideraValorTransfLegaisRec(2) Then
                ' A matching correction is subtracted from the initial forecast. For example, a
                ' forecast sum of 1,000,000 with corrections of 50,000 and 20,000 prints 930,000
                ' before scaling.
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        ' Rewinding is needed here too, because every later item scans snpCorrecao again from its
        ' start.
        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' The flag is cleared while the optional page break and header are printed, and it is set
        ' to the receipts block just before the data rows.
        glfQuadro = enumQuadrosAnexo8.QUADRO_NONE

        ' Então imprimimos essa seção
        If glbExercicio <= 2016 Then
            ' A new sheet page and a header are produced only when glbExercicio is 2016 or less.
            ' For later years the rows continue directly below whatever was printed before.
            subXLSNovaPagina(locLinhaXLS)
            ' Years 2015 and 2016 use the 2015-style header with its caption text. Earlier years
            ' use the older header routine, which takes no arguments.
            If glbExercicio >= 2015 Then
                ImprimeCabecalhoReceita2015("RECEITA RESULTANTE DE IMPOSTOS (caput do art. 212 da Constituição)")
            Else
                ImprimeCabecalhoReceita()
            End If
        End If

        ' The flag stays at the receipts-block value for every row this sub prints, until it is
        ' cleared again just before ImprimeReceitasAdicionais.
        glfQuadro = enumQuadrosAnexo8.QUADRO_RECEITAS_ENSINO
        ' 2-RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS
        subXLSImprimeCelula("2-RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS", locLinhaXLS, 1, "E", locFonteXLS)
        ' A top-level item writes its label in column 1 and merges columns 1 to 3. Sub-items start
        ' in column 2 or 3, which gives the table its visible indentation.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        ' Every amount is divided by locMilhares before printing. If locMilhares held 1000, a sum
        ' of 2,500,000 would appear as 2,500 under the numeric mask locMascaraXLS.
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' Column 7 holds the amount realized up to the bimester. Column 5, just above, holds the
        ' updated forecast, and column 4 the initial forecast.
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' When glbExercicio is 2015 or more, columns 6 and 7 are merged and the bimester amount is
        ' never written. Otherwise column 6 shows the amount realized in the bimester on its own.
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        ' The percentage is realized-to-date over updated forecast, times 100. For example, 450
        ' over 600 gives 75. The cell is left empty when the updated forecast is zero, which
        ' avoids a division by zero.
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        ' Borders span columns 3 to 8 only, which leaves the label columns 1 and 2 without a grid.
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        ' Advances the shared row pointer by one. Every later cell write uses the new row, so
        ' leaving this out would overwrite the row just printed.
        subXLSPulaLinha(1, locLinhaXLS)

        ' incluído para auxiliar na impressão do item 3-Total da receita de Impostos
        locLinha3Ini = locLinha3Ini + locVlPrevIni
        ' Only item 2's own sums feed these running totals. The sub-items 2.1 to 2.7 below are
        ' never added to them, so item 3 is not affected by the sub-item filters.
        locLinha3Atu = locLinha3Atu + locVlPrevAtu
        locLinha3Bim = locLinha3Bim + locVlRealBim
        locLinha3Ate = locLinha3Ate + locVlRealAte

        ' 2.1. Cota-Parte FPM
        locVlPrevIni = 0
        ' From here on each item clears the four sums first, so its row holds only amounts that
        ' pass its own classifier test.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' The same two-pass pattern as item 2 repeats here: sum the report rows, rewind, subtract
        ' the corrections from the initial forecast, rewind, then print.
        While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            ' Unlike item 2, the sub-items give the classifier both the revenue nature and the
            ' level, so its test can depend on both values of the current row.
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' The FPM row total comes from this test alone. It is not computed by adding up the
            ' 2.1.x rows printed after it.
            If locclsGastosEnsino.CotaParteFPM() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If


            snpRelatorio.MoveNext()

        End While

        ' Rewinding before the correction pass and again after it leaves both recordsets at their
        ' start for the next sub-item.
        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        ' The loop is the same as the report pass but reads snpCorrecao, so the level value is
        ' taken from the correction row.
        While Not snpCorrecao.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteFPM Then
                ' Only the initial-forecast sum is reduced. If the corrections for FPM add up to
                ' more than the forecast, the printed value becomes negative.
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.1-Cota-Parte FPM
        subXLSImprimeCelula("2.1-Cota-Parte FPM", locLinhaXLS, 2, "E", locFonteXLS)
        ' Second-level label: it is written in column 2, and columns 2 and 3 are merged.
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        ' The row pointer must move on before 2.1.1 starts, because every print call addresses
        ' locLinhaXLS.
        subXLSPulaLinha(1, locLinhaXLS)

        ' 2.1.1. Parcela referente à CF, art. 159, I, alínea b
        locVlPrevIni = 0
        ' Resetting here matters: without it, 2.1.1 would carry over the FPM totals just printed.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF 'valor exercício

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' The same loop body as the FPM pass, but rows are selected by the alínea b test of
            ' the classifier.
            If locclsGastosEnsino.CotaParteFPM_Alinea_b() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If


            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF 'correção exercício

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteFPM_Alinea_b Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.1.1-Parcela referente à CF, art. 159, I, alínea b
        subXLSImprimeCelula("2.1.1-Parcela referente à CF, art. 159, I, alínea b", locLinhaXLS, 3, "E", locFonteXLS)
        ' Third-level label: it sits in column 3 with no merge, which makes it the deepest
        ' indentation in this block.
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)

        ' 2.1.2. Parcela referente à CF, art. 159, I, alínea d
        ' inserido em 30/11/2015
        locVlPrevIni = 0
        ' The sums for 2.1.2 start from zero. Its rows are then selected by the alínea d test.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF 'valor exercício

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' A row counts toward 2.1.2 only when this test is true for the nature and level just
            ' assigned to the classifier.
            If locclsGastosEnsino.CotaParteFPM_Alinea_d() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If


            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF 'correção exercício

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteFPM_Alinea_d Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.1.2-Parcela referente à CF, art. 159, I, alínea d
        subXLSImprimeCelula("2.1.2-Parcela referente à CF, art. 159, I, alínea d", locLinhaXLS, 3, "E", locFonteXLS)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)

        ' 2.1.3. Parcela referente à CF, art. 159, I, alínea e
        If glbExercicio >= 2015 Then

            ' The sums are cleared inside the year check, so for years before 2015 nothing is
            ' computed and no row is printed for 2.1.3.
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            While Not snpRelatorio.EOF 'valor exercício

                If glbRelatorioCancelado Then
                    Exit While
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

                ' This test is used only inside the year-guarded block, so it is never called for
                ' years before 2015.
                If locclsGastosEnsino.CotaParteFPM_Alinea_e() Then
                    locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

                End If


                snpRelatorio.MoveNext()

            End While

            ' The rewinds sit inside the guarded block as well. For earlier years the recordsets
            ' are already at their start after 2.1.2.
            If snpRelatorio.RecordCount Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF 'correção exercício

                If glbRelatorioCancelado Then
                    Exit While
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

                If locclsGastosEnsino.CotaParteFPM_Alinea_e Then
                    locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            End While

            If snpCorrecao.RecordCount Then
                snpCorrecao.MoveFirst()
            End If

            ' 2.1.3-Parcela referente à CF, art. 159, I, alínea e
            subXLSImprimeCelula("2.1.3-Parcela referente à CF, art. 159, I, alínea e", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If
            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
            subXLSPulaLinha(1, locLinhaXLS)

        End If

        ' 2.2 COTAPARTE ICMS
        locVlPrevIni = 0
        ' The ICMS quota share is a second-level row. It starts from zero again so that no FPM
        ' amounts leak into it.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' Rows for the ICMS quota share are chosen by this test. The exemption row 2.3 below
            ' uses a separate test.
            If locclsGastosEnsino.CotaParteICMS() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteICMS Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.2 COTAPARTE ICMS
        subXLSImprimeCelula("2.2-Cota-Parte ICMS", locLinhaXLS, 2, "E", locFonteXLS)
        ' Same layout as 2.1: label in column 2, columns 2 and 3 merged, amounts in columns 4 to
        ' 8.
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)

        ' 2.3 ICMS-DESONERACAO - L.C Nº 87/1996
        ' incluido em 11/12/2015

        locVlPrevIni = 0
        ' The sums for the ICMS exemption row start from zero here, as for every other row.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' Rows for 2.3 are chosen by their own classifier test. Whether a row can count in
            ' both 2.2 and 2.3 depends on the classifier, not on this loop.
            If locclsGastosEnsino.CotaParteICMSDesoneracao() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteICMSDesoneracao Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        subXLSImprimeCelula("2.3-ICMS-Desoneração - L.C. nº 87/1996", locLinhaXLS, 2, "E", locFonteXLS)
        ' The label for 2.3 is merged across columns 2 to 3, like the other second-level rows.
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)
        ' 2.4-COTA-PARTE IPI-EXPORTACAO
        locVlPrevIni = 0
        ' Sums are cleared for the IPI-export quota share.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' A row joins the IPI-export sums only when this test is true for its nature and
            ' level.
            If locclsGastosEnsino.CotaParteIPI() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteIPI Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.4-COTA-PARTE IPI-EXPORTACAO
        subXLSImprimeCelula("2.4-Cota-Parte IPI-Exportação", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)

        ' 2.5 COTA-PARTE ITR
        locVlPrevIni = 0
        ' Sums are cleared for the ITR quota share.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' A row joins the ITR sums only when this test is true for its nature and level.
            If locclsGastosEnsino.CotaParteITR() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteITR Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.5-Cota-parte ITR
        subXLSImprimeCelula("2.5-Cota-Parte ITR", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)

        ' 2.6. Cota-Parte IPVA
        locVlPrevIni = 0
        ' Sums are cleared for the IPVA quota share.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' A row joins the IPVA sums only when this test is true for its nature and level.
            If locclsGastosEnsino.CotaParteIPVA() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteIPVA Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.6-Cota-parte IPVA
        subXLSImprimeCelula("2.6-Cota-Parte IPVA", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)

        ' 2.7. Cota-Parte IOF-Ouro
        locVlPrevIni = 0
        ' Sums are cleared for the IOF-gold quota share, the last sub-item before the total.
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        While Not snpRelatorio.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio("idNivel").Value

            ' A row joins the IOF-gold sums only when this test is true. After the two passes both
            ' recordsets are rewound, ready for the code that runs after this sub.
            If locclsGastosEnsino.CotaParteIOFOuro() Then
                locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        End While

        If snpRelatorio.RecordCount Then
            snpRelatorio.MoveFirst()
        End If

        While Not snpCorrecao.EOF

            If glbRelatorioCancelado Then
                Exit While
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value
            locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao("idNivel").Value

            If locclsGastosEnsino.CotaParteIOFOuro Then
                locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        End While

        If snpCorrecao.RecordCount Then
            snpCorrecao.MoveFirst()
        End If

        ' 2.7-Cota-parte IOF-Ouro
        subXLSImprimeCelula("2.7-Cota-Parte IOF-Ouro", locLinhaXLS, 2, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If
        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        subXLSPulaLinha(1, locLinhaXLS)

        ' 3-TOTAL DA RECEITA DE IMPOSTOS (1+2)
        subXLSImprimeCelula("3-TOTAL DA RECEITA DE IMPOSTOS (1+2)", locLinhaXLS, 1, "E", locFonteXLS)
        ' Item 3 prints the running totals locLinha3*, not the sums of the last sub-item. Those
        ' totals hold whatever was in them on entry plus item 2's sums.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

        ' The same scaling by locMilhares applies. For example, totals of 3,000,000 and 930,000
        ' give 3,930,000, shown as 3,930 if locMilhares held 1000.
        subXLSImprimeCelula(locLinha3Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locLinha3Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locLinha3Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)
        ' The unscaled realized-to-date total is kept in glfTotalReceita, where later module code
        ' can read it after this sub returns.
        glfTotalReceita = locLinha3Ate

        ' The year rule matches the detail rows: from 2015 on, columns 6 and 7 are merged. Before
        ' 2015, column 6 shows the bimester total.
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locLinha3Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If

        ' The percentage uses the totals. For example, 3,000 realized over 4,000 updated gives 75.
        ' The cell stays empty when the updated total is zero.
        If locLinha3Atu <> 0 Then
            subXLSImprimeCelula(locLinha3Ate / locLinha3Atu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , xlPercent)
        End If
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8)
        ' After the usual grid on columns 3 to 8, a second call draws an outline around columns 1
        ' to 9 of the total row, using its own style arguments.
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, xlOutline, -4138, , 0, 0)

        ' Two rows are skipped, which leaves one blank row between the total and the section
        ' printed next.
        subXLSPulaLinha(2, locLinhaXLS)
        ' The flag is cleared before handing over, so the next routine starts without the
        ' receipts-block setting.
        glfQuadro = enumQuadrosAnexo8.QUADRO_NONE
        ' The next section is printed from here, so every caller of this sub also triggers
        ' ImprimeReceitasAdicionais and continues at the current row pointer.
        ImprimeReceitasAdicionais()
    End Sub

End Module

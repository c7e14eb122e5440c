' Builds the FUNDEB revenue table of a spreadsheet report, row by row, from two open recordsets,
' snpRelatorio for revenue rows and snpCorrecao for corrections. It first reads two percentages
' from RelGastosEducao and prints a header that depends on the fiscal year. Each report row then
' scans snpRelatorio and sums four value columns for the records it selects. It scans snpCorrecao
' and subtracts corrections from the initial forecast only, then writes the sums scaled by
' locMilhares along with a realized-versus-forecast percent. Every scan rewinds its recordset
' afterwards, so the next row can read it again from the top. Row 12 and two module-level totals
' are derived from the sums of rows 10 and 11.1.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Module modAnexo8_RREO

    ''' <summary>
    ''' Writes every FUNDEB block only when the RelGastosEducao query succeeds; otherwise nothing is
    ''' printed and the sheet row does not move. It relies on snpRelatorio, snpCorrecao,
    ''' locclsGastosEnsino, the ITR variables and the layout variables (locLinhaXLS, locFonteXLS,
    ''' locMascaraXLS, locMilhares) being prepared before the call. The final position of
    ''' locLinhaXLS, one row below the last footnote, is where any later output would continue.
    ''' </summary>
    Private Sub ImprimeReceitasFUNDEB2009()

        ' glfQuadro stays 0 while the title and header are printed, is set to the revenue-quadro
        ' value just before the data rows, and goes back to 0 before the footnotes.
        glfQuadro = 0

        ' The row 10 totals are zeroed here because they collect values across two scans each and
        ' are reused later in the row 12 difference. A stale value would carry into both rows.
        locLinha10Ini = 0
        locLinha10Atu = 0
        locLinha10Bim = 0
        locLinha10Ate = 0

        ' Zeroing these first means that if the query returns no row, both percentages stay 0.
        ' From 2018 on, locPercenOutros is then replaced by 20, but locPercenMaior15 has no such
        ' default.
        locPercenMaior15 = 0
        locPercenOutros = 0

        ' The row with idTipo 14 holds the two percentages used in the row labels and, for 2018,
        ' the ITR share applied to rows 10 and 10.5.
        glbSQL = "SELECT vlMovimento, vlLiquidado "
        glbSQL = glbSQL & " FROM RelGastosEducacao WHERE idTipo = 14"

        ' The double negation reads as "supCreateRecordset returned True". The whole table, header
        ' included, is written only in that case.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma)) = False Then
            ' An empty result skips the reads, so both percentages keep the 0 set above.
            If Not glbSnapShot.EOF Then
                ' vlMovimento becomes the percentage shown in the labels of rows 10.1 to 10.4.
                ' vlLiquidado feeds the labels of 10.5 and 10.6 and the ITR share computed for
                ' 2018.
                locPercenMaior15 = glbSnapShot("vlMovimento").Value
                locPercenOutros = glbSnapShot("vlLiquidado").Value
            End If

            ' The snapshot is closed whether or not a row was found. Only the two copied values
            ' are used after this point.
            glbSnapShot.Close()

            ' The section title goes on the current row and is grouped across all nine table
            ' columns, 1 to 9.
            subXLSImprimeCelula("FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, 5, "", 0, 15, "C", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)

            subXLSPulaLinha(1, locLinhaXLS)

            ' From 2015 on, the header comes from ImprimeCabecalhoReceita2015. Earlier years get
            ' the three-row header built below.
            If glbExercicio >= 2015 Then

                ImprimeCabecalhoReceita2015("RECEITAS DO FUNDEB")
            Else

                ' The caption spans three rows and columns 1 to 3, matching the three header rows
                ' that the next steps write.
                subXLSImprimeCelula("RECEITAS DO FUNDEB", locLinhaXLS, 1, "C", locFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 2, 3, 0, False)

                ' The same caption is written above both forecast columns; the next header row
                ' separates them into initial and updated.
                subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 4, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula("PREVISÃO", locLinhaXLS, 5, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' The realized-revenue caption covers columns 6 to 9. The next row splits it into
                ' the bimester, to-date and percent columns.
                subXLSImprimeCelula("RECEITAS REALIZADAS", locLinhaXLS, 6, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 9, 0, False)

                subXLSPoeBordas(locLinhaXLS, 6, locLinhaXLS, 9, 8, -4138, 0, 0, 0, 0, 0, 0)

                subXLSPulaLinha(1, locLinhaXLS)

                ' Column 4 is the initial forecast, 5 the updated forecast, 6 the bimester value,
                ' 7 the value to date, and 8 to 9 the percent. Every data row below keeps this
                ' column order.
                subXLSImprimeCelula("INICIAL", locLinhaXLS, 4, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula("ATUALIZADA", locLinhaXLS, 5, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula("No Bimestre", locLinhaXLS, 6, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula("Até o Bimestre", locLinhaXLS, 7, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula("%", locLinhaXLS, 8, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9, 0, False)

                subXLSPulaLinha(1, locLinhaXLS)

                ' The legend matches the data rows: column 8 is always column 7 divided by column
                ' 5, times 100.
                subXLSImprimeCelula("(a)", locLinhaXLS, 5, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula("(b)", locLinhaXLS, 7, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSImprimeCelula("(c)=(b/a)x100", locLinhaXLS, 8, "C", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9, 0, False)

                subXLSPulaLinha(1, locLinhaXLS)

                ' Three subXLSPulaLinha calls have moved locLinhaXLS one past the header, so rows
                ' locLinhaXLS - 3 to locLinhaXLS - 1 are exactly the three header rows.
                subXLSPoeBordas((locLinhaXLS - 3), 1, (locLinhaXLS - 1), 9, 12, -4138, 0, 1, -4138, 0, 0, 0)
            End If

            ' From here until the footnotes, the printed cells belong to the revenue quadro of the
            ' annex.
            glfQuadro = enumQuadrosAnexo8.QUADRO_RECEITAS_ENSINO

            'RECEITAS DESTINADAS AO FUNDEB
            While Not snpRelatorio.EOF
                ' A cancellation stops the scan early, but the rewind, the printing and the later
                ' blocks still run. The remaining scans exit at once, so rows are written with
                ' partial or zero totals.
                If glbRelatorioCancelado Then Exit While

                ' Both properties must be set before CotaParteFundeb is read, because the
                ' classification is taken from the record's revenue nature and level together.
                locclsGastosEnsino.NaturezaReceita = snpRelatorio!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio!idNivel.Value

                'Linha 10 - RECEITAS DESTINADAS AO FUNDEB
                If locclsGastosEnsino.CotaParteFundeb Then
                    ' A Null column counts as 0. Only the IsNull branch that applies is evaluated,
                    ' so a Null is never added. For example, two selected rows with 1,000 and Null
                    ' give 1,000.
                    locLinha10Ini = locLinha10Ini + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locLinha10Atu = locLinha10Atu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locLinha10Bim = locLinha10Bim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locLinha10Ate = locLinha10Ate + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                ' The cursor is advanced at the end of each pass; the cancellation exit above
                ' skips this advance.
                snpRelatorio.MoveNext()
            End While

            ' Rewinding lets the next block scan snpRelatorio from its first record again. The
            ' RecordCount test skips MoveFirst when the recordset has no rows.
            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            ' Corrections are matched with the same classification as the revenue rows. They only
            ' reduce the initial forecast; the updated forecast and realized values are left as
            ' summed.
            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpCorrecao!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao!idNivel.Value

                If locclsGastosEnsino.CotaParteFundeb Then
                    ' For example, an initial forecast sum of 100,000 with one matching correction
                    ' of 5,000 prints as 95,000 before scaling.
                    locLinha10Ini = locLinha10Ini - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' From 2018 on, a zero or missing percentage falls back to 20. This affects the 2018
            ' ITR share and the labels of rows 10.5 and 10.6.
            If glbExercicio >= 2018 Then
                If locPercenOutros = 0 Then locPercenOutros = 20

                ' Only for 2018, row 10 also takes locPercenOutros percent of the four ITR values.
                ' For example, locVlPrevIniITR = 5,000 at 20 percent adds 1,000 to the initial
                ' forecast.
                If glbExercicio = 2018 Then

                    locLinha10Ini = locLinha10Ini + (locVlPrevIniITR * (locPercenOutros / 100))
                    locLinha10Atu = locLinha10Atu + (locVlPrevAtuITR * (locPercenOutros / 100))
                    locLinha10Bim = locLinha10Bim + (locVlRealBimITR * (locPercenOutros / 100))
                    locLinha10Ate = locLinha10Ate + (locVlRealAteITR * (locPercenOutros / 100))

                End If
            End If

            ' Row 10 is the parent row and starts in column 1. Its sub-rows start in column 2.
            subXLSImprimeCelula("10 - RECEITAS DESTINADAS AO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            ' Dividing by locMilhares sets the display scale. The totals themselves stay unscaled
            ' for the percent and the row 12 difference.
            subXLSImprimeCelula(locLinha10Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locLinha10Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' Column 7 is written before the year test because it is printed in every year.
            subXLSImprimeCelula(locLinha10Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' From 2015 on, no bimester value is printed and columns 6 and 7 are grouped, so only
            ' the to-date figure is shown for the realized revenue.
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            Else
                subXLSImprimeCelula(locLinha10Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If

            ' The percent is skipped when the updated forecast is 0, which avoids a division by
            ' zero. For example, 750 to date against 1,000 updated prints 75 with format 3.
            If locLinha10Atu <> 0 Then
                subXLSImprimeCelula((locLinha10Ate / locLinha10Atu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
            End If
            ' The row's borders cover columns 3 to 8. The same call closes every data row of the
            ' table.
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'Cota-Parte FPM Destinada ao FUNDEB
            locVlPrevIni = 0
            ' locVlPrev* and locVlReal* are shared scratch totals reused by rows 10.1 to 10.6.
            ' Each block zeroes them first so it does not inherit the previous row's sums.
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            ' This is the same scan as row 10, but it selects only records classified as FPM
            ' share. It relies on the rewind done by the previous block.
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpRelatorio!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio!idNivel.Value

                'Linha 10 - RECEITAS DESTINADAS AO FUNDEB
                If locclsGastosEnsino.CotaParteFPM_Fundeb Then

                    locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpCorrecao!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao!idNivel.Value

                If locclsGastosEnsino.CotaParteFPM_Fundeb Then
                    ' As for row 10, only the initial forecast of the FPM share is corrected.
                    locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' The label shows locPercenMaior15 as text. If no percentage row was found it reads
            ' 0%, since this value has no default.
            subXLSImprimeCelula("10.1 - Cota-Parte FPM Destinada ao FUNDEB-(" & CStr(locPercenMaior15) & "% de 2.1.1) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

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

            'Cota-Parte ICMS Destinada ao FUNDEB
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            ' The ICMS-share scan repeats the pattern. It must start from the first record, which
            ' the FPM block guaranteed by rewinding.
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpRelatorio!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio!idNivel.Value

                'Linha 10 - RECEITAS DESTINADAS AO FUNDEB
                If locclsGastosEnsino.CotaParteICMS_Fundeb Then

                    locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpCorrecao!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao!idNivel.Value

                If locclsGastosEnsino.CotaParteICMS_Fundeb Then
                    ' Corrections again reduce only the initial forecast, here for ICMS share
                    ' records.
                    locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' Rows 10.1 to 10.4 all take their percentage from locPercenMaior15. Rows 10.5 and
            ' 10.6 use locPercenOutros instead.
            subXLSImprimeCelula("10.2 - Cota-Parte ICMS Destinada ao FUNDEB-(" & CStr(locPercenMaior15) & "% de 2.2) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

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

            'ICMS-Desoneração Destinada ao FUNDEB
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            ' The ICMS relief scan uses its own classification flag, so a record counts here only
            ' if CotaParteICMSDesonera_Fundeb accepts it.
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpRelatorio!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio!idNivel.Value

                'Linha 10 - RECEITAS DESTINADAS AO FUNDEB
                If locclsGastosEnsino.CotaParteICMSDesonera_Fundeb Then

                    locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpCorrecao!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao!idNivel.Value

                If locclsGastosEnsino.CotaParteICMSDesonera_Fundeb Then
                    locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' The percent in this label also comes from locPercenMaior15.
            subXLSImprimeCelula("10.3 - ICMS-Desoneração Destinada ao FUNDEB-(" & CStr(locPercenMaior15) & "% de 2.3) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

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

            'Cota-Parte IPI-Exportação Destinada ao FUNDEB
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            ' The IPI export share is selected through CotaParteIPI_Fundeb, with the same sum,
            ' correct and rewind sequence as the other rows.
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpRelatorio!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio!idNivel.Value

                'Linha 10 - RECEITAS DESTINADAS AO FUNDEB
                If locclsGastosEnsino.CotaParteIPI_Fundeb Then

                    locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpCorrecao!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao!idNivel.Value

                If locclsGastosEnsino.CotaParteIPI_Fundeb Then
                    locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' The percent in this label also comes from locPercenMaior15.
            subXLSImprimeCelula("10.4 - Cota-Parte IPI-Exportação Destinada ao FUNDEB-(" & CStr(locPercenMaior15) & "% de 2.4) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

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

            'Cota-Parte ITR Destinados ao FUNDEB
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            ' For 2018, the four ITR variables are overwritten with their locPercenOutros share.
            ' From this point they hold the share, not the full value, and the printing below adds
            ' them unchanged.
            If glbExercicio = 2018 Then

                ' For example, 5,000 at 20 percent becomes 1,000, which equals the amount already
                ' added to row 10 for 2018.
                locVlPrevIniITR = (locVlPrevIniITR * (locPercenOutros / 100))
                locVlPrevAtuITR = (locVlPrevAtuITR * (locPercenOutros / 100))
                locVlRealBimITR = (locVlRealBimITR * (locPercenOutros / 100))
                locVlRealAteITR = (locVlRealAteITR * (locPercenOutros / 100))
            End If

            ' This scan collects the ITR share records from snpRelatorio. The ITR variables are
            ' then added on top when the row is printed.
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpRelatorio!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio!idNivel.Value

                'Linha 10 - RECEITAS DESTINADAS AO FUNDEB
                If locclsGastosEnsino.CotaParteITR_Fundeb Then

                    locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpCorrecao!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao!idNivel.Value

                If locclsGastosEnsino.CotaParteITR_Fundeb Then
                    locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' From 2019 on, the label cites only item 2.5. For 2018 and earlier it uses the "ITR
            ' ou ITR Arrecadado" wording with (1.5 + 2.5).
            If glbExercicio >= 2019 Then
                subXLSImprimeCelula($"10.5 - Cota-Parte ITR Destinados ao FUNDEB-({locPercenOutros}% de 2.5) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ElseIf glbExercicio = 2018 Then
                subXLSImprimeCelula($"10.5 - Cota-Parte ITR ou ITR Arrecadado Destinados ao FUNDEB-({locPercenOutros}% de (1.5 + 2.5)) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Else
                subXLSImprimeCelula("10.5 - Cota-Parte ITR ou ITR Arrecadado Destinados ao FUNDEB-(" & CStr(locPercenOutros) & "% de (1.5 + 2.5) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            End If

            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            ' The printed values are the scanned sums plus the ITR variables. For 2018 those hold
            ' the share computed above; for other years they are added as they were on entry.
            subXLSImprimeCelula((locVlPrevIni + locVlPrevIniITR) / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula((locVlPrevAtu + locVlPrevAtuITR) / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula((locVlRealAte + locVlRealAteITR) / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            Else
                subXLSImprimeCelula((locVlRealBim + locVlRealBimITR) / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If

            ' The percent uses the combined sums and is skipped when the combined updated forecast
            ' is 0.
            If (locVlPrevAtu + locVlPrevAtuITR) <> 0 Then
                subXLSImprimeCelula(((locVlRealAte + locVlRealAteITR) / ((locVlPrevAtu + locVlPrevAtuITR))) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'Cota-Parte IPVA Destinada ao FUNDEB
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0
            ' The IPVA share scan follows the same pattern with CotaParteIPVA_Fundeb.
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpRelatorio!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpRelatorio!idNivel.Value

                'Linha 10 - RECEITAS DESTINADAS AO FUNDEB
                If locclsGastosEnsino.CotaParteIPVA_Fundeb Then

                    locVlPrevIni = locVlPrevIni + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locVlPrevAtu = locVlPrevAtu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locVlRealBim = locVlRealBim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locVlRealAte = locVlRealAte + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                locclsGastosEnsino.NaturezaReceita = snpCorrecao!cdNaturezaReceita.Value
                locclsGastosEnsino.RelgastosEducao_idNivel = snpCorrecao!idNivel.Value

                If locclsGastosEnsino.CotaParteIPVA_Fundeb Then
                    locVlPrevIni = locVlPrevIni - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' Unlike rows 10.1 to 10.4, the IPVA label uses locPercenOutros.
            subXLSImprimeCelula("10.6 - Cota-Parte IPVA Destinada ao FUNDEB-(" & CStr(locPercenOutros) & "% de 2.6) ", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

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

            'RECEITAS RECEBIDAS DO FUNDEB
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                ' Row 11 does not use the classification object. It selects records with idTipo 7
                ' and any level above 0. The locLinha11 totals are not zeroed in this method, so
                ' they add to whatever they hold on entry.
                If snpRelatorio!idTipo.Value = 7 And snpRelatorio!idNivel.Value > 0 Then

                    locLinha11Ini = locLinha11Ini + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locLinha11Atu = locLinha11Atu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locLinha11Bim = locLinha11Bim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locLinha11Ate = locLinha11Ate + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                ' The type test reads snpRelatorio's current record, which after the rewind is its
                ' first row. The level test reads the correction record.
                If snpRelatorio!idTipo.Value = 7 And snpCorrecao!idNivel.Value > 0 Then
                    locLinha11Ini = locLinha11Ini - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("11 - RECEITAS RECEBIDAS DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locLinha11Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locLinha11Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locLinha11Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            ' The unscaled to-date total of row 11 is kept in glfTotalReceitaRecebidaFundeb after
            ' printing.
            glfTotalReceitaRecebidaFundeb = locLinha11Ate

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            Else
                subXLSImprimeCelula(locLinha11Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If

            If locLinha11Atu <> 0 Then
                subXLSImprimeCelula((locLinha11Ate / locLinha11Atu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            ' Rows 11.1 to 11.3 split the idTipo 7 records by level. Together they take levels 1,
            ' 2, 3 and 5, so a record with level 4, or above 5, counts in row 11 but in no
            ' sub-row.
            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                ' Level 1 is selected for the transfers row. Its to-date total is also the minuend
                ' of row 12.
                If snpRelatorio!idTipo.Value = 7 And snpRelatorio!idNivel.Value = 1 Then

                    locLinha111Ini = locLinha111Ini + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locLinha111Atu = locLinha111Atu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locLinha111Bim = locLinha111Bim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locLinha111Ate = locLinha111Ate + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                ' As in row 11, the type test reads snpRelatorio's current record, not the
                ' correction record.
                If snpRelatorio!idTipo.Value = 7 And snpCorrecao!idNivel.Value = 1 Then
                    locLinha111Ini = locLinha111Ini - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("11.1 - Transferências de Recursos do FUNDEB", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locLinha111Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locLinha111Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locLinha111Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            Else
                subXLSImprimeCelula(locLinha111Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If

            If locLinha111Atu <> 0 Then
                subXLSImprimeCelula((locLinha111Ate / locLinha111Atu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                ' Level 3 alone is selected for the federal complement row.
                If snpRelatorio!idTipo.Value = 7 And snpRelatorio!idNivel.Value = 3 Then

                    locLinha112Ini = locLinha112Ini + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locLinha112Atu = locLinha112Atu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locLinha112Bim = locLinha112Bim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locLinha112Ate = locLinha112Ate + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                ' The correction condition pairs snpRelatorio's current idTipo with the
                ' correction's level 3.
                If snpRelatorio!idTipo.Value = 7 And snpCorrecao!idNivel.Value = 3 Then
                    locLinha112Ini = locLinha112Ini - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("11.2 - Complementação da União ao FUNDEB", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locLinha112Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locLinha112Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locLinha112Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            Else
                subXLSImprimeCelula(locLinha112Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If

            If locLinha112Atu <> 0 Then
                subXLSImprimeCelula((locLinha112Ate / locLinha112Atu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            While Not snpRelatorio.EOF
                If glbRelatorioCancelado Then Exit While

                ' Levels 2 and 5 are both summed into the financial-income row. VB's Or evaluates
                ' both sides, so both fields are read on every record.
                If snpRelatorio!idTipo.Value = 7 And (snpRelatorio!idNivel.Value = 2 Or snpRelatorio!idNivel.Value = 5) Then

                    locLinha113Ini = locLinha113Ini + If(IsNull(snpRelatorio!vlPrevisaoInicial.Value), 0, snpRelatorio!vlPrevisaoInicial.Value)
                    locLinha113Atu = locLinha113Atu + If(IsNull(snpRelatorio!vlPrevisaoAtualiz.Value), 0, snpRelatorio!vlPrevisaoAtualiz.Value)
                    locLinha113Bim = locLinha113Bim + If(IsNull(snpRelatorio!vlRealizadaNoBim.Value), 0, snpRelatorio!vlRealizadaNoBim.Value)
                    locLinha113Ate = locLinha113Ate + If(IsNull(snpRelatorio!vlRealizadaAteBim.Value), 0, snpRelatorio!vlRealizadaAteBim.Value)
                End If

                snpRelatorio.MoveNext()
            End While

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            While Not snpCorrecao.EOF
                If glbRelatorioCancelado Then Exit While

                ' The correction condition uses the same two levels, again with the type taken
                ' from snpRelatorio.
                If snpRelatorio!idTipo.Value = 7 And (snpCorrecao!idNivel.Value = 2 Or snpCorrecao!idNivel.Value = 5) Then
                    locLinha113Ini = locLinha113Ini - If(IsNull(snpCorrecao!vlCorrecao.Value), 0, snpCorrecao!vlCorrecao.Value)
                End If

                snpCorrecao.MoveNext()
            End While

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("11.3 - Receita de Aplicação Financeira dos Recursos do FUNDEB", locLinhaXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0, False)
            subXLSImprimeCelula(locLinha113Ini / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(locLinha113Atu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(locLinha113Ate / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            Else
                subXLSImprimeCelula(locLinha113Bim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If

            If locLinha113Atu <> 0 Then
                subXLSImprimeCelula((locLinha113Ate / locLinha113Atu) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'RESULTADO LIQUIDO DAS TRANSFERENCIAS DO FUNDEB - (11.1 - 10)
            subXLSImprimeCelula(cAnexo08MDE_dsLinha12 & If(glbExercicio <= 2016, Chr(185), ""), locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

            ' Row 12 is row 11.1 minus row 10 in each column. For example, an initial forecast of
            ' 1,200,000 for 11.1 and 900,000 for 10 prints 300,000 before scaling.
            subXLSImprimeCelula((locLinha111Ini - locLinha10Ini) / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula((locLinha111Atu - locLinha10Atu) / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula((locLinha111Ate - locLinha10Ate) / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' The unscaled to-date net result is stored in glfTotalReceitaRecebidaFundebLiquida. A
            ' positive value is the increase case of the first footnote, and a negative one the
            ' decrease case of the second.
            glfTotalReceitaRecebidaFundebLiquida = locLinha111Ate - locLinha10Ate

            ' Row 12 follows the same year rule, with no bimester value from 2015 on.
            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7, 0, False)
            Else
                subXLSImprimeCelula((locLinha111Bim - locLinha10Bim) / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If

            ' The percent divides the two differences and is skipped when the forecast difference
            ' is 0. For example, 330 to date over 300 updated prints 110.
            If (locLinha111Atu - locLinha10Atu) <> 0 Then
                subXLSImprimeCelula(((locLinha111Ate - locLinha10Ate) / (locLinha111Atu - locLinha10Atu)) * 100, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", 3, "", False, 0)
            End If
            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, 0, 0, 0, 1, -4138, 0, 0, 0)

            ' This second border call spans the whole row, columns 1 to 9, closing the table after
            ' row 12.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 12, -4138, 0, 0, 0, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            '[SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) > 0] = ACRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB"
            'SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) < 0] = DECRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB"
            glfQuadro = 0
            ' With glfQuadro back at 0, the two footnotes explaining the sign of row 12 are
            ' printed, each grouped across all nine columns.
            subXLSImprimeCelula("[SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) > 0] = ACRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)
            subXLSPulaLinha(1, locLinhaXLS)

            subXLSImprimeCelula("[SE RESULTADO LÍQUIDO DA TRANSFERÊNCIA (12) < 0] = DECRÉSCIMO RESULTANTE DAS TRANSFERÊNCIAS DO FUNDEB", locLinhaXLS, 1, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, 0, False)

            ' The border is drawn on the second footnote row only. The final subXLSPulaLinha
            ' leaves locLinhaXLS one row below it for whatever is written next.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 8, -4138, 0, 0, 0, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)
        End If

    End Sub

End Module

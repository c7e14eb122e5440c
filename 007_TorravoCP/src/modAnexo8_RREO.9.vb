' Writes the tax-revenue block of the education revenue table to a spreadsheet, one row per
' heading: the overall tax total, then IPTU, ITBI, ISS and IRRF with their detail rows. Every row
' follows the same cycle. A full pass over snpRelatorio sums four money amounts for the matching
' revenue natures. A pass over snpCorrecao then lowers only the initial forecast, and the row's
' cells, borders and row advance are written. Both recordsets are rewound after each pass so the
' next row can scan them again. The fiscal year in glbExercicio decides whether the bimester
' column is filled and how each tax's detail rows are split.
Partial Public Module modAnexo8_RREO

#Region " Impressao "

    ''' <summary>
    ''' Writes the block in a fixed order. Row 1 covers all taxes. IPTU, ITBI and ISS each get a
    ''' group row, a main-tax row, and then either four more rows (years up to 2016) or one combined
    ''' row (later years). IRRF gets a group row and, only up to 2016, five detail rows. The first
    ''' passes add with += and nothing clears the accumulators before them, so locVlTotal* and
    ''' locVlPrevIni/PrevAtu/RealBim/RealAte must be zero on entry. Both recordsets are read from
    ''' their current position, so they should start at their first record.
    ''' </summary>
    Private Sub ImprimeReceitaImpostos()

        ' Sets the table marker before any row is written. It stays set for the whole routine and
        ' is cleared only at the end, just before control passes to the next routine.
        glfQuadro = enumQuadrosAnexo8.QUADRO_RECEITAS_ENSINO

        ' First pass, for row 1. Every record whose nature passes TotalizarImpostos adds its net
        ' amounts to the four locVlTotal accumulators. Nothing in this routine zeroes them before
        ' the pass, so a non-zero starting value would be carried straight into the row 1 figures.
        ' Which natures count here is decided inside the classifier object, not by the explicit
        ' category lists used for the later rows.
        Do While Not snpRelatorio.EOF

            ' A cancel request ends the pass early, but the row below is still written with
            ' whatever was summed so far. While the flag stays set, every later pass in this
            ' routine leaves on its first iteration. The remaining rows are then written with zero
            ' amounts, or with only the partial figures gathered before cancellation.
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            ' The nature code is handed to the classifier before any test. TotalizarImpostos and
            ' TotalizaNaturezaReceita receive no code argument, so their answer depends on the
            ' code set here. Moving the test above this assignment would classify the previous
            ' record's code instead.
            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizarImpostos Then
                ' Each amount is a value minus its matching deduction, and IIf turns a null in
                ' either field into 0. Example: vlPrevisaoInicial 1000 with vlDeducaoInicial 200
                ' adds 800. A null forecast with a deduction of 200 adds -200. A null deduction
                ' leaves the forecast whole. IIf evaluates both branches, so each field is read
                ' twice per term, and the null test only chooses which result is used.
                locVlTotalPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                ' The updated forecast, the in-bimester realized value and the realized-to-date
                ' value follow the same rule as the initial forecast, each with its own pair of
                ' fields. The four totals are therefore net of deductions independently of one
                ' another.
                locVlTotalPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                locVlTotalRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                locVlTotalRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)
            End If

            ' Advancing here is the only thing that moves the pass toward EOF; without it the loop
            ' would never end.
            snpRelatorio.MoveNext()

        Loop

        ' Rewinds so the next pass, which scans the same recordset again, starts from the first
        ' record. An empty recordset is not rewound; its EOF is already true, so the next loop
        ' runs no iterations and its accumulators stay at zero.
        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        ' Corrections pass. Records in snpCorrecao that pass the same nature test reduce only the
        ' initial forecast total. Corrections never touch the updated forecast or the realized
        ' totals, so they affect column 4 alone.
        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizarImpostos Then
                ' Example: an initial forecast of 800 after deductions and a correction of 50
                ' leave 750 for column 4. A null correction subtracts 0. A negative correction
                ' raises the total.
                locVlTotalPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        ' Applies the same rewind rule as for the report recordset, because every later row scans
        ' the corrections again from the start.
        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        ' The row 1 label starts in column 1 and is merged across columns 1 to 3. Group rows (1.1,
        ' 1.2, …) start in column 2 and merge 2 to 3. Leaf rows write into column 3 only. This
        ' indentation is how the level of each row shows in the sheet.
        subXLSImprimeCelula("1-RECEITA DE IMPOSTOS", locLinhaXLS, 1, "E", locFonteXLS)
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
        ' Money values are divided by locMilhares and formatted with locMascaraXLS: column 4 is
        ' the initial forecast, column 5 the updated forecast, column 7 the amount realized to
        ' date. Example: a total of 750000 with a divisor of 1000 is written as 750. With a
        ' divisor of 1 the raw 750000 is written.
        subXLSImprimeCelula(locVlTotalPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlTotalPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlTotalRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

        ' From 2015 on, no bimester value is written; columns 6 and 7 are grouped instead. Before
        ' 2015, column 6 receives the realized-in-bimester total. locVlTotalRealBim is summed in
        ' every year but printed only for years before 2015.
        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlTotalRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If

        ' Column 8 is the realized-to-date amount as a percentage of the updated forecast, written
        ' with the format argument 3 instead of the money mask. It uses the unscaled totals, so
        ' locMilhares cancels out. Example: 750 realized over 1000 forecast gives 75. With an
        ' updated forecast of 0 the cell is left empty, which avoids a division by zero. A
        ' negative forecast still yields a value.
        If locVlTotalPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlTotalRealAte / locVlTotalPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        ' Borders run from column 3 to column 8 of the current row. For the row 1 and group rows,
        ' the label cells to the left of column 3 fall partly outside the bordered range.
        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)

        ' Advances locLinhaXLS by one row. Every cell write above targets locLinhaXLS, so without
        ' this step the next row would overwrite this one.
        subXLSPulaLinha(1, locLinhaXLS)

        ' Copies the four row 1 totals into the locLinha3 fields. These are module-level, so the
        ' figures stay available after this routine, whose remaining rows work only with the locVl
        ' accumulators.
        locLinha3Ini = locVlTotalPrevIni
        locLinha3Atu = locVlTotalPrevAtu
        locLinha3Bim = locVlTotalRealBim
        locLinha3Ate = locVlTotalRealAte

        ' Group row 1.1 sums all four IPTU categories net of deductions. locVlPrevIni and its
        ' three companions are not cleared before this pass, since the row 1 passes used the
        ' separate locVlTotal fields. They must therefore already be zero when the routine starts.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            ' VB's Or is not short-circuiting, so TotalizaNaturezaReceita runs four times for
            ' every record. A record that matched more than one category is still added only once,
            ' because a single block of additions follows the combined test.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) Then

                locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        ' Corrections for any of the four IPTU categories lower the group's initial forecast. The
        ' category list matches the report pass above, so column 4 and the other columns cover the
        ' same records.
        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) Then

                locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        ' The group row label goes into column 2 and is merged with column 3. The value columns,
        ' the year-dependent column 6 and the percentage follow the same layout as row 1.
        subXLSImprimeCelula("1.1-Receita Resultante do Imposto sobre a Propriedade Predial e Territorial Urbana - IPTU", locLinhaXLS, 2, "E", locFonteXLS)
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
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
        subXLSPulaLinha(1, locLinhaXLS)

        ' Clearing after each printed row is what lets the same four accumulators serve every row;
        ' the next row's passes start adding from zero.
        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            ' Row 1.1.1 takes only the main IPTU category. Fines, outstanding debt and their
            ' deductions are reported in the rows that follow.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU) Then

                ' Up to 2016 this row shows gross amounts, and the deductions of all IPTU
                ' categories get their own row, 1.1.5. From 2017 the row is net of deductions and
                ' no separate deduction row is written. Example: forecast 1000 with deduction 50
                ' prints 1000 up to 2016 and 950 from 2017.
                If glbExercicio <= 2016 Then

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

                Else

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

            End If

            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            ' Corrections apply in both year ranges. Column 4 of 1.1.1 is forecast minus
            ' correction up to 2016, and forecast minus deduction minus correction afterwards.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU) Then
                locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        ' Leaf rows write their label in column 3 with no merge, so the bordered range of columns
        ' 3 to 8 includes the label cell itself.
        subXLSImprimeCelula("1.1.1-IPTU", locLinhaXLS, 3, "E", locFonteXLS)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0


        ' Years up to 2016 add four IPTU rows: fines (1.1.2), outstanding debt (1.1.3), fines and
        ' charges on outstanding debt (1.1.4), and the deduction row (1.1.5). Later years take the
        ' Else branch and write a single combined row numbered 1.1.2.
        If glbExercicio <= 2016 Then

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Gross amounts for the IPTU fines category, following the same rule as 1.1.1 in
                ' this year range. The deductions of these records appear only in row 1.1.5, never
                ' here.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) Then
                    ' Corrections for the fines category lower column 4 of this row only. Each
                    ' detail row has its own corrections pass filtered to its single category.
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' After the amounts are written the accumulators hold only fines figures. The clearing
            ' that follows the row prepares them for the outstanding-debt row.
            subXLSImprimeCelula("1.1.2-Multas, Juros de Mora e Outros Encargos do IPTU", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Outstanding-debt category, gross. Its corrections are applied in the pass right
                ' after this one, before the row is written.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' The layout is the same as the other leaf rows. Only the category filter in the two
            ' passes above differs from 1.1.2 and 1.1.4.
            subXLSImprimeCelula("1.1.3-Dívida Ativa do IPTU", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Fines on outstanding debt, gross. With this row, the four gross detail rows
                ' together cover every category that the group row 1.1 summed net of deductions.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.1.4-Multas, Juros de Mora, Atualização Monetária e Outros Encargos da Dívida Ativa do IPTU", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            ' Row 1.1.5 collects the deduction fields of all four IPTU categories as positive
            ' numbers, and it has no corrections pass. With it the detail rows reconcile to the
            ' group row. Example: gross 1000 + 100 + 0 + 0 minus deductions 50 gives the 1050
            ' shown in 1.1. A correction of 20 lowers both sides equally, to 1030.
            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) Then

                    ' Only deduction fields are added here. Column 8 for this row is therefore
                    ' deductions realized over deductions in the updated forecast, and it stays
                    ' empty when that forecast deduction is 0.
                    locVlPrevIni += IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            ' The label marks the row as a subtraction, but the amounts are written as positive
            ' totals; no sign is applied when printing.
            subXLSImprimeCelula("1.1.5-(-) Deduções da Receita do IPTU", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

        Else

            ' From 2017 the fines, outstanding-debt and fines-on-debt categories are merged into
            ' one row, net of deductions. Row 1.1.1 plus this row then equals group row 1.1 in
            ' every column.
            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) Then

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IPTU_MultasDivida) Then

                    ' Corrections for the same three IPTU categories lower the combined row's
                    ' initial forecast, keeping its column 4 consistent with the group row.
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)

                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' This row reuses the number 1.1.2, with a wider label that names the merged
            ' categories. It takes the position the fines row held in the earlier layout.
            subXLSImprimeCelula("1.1.2-Multas, Juros de Mora, Dívida Ativa e Outros Encargos do IPTU", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

        End If


        ' Group row 1.2 sums the four ITBI categories net of deductions. Its accumulators were
        ' cleared after the last IPTU row, in whichever year branch ran.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_MultasDivida) Then

                locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_MultasDivida) Then

                locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        ' The ITBI group row uses the same layout as 1.1: the label in column 2 merged to column
        ' 3, then the values, the percentage, the borders and the row advance.
        subXLSImprimeCelula("1.2-Receita Resultante do Imposto sobre Transmissão Inter Vivos - ITBI", locLinhaXLS, 2, "E", locFonteXLS)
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
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            ' Row 1.2.1 takes only the main ITBI category, with the same year split as 1.1.1:
            ' gross up to 2016, net of deductions from 2017 on.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI) Then
                If glbExercicio <= 2016 Then

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

                Else

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If
            End If

            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            ' Corrections on the main ITBI category lower column 4 in both year ranges, as they do
            ' for 1.1.1.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI) Then
                locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        subXLSImprimeCelula("1.2.1-ITBI", locLinhaXLS, 3, "E", locFonteXLS)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Up to 2016, ITBI gets detail rows 1.2.2 to 1.2.5 in the same sequence as the IPTU block:
        ' fines, outstanding debt, fines on debt, and deductions.
        If glbExercicio <= 2016 Then

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Gross fines amounts for ITBI. Any deductions on these records are left to row
                ' 1.2.5.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' The fines row is written once both passes have finished. Column 6 follows the same
            ' 2015 rule here, although this branch runs only for years up to 2016.
            subXLSImprimeCelula("1.2.2-Multas, Juros de Mora e Outros Encargos do ITBI", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' The ITBI outstanding-debt category, gross, filtered to that single category in
                ' both the report and corrections passes.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Divida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Divida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.2.3-Dívida Ativa do ITBI", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' ITBI fines and charges on outstanding debt, gross; this is the last of the four
                ' gross ITBI detail rows.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_MultasDivida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_MultasDivida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.2.4-Multas, Juros de Mora, Atualização Monetária e Outros Encargos da Dívida Ativa do ITBI", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            ' Row 1.2.5 adds the deduction fields of all four ITBI categories as positive values
            ' and has no corrections pass. Together with 1.2.1 to 1.2.4 it reconciles to group row
            ' 1.2, as the IPTU rows do to 1.1.
            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_MultasDivida) Then

                    locVlPrevIni += IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            subXLSImprimeCelula("1.2.5-(-) Deduções da Receita do ITBI", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

        Else

            ' From 2017 the three secondary ITBI categories are summed net of deductions into a
            ' single row numbered 1.2.2.
            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_MultasDivida) Then

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ITBI_Multas) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' The wider label names the merged ITBI categories. Amounts are scaled, grouped and
            ' bordered like every other leaf row.
            subXLSImprimeCelula("1.2.2-Multas, Juros de Mora, Dívida Ativa e Outros Encargos do ITBI", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

        End If

        ' Group row 1.3 sums the four ISS categories net of deductions, starting from accumulators
        ' cleared after the last ITBI row.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) Then

                locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) Then

                locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        ' The ISS group label sits in column 2 merged to column 3, like 1.1 and 1.2. Its values
        ' come from the passes above, already reduced by ISS corrections.
        subXLSImprimeCelula("1.3-Receita Resultante do Imposto sobre Serviços de Qualquer Natureza - ISS", locLinhaXLS, 2, "E", locFonteXLS)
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
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            ' Row 1.3.1 takes only the main ISS category. It is gross up to 2016, with deductions
            ' moved to 1.3.5, and net from 2017 on.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS) Then

                If glbExercicio <= 2016 Then

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

                Else

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If
            End If

            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            ' Corrections on the main ISS category lower column 4 in both year ranges.
            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS) Then
                locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        subXLSImprimeCelula("1.3.1-ISS", locLinhaXLS, 3, "E", locFonteXLS)
        subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
        subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

        If glbExercicio >= 2015 Then
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        Else
            subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
        End If

        If locVlPrevAtu <> 0 Then
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' Up to 2016, ISS gets rows 1.3.2 to 1.3.5, built exactly like the IPTU and ITBI detail
        ' rows; later years use the single combined row in the Else branch.
        If glbExercicio <= 2016 Then

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Gross fines for ISS, with their deductions left for row 1.3.5.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' Written after both fines passes. The percentage is left empty if no updated forecast
            ' exists for ISS fines.
            subXLSImprimeCelula("1.3.2-Multas, Juros de Mora e Outros Encargos do ISS", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' The ISS outstanding-debt category, gross. Its corrections follow in the next
                ' pass.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.3.3-Dívida Ativa do ISS", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' ISS fines and charges on outstanding debt, gross; this completes the four gross
                ' ISS rows.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.3.4-Multas, Juros de Mora, Atualização Monetária e Outros Encargos da Dívida Ativa do ISS", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Row 1.3.5 adds the deduction fields of all four ISS categories as positive
                ' values, with no corrections pass, so that 1.3.1 + 1.3.2 + 1.3.3 + 1.3.4 − 1.3.5
                ' equals group row 1.3.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) Then

                    locVlPrevIni += IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            subXLSImprimeCelula("1.3.5-(-) Deduções da Receita do ISS", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

        Else

            ' From 2017 the three secondary ISS categories form one row, net of deductions, so
            ' 1.3.1 plus this row gives 1.3.
            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) Then

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                ' Corrections on any of the three merged ISS categories lower the combined row's
                ' initial forecast.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Multas) _
                Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_Divida) _
                Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.ISS_MultasDivida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' This combined row is numbered 1.3.2, like the fines row it replaces in the earlier
            ' layout.
            subXLSImprimeCelula("1.3.2- Multas, Juros de Mora, Dívida Ativa e Outros Encargos do ISS", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

        End If

        ' Group row 1.4 sums the four IRRF categories net of deductions. It is written in every
        ' year, unlike the IRRF detail rows below.
        Do While Not snpRelatorio.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_MultasDivida) Then

                locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

            End If

            snpRelatorio.MoveNext()

        Loop

        If snpRelatorio.RecordCount <> 0 Then
            snpRelatorio.MoveFirst()
        End If

        Do While Not snpCorrecao.EOF

            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If

            locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

            If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Multas) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Divida) _
               Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_MultasDivida) Then

                locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
            End If

            snpCorrecao.MoveNext()

        Loop

        If snpCorrecao.RecordCount <> 0 Then
            snpCorrecao.MoveFirst()
        End If

        ' The IRRF group label uses the same column-2 layout as the other group rows. It is the
        ' last row this block writes for years from 2017 on.
        subXLSImprimeCelula("1.4-Receita Resultante do Imposto de Renda Retido na Fonte - IRRF", locLinhaXLS, 2, "E", locFonteXLS)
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
            subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
        End If

        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
        subXLSPulaLinha(1, locLinhaXLS)

        locVlPrevIni = 0
        locVlPrevAtu = 0
        locVlRealBim = 0
        locVlRealAte = 0

        ' IRRF detail rows are written only up to 2016. From 2017 the block ends after 1.4, with
        ' no main-tax row and no combined row, unlike IPTU, ITBI and ISS.
        If glbExercicio <= 2016 Then

            Do While Not snpRelatorio.EOF

                ' Cancellation works here as in every other pass: the loop stops and the row is
                ' still written with the partial sums.
                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF) Then

                    If glbExercicio <= 2016 Then

                        locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                        locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                        locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                        locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)

                    Else

                        locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value) - IIf(IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                        locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                        locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                        locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value) - IIf(IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                    End If

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                ' Corrections on the main IRRF category lower column 4 of row 1.4.1.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            ' Since this section runs only up to 2016, the amounts in 1.4.1 are gross, and the
            ' IRRF deductions appear in 1.4.5.
            subXLSImprimeCelula("1.4.1-IRRF", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Gross IRRF fines, filtered to that single category in both passes.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Multas) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Multas) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.4.2-Multas, Juros de Mora e Outros Encargos do IRRF", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' The IRRF outstanding-debt category, gross, with its own corrections pass before
                ' the row is written.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Divida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Divida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.4.3-Dívida Ativa do IRRF", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' IRRF fines and charges on outstanding debt, gross; this is the last gross IRRF
                ' detail row.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_MultasDivida) Then
                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoInicial").Value), 0, snpRelatorio("vlPrevisaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlPrevisaoAtualiz").Value), 0, snpRelatorio("vlPrevisaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaNoBim").Value), 0, snpRelatorio("vlRealizadaNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlRealizadaAteBim").Value), 0, snpRelatorio("vlRealizadaAteBim").Value)
                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            Do While Not snpCorrecao.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpCorrecao("cdNaturezaReceita").Value

                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_MultasDivida) Then
                    locVlPrevIni -= IIf(IsNull(snpCorrecao("vlCorrecao").Value), 0, snpCorrecao("vlCorrecao").Value)
                End If

                snpCorrecao.MoveNext()

            Loop

            If snpCorrecao.RecordCount <> 0 Then
                snpCorrecao.MoveFirst()
            End If

            subXLSImprimeCelula("1.4.4-Multas, Juros de Mora, Atualização Monetária e Outros Encargos da Dívida Ativa do IRRF", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

            Do While Not snpRelatorio.EOF

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit Do
                End If

                locclsGastosEnsino.NaturezaReceita = snpRelatorio("cdNaturezaReceita").Value

                ' Row 1.4.5 adds the deduction fields of all four IRRF categories as positive
                ' values, with no corrections pass, so that the IRRF detail rows reconcile to
                ' group row 1.4.
                If locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Multas) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_Divida) _
                   Or locclsGastosEnsino.TotalizaNaturezaReceita(Receitas_Ensino.IRRF_MultasDivida) Then

                    locVlPrevIni += IIf(modRotinas.IsNull(snpRelatorio("vlDeducaoInicial").Value), 0, snpRelatorio("vlDeducaoInicial").Value)
                    locVlPrevAtu += IIf(modRotinas.IsNull(snpRelatorio("vlDeducaoAtualiz").Value), 0, snpRelatorio("vlDeducaoAtualiz").Value)
                    locVlRealBim += IIf(modRotinas.IsNull(snpRelatorio("vlDeducaoNoBim").Value), 0, snpRelatorio("vlDeducaoNoBim").Value)
                    locVlRealAte += IIf(modRotinas.IsNull(snpRelatorio("vlDeducaoAteBim").Value), 0, snpRelatorio("vlDeducaoAteBim").Value)

                End If

                snpRelatorio.MoveNext()

            Loop

            If snpRelatorio.RecordCount <> 0 Then
                snpRelatorio.MoveFirst()
            End If

            subXLSImprimeCelula("1.4.5-(-) Deduções da Receita do IRRF", locLinhaXLS, 3, "E", locFonteXLS)
            subXLSImprimeCelula(locVlPrevIni / locMilhares, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlPrevAtu / locMilhares, locLinhaXLS, 5, "D", locFonteXLS, , , , , , locMascaraXLS)
            subXLSImprimeCelula(locVlRealAte / locMilhares, locLinhaXLS, 7, "D", locFonteXLS, , , , , , locMascaraXLS)

            If glbExercicio >= 2015 Then
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            Else
                subXLSImprimeCelula(locVlRealBim / locMilhares, locLinhaXLS, 6, "D", locFonteXLS, , , , , , locMascaraXLS)
            End If

            If locVlPrevAtu <> 0 Then
                subXLSImprimeCelula(locVlRealAte / locVlPrevAtu * 100, locLinhaXLS, 8, "D", locFonteXLS, , , , , , 3)
            End If

            subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.Todas, , , SULibrary.XL_BORDAINTERNA.Horizontal_Vertical, -4138)
            subXLSPulaLinha(1, locLinhaXLS)

            ' These are the last accumulator resets of the routine, so the accumulators are zero
            ' whenever the year-2016 path finishes normally.
            locVlPrevIni = 0
            locVlPrevAtu = 0
            locVlRealBim = 0
            locVlRealAte = 0

        End If

        ' Clears the table marker set at the start. It happens before the call below, so the next
        ' routine starts with glfQuadro at Nothing.
        glfQuadro = Nothing

        ' Continues the export. locLinhaXLS already points below the last tax row written,
        ' whichever year branch ran, so the next routine's rows follow directly.
        ImprimeReceitaImpostos_ITR_Ate2018()

    End Sub

#End Region

End Module

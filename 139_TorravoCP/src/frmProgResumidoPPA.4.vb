' Writes one program's planned amounts from the current snpRelatorio record into the spreadsheet
' row glfLinhaXLS through supXLSImprimeCelula, with year N always in column 4+N. The layout
' depends on chkImprimirOrigemRecursos, glbIdModulo, locCheckouImprimeLDO and the reference year
' typed in mskDtReferencia. The running totals glfTotalAno1 to glfTotalAno4 and glfTotalPPA live
' outside the method and grow across calls, so the caller must position the record and row before
' each call. glbRelatorioCancelado is tested after almost every write, and a cancelled report
' leaves the current row only partly written.
#Region "Imports"

Imports CP.PL.Negocio
Imports GarmeTix.CP
Imports SULibrary

#End Region

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the year cells and the program total for one record, in one of two layouts. When
    ''' chkImprimirOrigemRecursos is 0 it writes a single row of own-resource ("P") values.
    ''' Otherwise it writes three rows: combined P+V, P only and V only. Totals are added as each
    ''' cell is written, so calling this twice for the same record counts that record twice.
    ''' locTotalPrograma carries the program total from the year cells to the total cell.
    ''' </summary>
    Private Sub subImprimeValor()
        ' A value of 0 means no breakdown by resource origin. Only the P fields are printed, all
        ' on the current row, and the method ends after glfTotalPPA is updated.
        If chkImprimirOrigemRecursos.Value = 0 Then

            ' With no module id, every year from 1 to 4 is printed whatever the reference date is.
            ' Inside this branch, each If(glbIdModulo = "", ...) column expression takes its first
            ' value, which gives columns 5, 6 and 7.
            If modConstantesGerais.glbIdModulo = "" Then
                'Valor Ano 1
                Call supXLSImprimeCelula(snpRelatorio("Ano1P"), glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 5, 6), "D", 8)
                ' glfTotalAnoN is the report-wide total for each year. It is updated right after
                ' its cell is written and before the cancel test, so a cancelled run still keeps
                ' the years already written.
                glfTotalAno1 = glfTotalAno1 + snpRelatorio("Ano1P").Value
                ' Year 1 assigns instead of adding, which starts the program total afresh for this
                ' record. The later years add onto it.
                locTotalPrograma = snpRelatorio("Ano1P").Value

                ' If the report was cancelled, the method stops in the middle of the row.
                ' glfTotalPPA is then left unchanged for this record, because its update comes
                ' only at the end.
                If glbRelatorioCancelado Then Exit Sub

                'Valor Ano 2
                Call supXLSImprimeCelula(snpRelatorio("Ano2P"), glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 6, 7), "D", 8)
                ' Year 2 goes to column 6. Its value goes into both the report-wide year total and
                ' this record's program total.
                glfTotalAno2 = glfTotalAno2 + snpRelatorio("Ano2P").Value
                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano2P").Value

                If glbRelatorioCancelado Then Exit Sub

                'Valor Ano 3
                Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 7, 8), "D", 8)
                ' Year 3 goes to column 7 and follows the same pattern of accumulating twice.
                glfTotalAno3 = glfTotalAno3 + snpRelatorio("Ano3P").Value
                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3P").Value

                If glbRelatorioCancelado Then Exit Sub

                'Valor Ano 4
                If modConstantesGerais.glbIdModulo = "" Then
                    ' This test repeats the outer condition, so in this branch year 4 always goes
                    ' to column 8 and the program total to column 9.
                    Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                    glfTotalAno4 = glfTotalAno4 + snpRelatorio("Ano4P").Value
                    ' For example, with Ano1P to Ano4P of 100, 200, 300 and 400, columns 5 to 8
                    ' get those values and column 9 gets 1000. glfTotalPPA later grows by 1000.
                    locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                    If glbRelatorioCancelado Then Exit Sub

                    'Total Do Programa
                    Call supXLSImprimeCelula(locTotalPrograma, glfLinhaXLS, 9, "D", 8)
                Else
                    'Total Do Programa
                    Call supXLSImprimeCelula(locTotalPrograma, glfLinhaXLS, 9, "D", 8)
                End If
                'Total Do Programa

            Else
                ' With a module id set, locCheckouImprimeLDO picks between two outputs. When set,
                ' it prints every year from the reference year through year 4. Otherwise it prints
                ' only the reference year.
                If locCheckouImprimeLDO = True Then
                    ' mskDtReferencia.Text is compared with glfdtAno1 to glfdtAno4 in that order.
                    ' If none matches, no year cell is written, but the column-9 total is still
                    ' written with whatever locTotalPrograma holds.
                    Select Case mskDtReferencia.Text
                        ' Each case prints from its own year through year 4 in fixed columns. A
                        ' reference equal to glfdtAno1 fills columns 5 to 8.
                        Case glfdtAno1
                            'Valor Ano 1
                            Call supXLSImprimeCelula(snpRelatorio("Ano1P"), glfLinhaXLS, 5, "D", 8)
                            glfTotalAno1 = glfTotalAno1 + snpRelatorio("Ano1P").Value
                            ' Only this case assigns the program total. The following cases start
                            ' from the value locTotalPrograma holds when the method is entered.
                            locTotalPrograma = snpRelatorio("Ano1P").Value

                            If glbRelatorioCancelado Then Exit Sub

                            'Valor Ano 2
                            Call supXLSImprimeCelula(snpRelatorio("Ano2P"), glfLinhaXLS, 6, "D", 8)
                            glfTotalAno2 = glfTotalAno2 + snpRelatorio("Ano2P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano2P").Value

                            If glbRelatorioCancelado Then Exit Sub

                            'Valor Ano 3
                            Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 7, "D", 8)
                            glfTotalAno3 = glfTotalAno3 + snpRelatorio("Ano3P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3P").Value

                            If glbRelatorioCancelado Then Exit Sub

                            'Valor Ano 4
                            Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno4 = glfTotalAno4 + snpRelatorio("Ano4P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                            If glbRelatorioCancelado Then Exit Sub

                        ' Year columns stay fixed by year, so this case starts at column 6 and
                        ' leaves column 5 empty. It prints years 2, 3 and 4.
                        Case glfdtAno2
                            'Valor Ano 2
                            Call supXLSImprimeCelula(snpRelatorio("Ano2P"), glfLinhaXLS, 6, "D", 8)
                            glfTotalAno2 = glfTotalAno2 + snpRelatorio("Ano2P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano2P").Value

                            If glbRelatorioCancelado Then Exit Sub

                            'Valor Ano 3
                            Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 7, "D", 8)
                            glfTotalAno3 = glfTotalAno3 + snpRelatorio("Ano3P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3P").Value

                            If glbRelatorioCancelado Then Exit Sub

                            'Valor Ano 4
                            Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno4 = glfTotalAno4 + snpRelatorio("Ano4P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                            If glbRelatorioCancelado Then Exit Sub

                        ' A reference of glfdtAno3 prints only years 3 and 4, in columns 7 and 8.
                        Case glfdtAno3
                            'Valor Ano 3
                            Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 7, "D", 8)
                            glfTotalAno3 = glfTotalAno3 + snpRelatorio("Ano3P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3P").Value

                            If glbRelatorioCancelado Then Exit Sub

                            'Valor Ano 4
                            Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno4 = glfTotalAno4 + snpRelatorio("Ano4P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                            If glbRelatorioCancelado Then Exit Sub

                        ' A reference of glfdtAno4 prints a single cell, Ano4P in column 8.
                        Case glfdtAno4
                            'Valor Ano 4
                            Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno4 = glfTotalAno4 + snpRelatorio("Ano4P").Value
                            locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                            If glbRelatorioCancelado Then Exit Sub

                    End Select
                Else
                    ' Without the LDO option, only the selected year is printed, and always in
                    ' column 8. For example, a reference equal to glfdtAno3 puts Ano3P in column 8
                    ' but adds it to glfTotalAno3, so the year total stays tied to the year and
                    ' not to the column.
                    Select Case mskDtReferencia.Text
                        Case glfdtAno1
                            'Valor Ano 1
                            Call supXLSImprimeCelula(snpRelatorio("Ano1P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno1 = glfTotalAno1 + snpRelatorio("Ano1P").Value
                            ' Each case here assigns, so the program total equals the single year
                            ' shown.
                            locTotalPrograma = snpRelatorio("Ano1P").Value
                        Case glfdtAno2
                            'Valor Ano 2
                            Call supXLSImprimeCelula(snpRelatorio("Ano2P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno2 = glfTotalAno2 + snpRelatorio("Ano2P").Value
                            locTotalPrograma = snpRelatorio("Ano2P").Value
                        Case glfdtAno3
                            'Valor Ano 3
                            Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno3 = glfTotalAno3 + snpRelatorio("Ano3P").Value
                            locTotalPrograma = snpRelatorio("Ano3P").Value
                        Case glfdtAno4
                            'Valor Ano 4
                            Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                            glfTotalAno4 = glfTotalAno4 + snpRelatorio("Ano4P").Value
                            locTotalPrograma = snpRelatorio("Ano4P").Value
                    End Select

                    ' This cancel test covers the single-year path, which has no test of its own
                    ' after its write.
                    If glbRelatorioCancelado Then Exit Sub

                End If

                ' This test runs for both the LDO path and the single-year path before the
                ' column-9 total is written.
                If glbRelatorioCancelado Then Exit Sub

                'Total Do Programa
                Call supXLSImprimeCelula(locTotalPrograma, glfLinhaXLS, 9, "D", 8)

            End If
            ' Reached only when the report was not cancelled. This is the one place where this
            ' layout adds the program total to glfTotalPPA.
            If glbRelatorioCancelado = False Then
                'Total Geral PPA
                glfTotalPPA = glfTotalPPA + locTotalPrograma
                ' Leaves the method, since the origin-of-resources layout below belongs to the
                ' other branch only.
                Exit Sub
            End If
        Else
            ' The origin-of-resources layout has three rows. First comes a combined row labelled
            ' TOTAL, then RECURSOS PRÓPRIOS with the P fields, then RECURSOS VINCULADOS with the V
            ' fields. Each row has its own program total at locColunaFinal. Only the combined row
            ' feeds glfTotalAnoN and glfTotalPPA, so the breakdown rows never count the money a
            ' second time. locDtEscolhida holds the Val of the reference text.
            If glbRelatorioCancelado = False Then
                '-------------------------------------------------------------------------------------------------------------------------
                Dim locDtEscolhida As Double

                '-------------------------------------------------------------------------------------------------------------------------
                '-------------------------------------------------------------------------------------------------------------------------

                'TOTAIS
                If locCheckouImprimeLDO = True OrElse glbIdModulo = "" Then
                    'Total Do Programa
                    locDtEscolhida = Val(mskDtReferencia.Text)
                    ' IMPRIME O TOTAL POR ANO NAS COLUNAS CORRETAS
                    If locDtEscolhida = glfdtAno1 OrElse locDtEscolhida = 0 Then
                        'IMPRIME COLUNAS
                        Call supXLSImprimeCelula("TOTAL", glfLinhaXLS, 4, "D", 8)
                        'Total Do Programa
                        Call supXLSImprimeCelula(snpRelatorio("Ano1P").Value + snpRelatorio("Ano1V").Value, glfLinhaXLS, 5, "D", 8)
                        ' This case also catches locDtEscolhida = 0, which Val returns for empty
                        ' or non-numeric reference text, so a blank reference prints all four
                        ' years. P and V are added before writing. For example, Ano1P 100 plus
                        ' Ano1V 40 puts 140 in column 5 and adds 140 to glfTotalAno1.
                        glfTotalAno1 = glfTotalAno1 + (snpRelatorio("Ano1P").Value + snpRelatorio("Ano1V").Value)
                        ' The assignment starts this record's combined total afresh. The next
                        ' three years add onto it.
                        locTotalPrograma = snpRelatorio("Ano1P").Value + snpRelatorio("Ano1V").Value
                        'Total Do Programa

                        If glbRelatorioCancelado Then Exit Sub

                        'PrÓprio Ano2 + Vinculado Ano2
                        Call supXLSImprimeCelula(snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value, glfLinhaXLS, 6, "D", 8)
                        ' Year 2 combined goes to column 6, and the same sum feeds glfTotalAno2
                        ' and the program total.
                        glfTotalAno2 = glfTotalAno2 + (snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                        'PrÓprio Ano3 + Vinculado Ano3
                        Call supXLSImprimeCelula(snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value, glfLinhaXLS, 7, "D", 8)
                        ' Year 3 combined goes to column 7.
                        glfTotalAno3 = glfTotalAno3 + (snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                        'PrÓprio Ano4 + Vinculado Ano4
                        Call supXLSImprimeCelula(snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value, glfLinhaXLS, 8, "D", 8)
                        ' Year 4 combined goes to column 8, the last year column in every layout.
                        glfTotalAno4 = glfTotalAno4 + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)
                        ' For example, with combined yearly sums of 140, 260, 300 and 500,
                        ' locTotalPrograma ends at 1200. That figure is written at locColunaFinal
                        ' after the branch.
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                        '-------------------------------------------------------------------------------------------------------------------------
                        '-------------------------------------------------------------------------------------------------------------------------
                    ElseIf locDtEscolhida = glfdtAno2 Then
                        'IMPRIME COLUNAS
                        Call supXLSImprimeCelula("TOTAL", glfLinhaXLS, 5, "D", 8)
                        'Total do Programa
                        Call supXLSImprimeCelula(snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value, glfLinhaXLS, 6, "D", 8)
                        ' The TOTAL label written just above sits in column 5, directly left of
                        ' the first year cell. The same rule puts it in column 6 for year 3 and in
                        ' column 7 for year 4.
                        glfTotalAno2 = glfTotalAno2 + (snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value)
                        'Total Do Programa

                        If glbRelatorioCancelado Then Exit Sub

                        'PrÓprio Ano3 + Vinculado Ano3
                        Call supXLSImprimeCelula(snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value, glfLinhaXLS, 7, "D", 8)
                        ' The year-3 combined value follows in column 7.
                        glfTotalAno3 = glfTotalAno3 + (snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                        'PrÓprio Ano4 + Vinculado Ano4
                        Call supXLSImprimeCelula(snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value, glfLinhaXLS, 8, "D", 8)
                        glfTotalAno4 = glfTotalAno4 + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                        '-------------------------------------------------------------------------------------------------------------------------
                        '-------------------------------------------------------------------------------------------------------------------------
                    ElseIf locDtEscolhida = glfdtAno3 Then
                        'IMPRIME COLUNAS
                        Call supXLSImprimeCelula("TOTAL", glfLinhaXLS, 6, "D", 8)
                        'PrÓprio Ano3 + Vinculado Ano3
                        Call supXLSImprimeCelula(snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value, glfLinhaXLS, 7, "D", 8)
                        ' With a year-3 reference, only columns 7 and 8 receive values, and the
                        ' label is in column 6.
                        glfTotalAno3 = glfTotalAno3 + (snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                        'PrÓprio Ano4 + Vinculado Ano4
                        Call supXLSImprimeCelula(snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value, glfLinhaXLS, 8, "D", 8)
                        glfTotalAno4 = glfTotalAno4 + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                        '-------------------------------------------------------------------------------------------------------------------------
                        '-------------------------------------------------------------------------------------------------------------------------
                    ElseIf locDtEscolhida = glfdtAno4 Then
                        'IMPRIME COLUNAS
                        Call supXLSImprimeCelula("TOTAL", glfLinhaXLS, 7, "D", 8)
                        'PrÓprio Ano4 + Vinculado Ano4
                        Call supXLSImprimeCelula(snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value, glfLinhaXLS, 8, "D", 8)
                        ' With a year-4 reference, a single combined cell goes in column 8,
                        ' labelled in column 7.
                        glfTotalAno4 = glfTotalAno4 + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)
                        locTotalPrograma = locTotalPrograma + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)

                        If glbRelatorioCancelado Then Exit Sub

                    End If

                Else
                    'IMPRIME COLUNAS (as colunas vazias)
                    Call supXLSImprimeCelula("TOTAL", glfLinhaXLS, 7, "D", 8)

                    'Total Do Programa
                    Select Case mskDtReferencia.Text
                        ' With a module id and no LDO, the label is fixed in column 7 and only the
                        ' selected year's P+V goes to column 8. If the text matches no year, only
                        ' the label is written.
                        Case glfdtAno1
                            'PrÓprio Ano1 + Vinculado Ano1
                            Call supXLSImprimeCelula(snpRelatorio("Ano1P").Value + snpRelatorio("Ano1V").Value, glfLinhaXLS, 8, "D", 8)
                            glfTotalAno1 = glfTotalAno1 + (snpRelatorio("Ano1P").Value + snpRelatorio("Ano1V").Value)
                            ' Each case assigns, so the row total is just the one combined value
                            ' shown.
                            locTotalPrograma = snpRelatorio("Ano1P").Value + snpRelatorio("Ano1V").Value
                        Case glfdtAno2
                            'PrÓprio Ano2 + Vinculado Ano2
                            Call supXLSImprimeCelula(snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value, glfLinhaXLS, 8, "D", 8)
                            glfTotalAno1 = glfTotalAno1 + (snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value)
                            locTotalPrograma = snpRelatorio("Ano2P").Value + snpRelatorio("Ano2V").Value
                        Case glfdtAno3
                            'PrÓprio Ano3 + Vinculado Ano3
                            Call supXLSImprimeCelula(snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value, glfLinhaXLS, 8, "D", 8)
                            glfTotalAno1 = glfTotalAno1 + (snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value)
                            locTotalPrograma = snpRelatorio("Ano3P").Value + snpRelatorio("Ano3V").Value
                        Case glfdtAno4
                            'PrÓprio Ano4 + Vinculado Ano4
                            Call supXLSImprimeCelula(snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value, glfLinhaXLS, 8, "D", 8)
                            glfTotalAno1 = glfTotalAno1 + (snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value)
                            locTotalPrograma = snpRelatorio("Ano4P").Value + snpRelatorio("Ano4V").Value
                    End Select

                    ' This cancel test comes before the total cell, which is written next at
                    ' locColunaFinal.
                    If glbRelatorioCancelado Then Exit Sub

                End If

                'Total Do Programa
                Call supXLSImprimeCelula(locTotalPrograma, glfLinhaXLS, locColunaFinal, "D", 9)

                'Total Geral PPA
                If glbRelatorioCancelado = False Then
                    ' Only the combined row's total reaches glfTotalPPA. The total cell written
                    ' above uses 9 as its last argument, where the other cell writes in this
                    ' method use 8.
                    glfTotalPPA = glfTotalPPA + locTotalPrograma
                    '-------------------------------------------------------------------------------------------------------------------------
                    ' FAZ O MESMO COM RECURSOS PRÓPRIOS
                    Call supXLSPulaLinha(1, glfLinhaXLS)
                    ' Cancellation is checked again after the row change and before any RECURSOS
                    ' PRÓPRIOS cell is written.
                    If glbRelatorioCancelado = False Then
                        '-------------------------------------------------------------------------------------------------------------------------
                        '-------------------------------------------------------------------------------------------------------------------------
                        'TOTAIS
                        If locCheckouImprimeLDO = True OrElse glbIdModulo = "" Then
                            'Total Do Programa
                            locDtEscolhida = Val(mskDtReferencia.Text)
                            ' IMPRIME O TOTAL POR ANO NAS COLUNAS CORRETAS
                            If locDtEscolhida = glfdtAno1 OrElse locDtEscolhida = 0 Then
                                'RECURSOS PROPRIOS ANO1
                                Call supXLSImprimeCelula("RECURSOS PRÓPRIOS", glfLinhaXLS, 4, "D", 8)
                                ' The PRÓPRIOS row copies the TOTAL row's column layout but writes
                                ' the P field directly, and it leaves every glfTotalAnoN
                                ' untouched.
                                Call supXLSImprimeCelula(snpRelatorio("Ano1P"), glfLinhaXLS, 5, "D", 8)
                                ' The assignment reuses locTotalPrograma for this row's own total.
                                ' The grand total has already been taken from the combined row.
                                locTotalPrograma = snpRelatorio("Ano1P").Value

                                If glbRelatorioCancelado Then Exit Sub

                                'RECURSOS PROPRIOS ANO2
                                Call supXLSImprimeCelula(snpRelatorio("Ano2P"), glfLinhaXLS, 6, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano2P").Value

                                If glbRelatorioCancelado Then Exit Sub

                                'RECURSOS PROPRIOS ANO3
                                Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 7, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3P").Value

                                If glbRelatorioCancelado Then Exit Sub

                                'RECURSOS PROPRIOS ANO4
                                Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                                ' After year 4 the P-only row total is complete, and it goes to
                                ' locColunaFinal once the branch ends.
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                                If glbRelatorioCancelado = True Then Exit Sub

                            ElseIf locDtEscolhida = glfdtAno2 Then
                                'RECURSOS PROPRIOS ANO2
                                Call supXLSImprimeCelula("RECURSOS PRÓPRIOS", glfLinhaXLS, 5, "D", 8)
                                ' For a year-2 reference, the label moves to column 5 so it sits
                                ' directly left of the first value.
                                Call supXLSImprimeCelula(snpRelatorio("Ano2P"), glfLinhaXLS, 6, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano2P").Value

                                If glbRelatorioCancelado Then Exit Sub

                                'RECURSOS PROPRIOS ANO3
                                Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 7, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3P").Value

                                If glbRelatorioCancelado Then Exit Sub

                                'RECURSOS PROPRIOS ANO4
                                Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                                If glbRelatorioCancelado = True Then Exit Sub

                            ElseIf locDtEscolhida = glfdtAno3 Then
                                'RECURSOS PROPRIOS ANO3
                                Call supXLSImprimeCelula("RECURSOS PRÓPRIOS", glfLinhaXLS, 6, "D", 8)
                                ' For a year-3 reference, the label is in column 6 and the P
                                ' values are in columns 7 and 8.
                                Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 7, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3P").Value

                                If glbRelatorioCancelado Then Exit Sub

                                'RECURSOS PROPRIOS ANO4
                                Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                                If glbRelatorioCancelado = True Then Exit Sub

                            ElseIf locDtEscolhida = glfdtAno4 Then
                                'RECURSOS PROPRIOS ANO4
                                Call supXLSImprimeCelula("RECURSOS PRÓPRIOS", glfLinhaXLS, 7, "D", 8)
                                ' For a year-4 reference, only Ano4P is printed, in column 8.
                                Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                                locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4P").Value

                                If glbRelatorioCancelado = True Then Exit Sub

                            End If
                        Else
                            'RECURSOS PROPRIOS
                            Call supXLSImprimeCelula("RECURSOS PRÓPRIOS", glfLinhaXLS, 7, "D", 8)

                            'Total Do Programa
                            Select Case mskDtReferencia.Text
                                ' Without LDO, the selected year's P value goes to column 8, and
                                ' the label is in column 7.
                                Case glfdtAno1
                                    'PrÓprio Ano1
                                    Call supXLSImprimeCelula(snpRelatorio("Ano1P"), glfLinhaXLS, 8, "D", 8)
                                    locTotalPrograma = snpRelatorio("Ano1P").Value
                                Case glfdtAno2
                                    'PrÓprio Ano2
                                    Call supXLSImprimeCelula(snpRelatorio("Ano2P"), glfLinhaXLS, 8, "D", 8)
                                    locTotalPrograma = snpRelatorio("Ano2P").Value
                                Case glfdtAno3
                                    'PrÓprio Ano3
                                    Call supXLSImprimeCelula(snpRelatorio("Ano3P"), glfLinhaXLS, 8, "D", 8)
                                    locTotalPrograma = snpRelatorio("Ano3P").Value
                                Case glfdtAno4
                                    'PrÓprio Ano4
                                    Call supXLSImprimeCelula(snpRelatorio("Ano4P"), glfLinhaXLS, 8, "D", 8)
                                    locTotalPrograma = snpRelatorio("Ano4P").Value
                            End Select

                            ' This cancel test comes before the P-only total cell is written.
                            If glbRelatorioCancelado Then Exit Sub

                        End If

                        'Total Do Programa
                        Call supXLSImprimeCelula(locTotalPrograma, glfLinhaXLS, locColunaFinal, "D", 8)

                        '-------------------------------------------------------------------------------------------------------------------------
                        ' FAZ O MESMO PARA RECURSOS VINCULADOS

                        If glbRelatorioCancelado = False Then
                            ' The row changes once more before RECURSOS VINCULADOS. The merge
                            ' calls below span glfLinhaXLS - 1 to glfLinhaXLS, which are this row
                            ' and the one above it.
                            Call supXLSPulaLinha(1, glfLinhaXLS)
                            ' If the report was cancelled, no V row is written, though the TOTAL
                            ' and PRÓPRIOS rows stay in the sheet.
                            If glbRelatorioCancelado = False Then
                                'RECURSOS VINCULADOS
                                '-------------------------------------------------------------------------------------------------------------------------
                                '-------------------------------------------------------------------------------------------------------------------------
                                'TOTAIS
                                If locCheckouImprimeLDO = True OrElse glbIdModulo = "" Then
                                    'Total Do Programa
                                    locDtEscolhida = Val(mskDtReferencia.Text)
                                    ' IMPRIME O TOTAL POR ANO NAS COLUNAS CORRETAS
                                    If locDtEscolhida = glfdtAno1 OrElse locDtEscolhida = 0 Then
                                        'RECURSOS VINCULADOS ANO 1
                                        Call supXLSImprimeCelula("RECURSOS VINCULADOS", glfLinhaXLS, 4, "D", 8)
                                        ' The VINCULADOS row uses the V fields only, in the same
                                        ' year columns as the other two rows.
                                        Call supXLSImprimeCelula(snpRelatorio("Ano1V"), glfLinhaXLS, 5, "D", 8)
                                        ' Assigning here starts the V-only row total afresh.
                                        locTotalPrograma = snpRelatorio("Ano1V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'RECURSOS VINCULADOS ANO 2
                                        Call supXLSImprimeCelula(snpRelatorio("Ano2V"), glfLinhaXLS, 6, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano2V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'RECURSOS VINCULADOS ANO 3
                                        Call supXLSImprimeCelula(snpRelatorio("Ano3V"), glfLinhaXLS, 7, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'RECURSOS VINCULADOS ANO 4
                                        Call supXLSImprimeCelula(snpRelatorio("Ano4V"), glfLinhaXLS, 8, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4V").Value

                                        ' The cancel test sits before the merge, so a cancelled
                                        ' report leaves the cells unmerged.
                                        If glbRelatorioCancelado Then Exit Sub

                                        'Agrupar Celulas
                                        If chkImprimirOrigemRecursos.Value = 0 Then
                                            ' This branch is entered only when the check value is
                                            ' nonzero, so the Else argument is the one that
                                            ' applies here. The merge runs from column 1 to one
                                            ' column left of the label: column 3 when the label is
                                            ' in column 4.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 4, 5), 0, 1)
                                        Else
                                            ' The label is at column 4 for year 1, so the merge
                                            ' ends at column 3.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 3, 0, 1)
                                        End If
                                    ElseIf locDtEscolhida = glfdtAno2 Then
                                        'RECURSOS VINCULADOS ANO 2
                                        Call supXLSImprimeCelula("RECURSOS VINCULADOS", glfLinhaXLS, 5, "D", 8)
                                        Call supXLSImprimeCelula(snpRelatorio("Ano2V"), glfLinhaXLS, 6, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano2V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'RECURSOS VINCULADOS ANO 3
                                        Call supXLSImprimeCelula(snpRelatorio("Ano3V"), glfLinhaXLS, 7, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'RECURSOS VINCULADOS ANO 4
                                        Call supXLSImprimeCelula(snpRelatorio("Ano4V"), glfLinhaXLS, 8, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'Agrupar Celulas
                                        If chkImprimirOrigemRecursos.Value = 0 Then
                                            ' For year 2 the label is in column 5, so the Else
                                            ' merge ends at column 4.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 4, 6), 0, 1)
                                        Else
                                            ' Column 4 is one left of the year-2 label.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 4, 0, 1)
                                        End If
                                    ElseIf locDtEscolhida = glfdtAno3 Then
                                        'RECURSOS VINCULADOS ANO 3
                                        Call supXLSImprimeCelula("RECURSOS VINCULADOS", glfLinhaXLS, 6, "D", 8)
                                        Call supXLSImprimeCelula(snpRelatorio("Ano3V"), glfLinhaXLS, 7, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano3V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'RECURSOS VINCULADOS ANO 4
                                        Call supXLSImprimeCelula(snpRelatorio("Ano4V"), glfLinhaXLS, 8, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'Agrupar Celulas
                                        If chkImprimirOrigemRecursos.Value = 0 Then
                                            ' For year 3 the label is in column 6, so the Else
                                            ' merge ends at column 5.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 4, 6), 0, 1)
                                        Else
                                            ' Column 5 is one left of the year-3 label.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 5, 0, 1)
                                        End If

                                    ElseIf locDtEscolhida = glfdtAno4 Then
                                        'RECURSOS VINCULADOS ANO 4
                                        Call supXLSImprimeCelula("RECURSOS VINCULADOS", glfLinhaXLS, 7, "D", 8)
                                        Call supXLSImprimeCelula(snpRelatorio("Ano4V"), glfLinhaXLS, 8, "D", 8)
                                        locTotalPrograma = locTotalPrograma + snpRelatorio("Ano4V").Value

                                        If glbRelatorioCancelado Then Exit Sub

                                        'Agrupar Celulas
                                        If chkImprimirOrigemRecursos.Value = 0 Then
                                            ' For year 4 the label is in column 7, so the Else
                                            ' merge ends at column 6.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, If(modConstantesGerais.glbIdModulo = "", 4, 7), 0, 1)
                                        Else
                                            ' Column 6 is one left of the year-4 label.
                                            Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 6, 0, 1)
                                        End If

                                    End If

                                Else
                                    'RECURSOS VINCULADOS
                                    Call supXLSImprimeCelula("RECURSOS VINCULADOS", glfLinhaXLS, 7, "D", 8)

                                    'Total Do Programa
                                    Select Case mskDtReferencia.Text
                                        ' Without LDO, the selected year's V value goes to column
                                        ' 8, next to the label in column 7.
                                        Case glfdtAno1
                                            'Vinculado Ano1
                                            Call supXLSImprimeCelula(snpRelatorio("Ano1V"), glfLinhaXLS, 8, "D", 8)
                                            ' Each case assigns, so the V-only row total is the
                                            ' one value shown.
                                            locTotalPrograma = snpRelatorio("Ano1V").Value
                                        Case glfdtAno2
                                            'Vinculado Ano2
                                            Call supXLSImprimeCelula(snpRelatorio("Ano2V"), glfLinhaXLS, 8, "D", 8)
                                            locTotalPrograma = snpRelatorio("Ano2V").Value
                                        Case glfdtAno3
                                            'Vinculado Ano3
                                            Call supXLSImprimeCelula(snpRelatorio("Ano3V"), glfLinhaXLS, 8, "D", 8)
                                            locTotalPrograma = snpRelatorio("Ano3V").Value
                                        Case glfdtAno4
                                            'Vinculado Ano4
                                            Call supXLSImprimeCelula(snpRelatorio("Ano4V"), glfLinhaXLS, 8, "D", 8)
                                            locTotalPrograma = snpRelatorio("Ano4V").Value
                                    End Select

                                    ' This cancel test comes before the merge and the final total
                                    ' cell.
                                    If glbRelatorioCancelado Then Exit Sub

                                    ' This merge keeps the label-minus-one rule: column 6 on the
                                    ' Else path, next to the label in column 7. Its last argument
                                    ' is 0, where the LDO path passes 1.
                                    If chkImprimirOrigemRecursos.Value = 0 Then
                                        ' This argument is 7 when the check value is 0.
                                        Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 7, 0, 0)
                                    Else
                                        Call supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 6, 0, 0)
                                    End If
                                End If

                                'Total Do Programa
                                Call supXLSImprimeCelula(locTotalPrograma, glfLinhaXLS, locColunaFinal, "D", 8)

                                ' The V-only total has already been written to locColunaFinal, so
                                ' this test only ends the method early. Nothing follows it.
                                If glbRelatorioCancelado Then Exit Sub

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub

End Class

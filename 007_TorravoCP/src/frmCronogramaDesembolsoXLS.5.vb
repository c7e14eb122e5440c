' Writes a disbursement schedule report to a spreadsheet from the snpRelatorio recordset, giving
' each expense group a two-row block. Months 1 to 6 fill columns 3 to 8 of the first row, months 7
' onward fill the same columns of the second row, and the group total goes in column 9.
' ImprimeModeloI reads the records once and finds breaks in UG, órgão, unidade, departamento,
' level and group by comparing each record with form-level fields. At each break it calls the
' Totaliza routines from the innermost level outward before it prints the next heading. The option
' buttons choose between each record's fixed value and a running Cred minus Deb balance (options 2
' and 3), and decide whether months 13 and 14 get columns of their own.
Imports SULibrary

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    'Imprime o modelo de impressão no padrão do item 40 da conformidade
    Private Sub ImprimeModeloI()
        ' Holds the expense group code of the block being written. Setting it to 0 or 999 forces
        ' the next record to be treated as a new group, so its label and row are printed again
        ' after a heading.
        Dim locGrupo As Short

        ' Each array gets indices 0 to 14 and only 1 to 14 are used. Indices 1 to 12 take the
        ' month values. Index 13 also receives every vlFixado whose month is below 13, so it ends
        ' up as the period total. Index 14 is only filled when a record carries month 14.
        ReDim locVlTotalDespesa(14)
        ReDim locvlTotalUG(14)
        ReDim locvlTotalUE(14)
        ReDim locVlTotalUnidade(14)
        ReDim locVlTotalOrgao(14)
        locNivel = 0
        ' 999999 marks that no UG block has been opened yet. The per-UG branch tests it so the
        ' first UG neither closes a previous UG nor prints a second institutional header.
        locCdUG = 999999
        locvlTotal = 0
        locVlCalculo = 0
        locMesAnterior = 0
        ' The counter runs from 1, so index 0 of each array is never zeroed or used.
        locContador = 1
        Do While locContador <= 14
            locVlTotalDespesa(locContador) = 0
            locvlTotalUG(locContador) = 0
            locvlTotalUE(locContador) = 0
            locVlTotalUnidade(locContador) = 0
            locVlTotalOrgao(locContador) = 0
            locContador = locContador + 1
        Loop

        ' Options 0, 1, 6 and 7 print months 13 and 14 in columns 9 and 10, which makes 10
        ' columns. The other options stop at column 9, where the row total is printed.
        If optOpcao(0).Value Or optOpcao(1).Value Or _
            optOpcao(6).Value Or optOpcao(7).Value Then
            supXLSAjustaColuna(1, 1)
            supXLSAjustaColuna(2, 30)
            supXLSAjustaColuna(3, 12)
            supXLSAjustaColuna(4, 12)
            supXLSAjustaColuna(5, 12)
            supXLSAjustaColuna(6, 12)
            supXLSAjustaColuna(7, 12)
            supXLSAjustaColuna(8, 12)
            supXLSAjustaColuna(9, 12)
            supXLSAjustaColuna(10, 12)
            locColunaFinal = 10
        Else
            supXLSAjustaColuna(1, 1)
            supXLSAjustaColuna(2, 30)
            supXLSAjustaColuna(3, 13)
            supXLSAjustaColuna(4, 13)
            supXLSAjustaColuna(5, 13)
            supXLSAjustaColuna(6, 13)
            supXLSAjustaColuna(7, 13)
            supXLSAjustaColuna(8, 13)
            supXLSAjustaColuna(9, 13)
            locColunaFinal = 9
        End If
        ImprimeCabecalho()
        ' Starts from the UG typed on the form. When the report is split by UG, it takes the first
        ' record's UG instead. This line and those that follow read the current record before the
        ' loop checks EOF, so they rely on the recordset being positioned on its first row.
        locUG = Val(mskcdUG.Text)
        If chkPorUG.Value = vbChecked Then locUG = snpRelatorio.Fields("cdUG").Value
        ' The first institutional header is printed here from the first record. Later UGs print
        ' their own header inside the loop, and only when locCdUG is no longer the 999999
        ' sentinel.
        If chkClassifInstitucional.Value = vbChecked Then
            ImprimeCabecalhoUE("COMPLETO", locUG, _
                snpRelatorio.Fields("cdOrgao").Value, _
                snpRelatorio.Fields("cdUnidade").Value, _
                snpRelatorio.Fields("cdDepartamento").Value)
            locOrgao = snpRelatorio.Fields("cdOrgao").Value
            ' Unidade is tracked only when the schedule is kept at órgão+unidade or
            ' órgão+unidade+departamento level, and departamento only at the three-level setting.
            ' Otherwise those fields never change, so their break tests never fire.
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or _
            glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidade = snpRelatorio.Fields("cdUnidade").Value
            End If
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                locUnidadeExecutora = snpRelatorio.Fields("cdDepartamento").Value
            End If
        End If
        ' In the non-cumulative options, locMesAnterior follows the last month read. Seeding it
        ' with the first record's month lets the gap test at the month switch compare against a
        ' real month.
        If optOpcao(2).Value = False And optOpcao(3).Value = False Then
            locMesAnterior = snpRelatorio.Fields("dtMesCronograma").Value
        End If
        Do While snpRelatorio.EOF = False
            Dim locOrgaoTotalizado As Boolean = False
            ' A change of UG closes the previous UG completely. It fills any unfinished months,
            ' totals the institutional levels from departamento up to órgão, calls TotalizaUG and
            ' starts a new page. locNivel=99 and locGrupo=999 make the next record re-trigger the
            ' level and group breaks.
            If chkPorUG.Value = vbChecked Then
                If locCdUG <> snpRelatorio.Fields("cdUG").Value Then
                    If locCdUG <> 999999 Then
                        ' If the open row stopped before December, locMesAnterior is set to the
                        ' month after the last one written and locMesControle to 13 before
                        ' CompletaValorAteMes runs, since that routine works from these two
                        ' fields.
                        If locMesControle < 12 Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            CompletaValorAteMes()
                        End If
                        If chkClassifInstitucional.Value = vbChecked Then
                            TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                            TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                            TotalizaOrgao(1, locUG, locOrgao)
                            locGrupo = 0
                        End If

                        TotalizaUG()
                        locNivel = 99
                        locGrupo = 999
                        supXLSNovaPagina(locLinhaXLS)
                    End If
                    ' Takes every institutional code from the new UG's first record at once, so
                    ' the órgão, unidade and departamento breaks below do not fire again for this
                    ' record.
                    If chkClassifInstitucional.Value = vbChecked Then
                        locOrgao = snpRelatorio.Fields("cdOrgao").Value
                        locUnidade = snpRelatorio.Fields("cdUnidade").Value
                        locUnidadeExecutora = snpRelatorio.Fields("cdDepartamento").Value
                        locUG = snpRelatorio.Fields("cdUG").Value
                    End If
                    
                    If chkClassifInstitucional.Value = vbUnchecked Then
                        ' Without institutional classification, the UG heading is a single bold
                        ' line that is merged across all the report columns.
                        supXLSImprimeCelula("Unidade Gestora: " & snpRelatorio.Fields("cdUG").Value & " - " & funBuscaUG(snpRelatorio.Fields("cdUG").Value, False), _
                            locLinhaXLS, 1, "E", locFonte, XL_ESTILO.xlSUNegrito, , , , "S")
                        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
                        supXLSPulaLinha(1, locLinhaXLS)
                    Else
                        If locCdUG <> 999999 Then
                            ImprimeCabecalhoUE("COMPLETO", locUG, _
                              snpRelatorio.Fields("cdOrgao").Value, _
                              snpRelatorio.Fields("cdUnidade").Value, _
                              snpRelatorio.Fields("cdDepartamento").Value)
                        End If
                    End If
                    locCdUG = snpRelatorio.Fields("cdUG").Value
                    locvlTotal = 0
                End If

            End If

            ' The institutional breaks are checked from the outermost level inward: órgão, then
            ' unidade, then departamento. A change at an outer level totals all the inner levels
            ' before it updates the stored codes.
            If chkClassifInstitucional.Value = vbChecked Then
                If locOrgao <> snpRelatorio.Fields("cdOrgao").Value Then
                    ' locMesControle of 6 or less means the group's second row was never started.
                    ' Options 2 and 3 fill the remaining months. Options 4 and 5 print the row
                    ' total and borders if anything was accumulated. Every other case just moves
                    ' down one line.
                    If locMesControle <= 6 Then
                        If optOpcao(2).Value Or optOpcao(3).Value Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 13
                            CompletaValorAteMes()
                        ElseIf (optOpcao(4).Value Or optOpcao(5).Value) And locvlTotal <> 0 Then
                            ' At 39 or more lines the counter is raised by 10 before
                            ' VerificaSaltoPagina, so that check runs against a nearly full page
                            ' before the two-row block is closed.
                            If locTotalLinhas >= 39 Then
                                locTotalLinhas += 10
                                VerificaSaltoPagina()
                            End If
                            supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)
                            supXLSPulaLinha(1, locLinhaXLS)
                            ' After the line skip, the two rows of the block are locLinhaXLS-2 and
                            ' locLinhaXLS-1. The first call draws borders from column 2, and the
                            ' second applies the footer style starting at column 1.
                            supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, xlRodape, -4138, 0, 0, 0)
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        Else
                            supXLSPulaLinha(1, locLinhaXLS)
                            If chkClassifInstitucional.Value = vbChecked Then
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                            End If
                        End If
                    End If

                    'vou somar esse orgão na sua unidade
                    TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                    TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                    TotalizaOrgao(1, locUG, locOrgao)
                    ' Resetting the group makes the new órgão's first record print its group
                    ' label, even when the group code matches the last one.
                    locGrupo = 0

                    locOrgao = snpRelatorio.Fields("cdOrgao").Value
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or _
                    glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidade = snpRelatorio.Fields("cdUnidade").Value
                    End If
                    If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                        locUnidadeExecutora = snpRelatorio.Fields("cdDepartamento").Value
                    End If
                    ImprimeCabecalhoUE("ORGAO", locUG, _
                        snpRelatorio.Fields("cdOrgao").Value, _
                        snpRelatorio.Fields("cdUnidade").Value, _
                        snpRelatorio.Fields("cdDepartamento").Value)
                    ' Records that the órgão already changed here. The unidade break below then
                    ' does not queue a second, unidade-only header for the same record.
                    locOrgaoTotalizado = True
                End If
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or _
                glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    If locUnidade <> snpRelatorio.Fields("cdUnidade").Value Then
                        If locMesControle < 12 Then
                            ' This branch only closes a row that has a non-zero total. With option
                            ' 4 and a zero total, nothing is written. When the row is still in its
                            ' first half, locMesControle is set to 13 by the fill, so the extra
                            ' line skip at 186 applies only when no fill took place.
                            If (optOpcao(2).Value Or optOpcao(3).Value Or optOpcao(4).Value Or optOpcao(5).Value) And locvlTotal <> 0 Then
                                If locMesControle <= 6 Then
                                    locMesAnterior = locMesControle + 1
                                    locMesControle = 13
                                    CompletaValorAteMes()
                                End If
                                If locTotalLinhas >= 39 Then
                                    locTotalLinhas += 10
                                    VerificaSaltoPagina()
                                End If
                                supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)
                                If locMesControle <= 7 Then
                                    supXLSPulaLinha(1, locLinhaXLS)
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If
                                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, xlRodape, -4138, 0, 0, 0)
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                            ElseIf optOpcao(4).Value = False Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                If chkClassifInstitucional.Value = vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If
                            End If
                        End If
                        ' For options 2, 4 and 5, the level is also reset, so the next record runs
                        ' the level break and TotalizaNivel again under the new unidade.
                        If optOpcao(2).Value Or optOpcao(4).Value Or optOpcao(5).Value Then
                            locNivel = 0
                            locGrupo = 0
                        End If

                        'vou somar essa unidade na sua unidadeExecutora
                        TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                        TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                        locGrupo = 0

                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or _
                        glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidade = snpRelatorio.Fields("cdUnidade").Value
                        End If
                        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                            locUnidadeExecutora = snpRelatorio.Fields("cdDepartamento").Value
                        End If
                        ' The unidade header is only queued. It is printed after the departamento
                        ' check, so it shows the current record's departamento as well.
                        If locOrgaoTotalizado = False Then
                            locImprimeCabecalhoUnidade = True
                        End If
                    End If
                End If

                ' The departamento break follows the same pattern as the unidade break. It closes
                ' the open row and then totals only the departamento level before it takes the new
                ' code.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    If locUnidadeExecutora <> snpRelatorio.Fields("cdDepartamento").Value Then
                        If locMesControle < 12 Then
                            If (optOpcao(2).Value Or optOpcao(3).Value Or optOpcao(4).Value Or optOpcao(5).Value) And locvlTotal <> 0 Then
                                If locMesControle <= 6 Then
                                    locMesAnterior = locMesControle + 1
                                    locMesControle = 13
                                    CompletaValorAteMes()
                                End If
                                If locTotalLinhas >= 39 Then
                                    locTotalLinhas += 10
                                    VerificaSaltoPagina()
                                End If
                                supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)

                                If locMesControle <= 7 Then
                                    supXLSPulaLinha(1, locLinhaXLS)
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If
                                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, xlRodape, -4138, 0, 0, 0)

                            ElseIf optOpcao(4).Value = False Or optOpcao(5).Value = False Then
                                supXLSPulaLinha(1, locLinhaXLS)
                                If chkClassifInstitucional.Value = vbChecked Then
                                    locTotalLinhas += 1
                                    VerificaSaltoPagina()
                                End If
                            End If
                        End If
                        If optOpcao(2).Value Or optOpcao(4).Value Or optOpcao(5).Value Then
                            locNivel = 0
                            locGrupo = 0
                        End If

                        'Vou somar essa unidadeExecutora nela mesma
                        TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
                        locUnidadeExecutora = snpRelatorio.Fields("cdDepartamento").Value
                        locGrupo = 0
                    End If
                End If
                ' Prints a pending unidade header using the current record's codes, then clears
                ' the request.
                If locImprimeCabecalhoUnidade = True Then
                    ImprimeCabecalhoUE("UNIDADE", locUG, _
                        snpRelatorio.Fields("cdOrgao").Value, _
                        snpRelatorio.Fields("cdUnidade").Value, _
                        snpRelatorio.Fields("cdDepartamento").Value)
                    locImprimeCabecalhoUnidade = False
                End If
                ' A pending UE header is printed only below 38 lines. At 38 or more, this step
                ' only forces the page check, and the flag is cleared in both cases.
                If locImprimeCabecalhoUE = True Then
                    If locTotalLinhas >= 38 Then
                        locTotalLinhas += 10
                        VerificaSaltoPagina()
                    Else
                        ImprimeCabecalhoUE("UE", locUG, _
                            snpRelatorio.Fields("cdOrgao").Value, _
                            snpRelatorio.Fields("cdUnidade").Value, _
                            snpRelatorio.Fields("cdDepartamento").Value)
                    End If
                    locImprimeCabecalhoUE = False
                End If
                ' These three flags are cleared on every record of the institutional branch, so
                ' whatever they hold lasts only for the current record.
                locTotalizouOrgao = False
                locTotalizouUnidade = False
                locTotalizouExecutora = False
            End If

            ' For levels below 5, locNivel is updated before TotalizaNivel so that routine sees
            ' the new level, and the row total starts again. Levels 5 and above are only recorded.
            If locNivel <> snpRelatorio.Fields("CdNivel1").Value Then
                If snpRelatorio.Fields("CdNivel1").Value < 5 Then
                    locNivel = snpRelatorio.Fields("CdNivel1").Value
                    TotalizaNivel()
                    locvlTotal = 0
                End If
                locNivel = snpRelatorio.Fields("CdNivel1").Value
            End If

            If locGrupo <> snpRelatorio.Fields("cdGrupo").Value Then
                locvlTotal = 0
                LocControle = 0
                locIndice = 1
                locGrupo = snpRelatorio.Fields("cdGrupo").Value
                ' Scans glbarrayGrupoDespesa from index 1 while its codes do not exceed the
                ' current group, so the array is expected to be in ascending code order. When no
                ' entry matches, no label is written.
                Do While glbarrayGrupoDespesa(locIndice).cdGrupoDespesa <= snpRelatorio.Fields("cdGrupo").Value
                    If glbarrayGrupoDespesa(locIndice).cdGrupoDespesa = snpRelatorio.Fields("cdGrupo").Value Then
                        If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                            locTotalLinhas += 10
                            VerificaSaltoPagina()
                        End If
                        ' Labels of levels above 4 start in column 1 and the rest in column 2. The
                        ' label cell is merged down across both rows of the block, and at levels
                        ' above 5 it also spans columns 1 and 2.
                        supXLSImprimeCelula(glbarrayGrupoDespesa(locIndice).nmGrupoDespesa, locLinhaXLS, IIf(snpRelatorio.Fields("CdNivel1").Value > 4, 1, 2), "E", locFonte, , , , , "C")
                        If snpRelatorio.Fields("CdNivel1").Value > 5 Then
                            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS + 1, 2)
                        Else
                            supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS + 1, 2)
                        End If
                        Exit Do
                    End If
                    locIndice += 1
                Loop
            End If

            ' Maps the month to a column. Months 1 to 6 go on the first row (month 3 → column 5).
            ' Later months go on the second row (month 9 → 9-4 = column 5, month 13 → column 9,
            ' month 14 → column 10).
            Select Case snpRelatorio.Fields("dtMesCronograma").Value
                Case 1, 2, 3, 4, 5, 6
                    LocControle = 1
                    locPosicao = snpRelatorio.Fields("dtMesCronograma").Value + 2
                    locMesControle = snpRelatorio.Fields("dtMesCronograma").Value
                Case Else
                    ' When the first half-row ended before June, the line skip at month 6 never
                    ' ran. Example: the last month was 4 and the next is 8, so 8 > 5, 8 > 6 and 5
                    ' < 6, and one line is skipped to reach the second row.
                    If (snpRelatorio.Fields("dtMesCronograma").Value > (locMesAnterior + 1)) And (snpRelatorio.Fields("dtMesCronograma").Value > 6) And locMesAnterior + 1 < 6 Then
                        supXLSPulaLinha(1, locLinhaXLS)
                        If chkClassifInstitucional.Value = vbChecked Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If
                    LocControle = 2
                    locPosicao = snpRelatorio.Fields("dtMesCronograma").Value - 4
                    locMesControle = snpRelatorio.Fields("dtMesCronograma").Value
            End Select

            If optOpcao(2).Value = False And optOpcao(3).Value = False Then
                locMesAnterior = snpRelatorio.Fields("dtMesCronograma").Value
            End If
            ' In cumulative mode (options 2 and 3), a jump of more than one month first fills the
            ' months in between through CompletaValorAteMes, then adds Cred minus Deb to the
            ' running balance and prints it. That balance is what the five total arrays receive
            ' for this month.
            If optOpcao(2).Value Or optOpcao(3).Value Then
                If snpRelatorio.Fields("dtMesCronograma").Value > locMesAnterior + 1 Then
                    locMesAnterior += 1
                    CompletaValorAteMes()
                    locPosicao += 1
                End If
                locVlCalculo += snpRelatorio.Fields("Cred").Value - snpRelatorio.Fields("Deb").Value
                supXLSImprimeCelula(locVlCalculo, locLinhaXLS, locPosicao, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)

                locVlTotalDespesa(snpRelatorio.Fields("dtMesCronograma").Value) += locVlCalculo
                locMesAnterior = snpRelatorio.Fields("dtMesCronograma").Value
                locvlTotalUG(snpRelatorio.Fields("dtMesCronograma").Value) += locVlCalculo
                locvlTotalUE(snpRelatorio.Fields("dtMesCronograma").Value) += locVlCalculo
                locVlTotalUnidade(snpRelatorio.Fields("dtMesCronograma").Value) += locVlCalculo
                locVlTotalOrgao(snpRelatorio.Fields("dtMesCronograma").Value) += locVlCalculo
            Else
                ' The other options print the record's own fixed value and add it to the month
                ' slot of all five total arrays.
                supXLSImprimeCelula(snpRelatorio.Fields("vlFixado"), _
                    locLinhaXLS, locPosicao, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)
                locVlTotalDespesa(snpRelatorio.Fields("dtMesCronograma").Value) += snpRelatorio.Fields("vlFixado").Value
                locvlTotalUG(snpRelatorio.Fields("dtMesCronograma").Value) += snpRelatorio.Fields("vlFixado").Value
                locvlTotalUE(snpRelatorio.Fields("dtMesCronograma").Value) += snpRelatorio.Fields("vlFixado").Value
                locVlTotalUnidade(snpRelatorio.Fields("dtMesCronograma").Value) += snpRelatorio.Fields("vlFixado").Value
                locVlTotalOrgao(snpRelatorio.Fields("dtMesCronograma").Value) += snpRelatorio.Fields("vlFixado").Value
            End If

            ' The row total and index 13 of every array add vlFixado only for months 1 to 12, in
            ' every option. Example: vlFixado of 100 in each of months 1 to 12 gives 1200 in
            ' column 9.
            If snpRelatorio.Fields("dtMesCronograma").Value < 13 Then
                locvlTotal += snpRelatorio.Fields("vlFixado").Value
            End If
            If snpRelatorio.Fields("dtMesCronograma").Value < 13 Then
                locVlTotalDespesa(13) += snpRelatorio.Fields("vlFixado").Value
                If snpRelatorio.Fields("dtMesCronograma").Value < 13 Then
                    locvlTotalUG(13) += snpRelatorio.Fields("vlFixado").Value
                    locvlTotalUE(13) += snpRelatorio.Fields("vlFixado").Value
                    locVlTotalUnidade(13) += snpRelatorio.Fields("vlFixado").Value
                    locVlTotalOrgao(13) += snpRelatorio.Fields("vlFixado").Value
                End If
            End If
            ' June ends the first row of the block, so the output moves down to the row that holds
            ' months 7 onward.
            If snpRelatorio.Fields("dtMesCronograma").Value = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)
                If chkClassifInstitucional.Value = vbChecked Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If
            ElseIf ((optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value) And snpRelatorio.Fields("dtMesCronograma").Value = 14) Or _
                ((optOpcao(2).Value Or optOpcao(3).Value Or optOpcao(4).Value Or optOpcao(5).Value) And snpRelatorio.Fields("dtMesCronograma").Value = 12) Then

                If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 40 Then
                    locTotalLinhas += 10
                    VerificaSaltoPagina()
                End If
                supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, xlRodape, -4138, 0, 0, 0)
                If snpRelatorio.Fields("CdNivel1").Value > 5 Then
                    supXLSPintaCelulas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, IndiceCor.xlCinza)
                End If
                If chkClassifInstitucional.Value = vbChecked Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If
                ' Only options 4 and 5 zero the row total after printing it. The others leave it
                ' until the next group or level break resets it.
                If optOpcao(4).Value Or optOpcao(5).Value Then
                    locvlTotal = 0.0#
                End If
            End If
            ' Looks ahead one record. If the next record starts another level or group, it steps
            ' back to the current record, closes any half-finished block, resets the running
            ' balance and month tracker for the new group, and moves forward again.
            snpRelatorio.MoveNext()
            If snpRelatorio.EOF = False Then
                If locNivel <> snpRelatorio.Fields("CdNivel1").Value Or _
                    locGrupo <> snpRelatorio.Fields("cdGrupo").Value Then

                    snpRelatorio.MovePrevious()
                    ' The group ended before June. Options 2 and 3 fill up to month 7, and the
                    ' others move down to the second row.
                    If snpRelatorio.Fields("dtMesCronograma").Value < 6 Then
                        If optOpcao(2).Value Or optOpcao(3).Value Then
                            locMesAnterior = locMesControle + 1
                            locMesControle = 7
                            CompletaValorAteMes()
                        Else
                            supXLSPulaLinha(1, locLinhaXLS)
                            If chkClassifInstitucional.Value = vbChecked Then
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                            End If
                        End If
                    End If
                    ' The group ended before its final month. In cumulative mode, locMesAnterior
                    ' is set to the month after the last one written unless it is already there,
                    ' and the row is filled to 13. The other options print the total and borders
                    ' directly.
                    If snpRelatorio.Fields("dtMesCronograma").Value < _
                        IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 12) Then
                        If optOpcao(2).Value Or optOpcao(3).Value Then
                            If locMesAnterior <= 6 Then
                                locMesAnterior = locMesControle + 1
                            ElseIf locMesAnterior <> 7 And locMesAnterior = locMesControle Then
                                locMesAnterior = locMesControle + 1
                            End If
                            locMesControle = 13
                            CompletaValorAteMes()
                        Else
                            If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                                locTotalLinhas += 10
                                VerificaSaltoPagina()
                            End If
                            supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)
                            supXLSPulaLinha(1, locLinhaXLS)
                            supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                            supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, xlRodape, -4138, 0, 0, 0)
                            If chkClassifInstitucional.Value = vbChecked Then
                                locTotalLinhas += 1
                                VerificaSaltoPagina()
                            End If
                            If optOpcao(4).Value Or optOpcao(5).Value Then
                                locvlTotal = 0.0#
                            End If
                        End If
                        If snpRelatorio.Fields("CdNivel1").Value > 5 Then
                            supXLSPintaCelulas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, IndiceCor.xlCinza)
                        End If
                    End If
                    locVlCalculo = 0
                    locMesAnterior = 0
                    snpRelatorio.MoveNext()
                End If
            Else
                If locMesControle < 6 Then
                    If optOpcao(2).Value Or optOpcao(3).Value Then
                        locMesAnterior = locMesControle + 1
                        locMesControle = 7
                        CompletaValorAteMes()
                    Else
                        supXLSPulaLinha(1, locLinhaXLS)
                        If chkClassifInstitucional.Value = vbChecked Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                    End If
                End If
                If locMesControle < 12 Then
                    If optOpcao(2).Value Or optOpcao(3).Value Then
                        If locMesAnterior <= 6 Then
                            locMesAnterior = locMesControle + 1
                        ElseIf locMesAnterior <> 7 And locMesAnterior = locMesControle Then
                            locMesAnterior = locMesControle + 1
                        End If
                        locMesControle = 13
                        CompletaValorAteMes()
                    Else
                        If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
                            locTotalLinhas += 10
                            VerificaSaltoPagina()
                        End If
                        supXLSImprimeCelula(locvlTotal, locLinhaXLS, 9, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)
                        supXLSPulaLinha(1, locLinhaXLS)
                        supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                        supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, xlRodape, -4138, 0, 0, 0)
                        If chkClassifInstitucional.Value = vbChecked Then
                            locTotalLinhas += 1
                            VerificaSaltoPagina()
                        End If
                        If optOpcao(4).Value Or optOpcao(5).Value Then
                            locvlTotal = 0.0#
                        End If
                    End If
                    If locNivel > 5 Then
                        supXLSPintaCelulas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas, IndiceCor.xlCinza)
                    End If
                End If
            End If
        Loop

        ' After the loop, the last UG and the last departamento, unidade and órgão are totalled,
        ' because no later record ever triggered their breaks.
        If chkPorUG.Value = vbChecked Then
            TotalizaUG()
        End If
        supXLSPulaLinha(1, locLinhaXLS)
        If chkClassifInstitucional.Value = vbChecked Then
            TotalizaUnidadeExecutora(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
            TotalizaUnidade(1, locUG, locOrgao, locUnidade, locUnidadeExecutora)
            TotalizaOrgao(1, locUG, locOrgao)

        End If
        If chkClassifInstitucional.Value = vbChecked Then
            locTotalLinhas += 1
            VerificaSaltoPagina()
        End If
        If chkClassifInstitucional.Value = vbChecked And locTotalLinhas >= 39 Then
            locTotalLinhas += 10
            VerificaSaltoPagina()
        End If
        ' The TOTAL GERAL block uses the same month-to-column mapping as the detail rows. It runs
        ' to index 14 in the 10-column options. In the others it stops at index 13, so the period
        ' total lands in column 9, below the row totals.
        supXLSImprimeCelula("TOTAL GERAL", locLinhaXLS, 1, "E", locFonte, XL_ESTILO.xlSUNegrito)
        For locContador = 1 To IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13)
            Select Case locContador
                Case 1, 2, 3, 4, 5, 6
                    locPosicao = locContador + 2
                Case Else
                    locPosicao = locContador - 4
            End Select
            supXLSImprimeCelula(locVlTotalDespesa(locContador), locLinhaXLS, locPosicao, "D", locFonte, , , , , , XL_FORMATO.DECIMAL_DOIS)
            ' Index 6 ends the first row. The last index moves down a line and then puts borders
            ' and the footer style on both rows of the block.
            If locContador = 6 Then
                supXLSPulaLinha(1, locLinhaXLS)
                If chkClassifInstitucional.Value = vbChecked Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If
            ElseIf locContador = IIf(optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value, 14, 13) Then
                supXLSPulaLinha(1, locLinhaXLS)
                If chkClassifInstitucional.Value = vbChecked Then
                    locTotalLinhas += 1
                    VerificaSaltoPagina()
                End If
                supXLSPoeBordas(locLinhaXLS - 2, 2, locLinhaXLS - 1, locTotalCelulas)
                supXLSPoeBordas(locLinhaXLS - 2, 1, locLinhaXLS - 1, locTotalCelulas, xlRodape, -4138, 0, 0, 0)
            End If
        Next locContador
        ' After the final comment is written, column 1 is set back to width 1. The loop uses
        ' locLinhaXLS as its counter, which leaves that field at 2 when it finishes.
        ImprimeComentarioFinal()
        For locLinhaXLS = 1 To 1
            supXLSAjustaColuna(locLinhaXLS, 1)
        Next
    End Sub

End Class

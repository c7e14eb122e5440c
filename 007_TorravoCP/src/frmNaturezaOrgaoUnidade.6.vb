' Prints the closing parts of a budget expense report: the final department, unit, organ and grand
' totals, one detail line per expense category, and a summary page grouped by the first two
' category levels. Every part builds text in the shared locLinha buffer with supMontaLinha, giving
' a width, an alignment and a starting column, and then prints it with supImprimeLinha. After a
' print the code checks glbSaltouPagina and calls ImprimeCabecalho when it is nonzero, so the page
' header is reprinted after a page break. Totals and the recordsets snpCategoria, snpResumo and
' snpDespesaCorrecao are form-level state, filled before these methods run.
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm


    Private Sub subImprimeDespesaFinal()

        Dim locAux As String
        locAux = ""
        ' A blank line first separates the closing totals from the last detail line.
        supImprimeLinha(locAux)
        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If

        ' Organ code 99 takes its own branch. There, options 0 and 3 print the unit total, and
        ' only option 0 also prints the department total.
        If Val(mskCdOrgao.Text) = 99 Then
            If optListar(0).Value Then

                ' The department total is printed only when departments are in use and a previous
                ' department (a code above zero) exists.
                If glbUsaDepartamento And (locDepartamentoAnterior > 0) Then

                    ' The label is "Total " plus the caption without its last character, in a
                    ' field five wider than the caption. For example, a 13-character caption
                    ' "Departamento:" gives "Total Departamento", 18 characters in an 18-wide
                    ' field.
                    supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, Len6(lblmskDepartamento.Caption) - 1), Len6(lblmskDepartamento.Caption) + 5, "D", 25)

                    ' Amounts are right-aligned in an 18-character field starting at column 115,
                    ' the same for every total line here.
                    supMontaLinha(locLinha, Format6(TotalDepartamento, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                    supImprimeLinha(locLinha)
                    If glbSaltouPagina <> 0 Then
                        ImprimeCabecalho()
                    End If
                    supImprimeLinha(locLinha)
                End If

                supMontaLinha(locLinha, "Total da Unidade Orçamentária ", 30, "E", 25)
                supMontaLinha(locLinha, Format6(TotalUnidade, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                supImprimeLinha(locLinha)
                If glbSaltouPagina <> 0 Then
                    ImprimeCabecalho()
                End If
                supImprimeLinha(locLinha)

            ElseIf optListar(3).Value Then
                supMontaLinha(locLinha, "Total da Unidade Orçamentária ", 30, "E", 25)
                supMontaLinha(locLinha, Format6(TotalUnidade, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                supImprimeLinha(locLinha)
                If glbSaltouPagina <> 0 Then
                    ImprimeCabecalho()
                End If
                supImprimeLinha(locLinha)
            End If

            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
            End If
            ' The organ total is only built here. It is printed once, after the shared header
            ' check that follows the If block.
            supMontaLinha(locLinha, "Total do Órgão        ", 22, "E", 25)
            supMontaLinha(locLinha, Format6(TotalOrgao, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)

        Else
            ' For other organ codes, option 1 prints only the organ total. Any other option first
            ' prints the department total (when applicable) and the unit total.
            If optListar(1).Value Then

                supMontaLinha(locLinha, "Total do Órgão        ", 22, "E", 25)
                supMontaLinha(locLinha, Format6(TotalOrgao, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
            Else

                If glbUsaDepartamento And (locDepartamentoAnterior > 0) Then

                    supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, Len6(lblmskDepartamento.Caption) - 1), Len6(lblmskDepartamento.Caption) + 5, "D", 25)

                    supMontaLinha(locLinha, Format6(TotalDepartamento, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                    supImprimeLinha(locLinha)
                End If
                supMontaLinha(locLinha, "Total da Unidade Orçamentária ", 30, "E", 25)
                supMontaLinha(locLinha, Format6(TotalUnidade, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
                supImprimeLinha(locLinha)
                If glbSaltouPagina <> 0 Then
                    ImprimeCabecalho()
                End If
                supMontaLinha(locLinha, "Total do Órgão        ", 22, "E", 25)
                supMontaLinha(locLinha, Format6(TotalOrgao, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
            End If
        End If


        ' This is the single print point for the organ total line built in whichever branch ran
        ' above.
        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If
        supImprimeLinha(locLinha)

        ' The grand total is printed only for organ code 99 with option 0, 3 or 1.
        If ((optListar(0).Value Or optListar(3).Value Or optListar(1).Value) And Val(mskCdOrgao.Text) = 99) Then

            ' With fewer than two lines left, the code starts a new page with a header instead of
            ' printing the separator line. This keeps the separator from being split away from the
            ' grand total.
            If glbLinhasRestantes < 2 Then
                supNovaPagina()
                ImprimeCabecalho()
            Else
                supImprimeLinha(locLinha)
            End If
            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
            End If
            supMontaLinha(locLinha, "Total Geral           ", 22, "E", 25)
            supMontaLinha(locLinha, Format6(TotalGeral, "#,###,###,###,##0.00", 0, 0), 18, "D", 115)
            supImprimeLinha(locLinha)
        End If

    End Sub

    ''' <summary>
    ''' Prints one category detail line. First it folds any pending sub-level amount into locValor
    ''' and into the subtotal of the selected report option, and it skips zero amounts. The indent
    ''' and the value column depend on how deep the category code goes.
    ''' </summary>
    Private Sub ImprimeLinha()

        Dim locAux As String
        Dim locTamanhoCategoria As Short
        Dim locCabec As String
        locAux = ""

        Try
            ' Clearing locValorSubNivel and temSubNiveis after the merge stops the same sub-level
            ' amount from being added again on a later call.
            If temSubNiveis Then
                locValor = locValor + locValorSubNivel
                ' Options 0 and 1 both accumulate into subTotalOrcado. Options 2 to 5 each have
                ' their own subtotal.
                If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                    subTotalOrcado = subTotalOrcado + locValorSubNivel
                End If
                If optOpcaoRelatorio(2).Value Then
                    subTotalEmpenhado = subTotalEmpenhado + locValorSubNivel
                End If
                If optOpcaoRelatorio(3).Value Then
                    subTotalPago = subTotalPago + locValorSubNivel
                End If
                If optOpcaoRelatorio(4).Value Then
                    subTotalSaldo = subTotalSaldo + locValorSubNivel
                End If
                If optOpcaoRelatorio(5).Value Then
                    subTotalLiquidado = subTotalLiquidado + locValorSubNivel
                End If
                locValorSubNivel = 0
                temSubNiveis = 0
            End If

            ' A zero amount prints nothing at all, not even the page header. This check runs after
            ' the merge, so a category with only sub-level amounts still prints.
            If locValor = 0 Then
                Exit Sub
            End If

            ' After a page break, the unit line and a two-line column header are printed. When
            ' locidCategoriaDespesa is 3, the header titles the fourth column "Grupo de Natureza"
            ' instead of "Elemento".
            If glbSaltouPagina <> 0 Then

                supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                supImprimeLinha(locLinha)

                If locidCategoriaDespesa = 3 Then
                    locCabec = "                                                                                              Grupo de Natureza           Natureza "
                    supImprimeLinha(locCabec, "<N>")
                    locCabec = "Código             Especificação                                              Desdobramento          da Despesa          da Despesa"
                    supImprimeLinha(locCabec, "<N>")

                Else
                    locCabec = "                                                                                                                          Natureza "
                    supImprimeLinha(locCabec, "<N>")
                    locCabec = "Código             Especificação                                              Desdobramento            Elemento          da Despesa"
                    supImprimeLinha(locCabec, "<N>")

                End If
                supImprimeLinha(locLinha)
            End If

            'Adiciona um espaço antes do sub grupo do Orçamento
            If optListar(2).Value And (snpCategoria("cdCategoriaNivel1").Value = 7 Or snpCategoria("cdCategoriaNivel1").Value = 9) Then
                ' In listing option 2, a blank line is printed before categories whose first level
                ' is 7 or 9.
                locCabec = ""
                supImprimeLinha(locCabec)
            End If
            ' The mask has 12 placeholders and 6 dots, which exactly fills the 18-character code
            ' field at column 1.
            supMontaLinha(locLinha, Format6(locCategoriaPrincipal, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            ' Under option 2, first levels 7 and 9 use the top-level indent of 20 and put the
            ' amount at column 112. Level 9 gets a fixed description instead of the one on the
            ' record.
            If optListar(2).Value And (snpCategoria("cdCategoriaNivel1").Value = 7 Or snpCategoria("cdCategoriaNivel1").Value = 9) Then
                locTamanhoCategoria = 20
                If snpCategoria("cdCategoriaNivel1").Value = 7 Then
                    locAux = snpCategoria("dsCategoria").Value
                Else
                    locAux = "RESERVA DE CONTINGÊNCIA"
                End If
                supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
            Else
                ' Otherwise the deepest level that is above zero sets the indent: level 5 gives
                ' 24, 4 gives 23, 3 gives 22, 2 gives 21 and 1 gives 20. The amount goes to column
                ' 72 for levels 4 and 5, 92 for level 3 and 112 for levels 1 and 2, except that
                ' first level 7 always uses 112.
                If snpCategoria("cdCategoriaNivel5").Value > 0 Then
                    locTamanhoCategoria = 24
                    locAux = snpCategoria("dsCategoria").Value
                    If snpCategoria("cdCategoriaNivel1").Value = 7 Then
                        ' Example: with level 5 nonzero and first level 3, the indent is 24 and
                        ' the amount goes to column 72.
                        supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                    Else
                        supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    End If
                ElseIf snpCategoria("cdCategoriaNivel4").Value > 0 Then
                    locTamanhoCategoria = 23
                    locAux = snpCategoria("dsCategoria").Value
                    If snpCategoria("cdCategoriaNivel1").Value = 7 Then
                        supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                    Else
                        supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 72)
                    End If
                ElseIf snpCategoria("cdCategoriaNivel3").Value > 0 Then
                    locTamanhoCategoria = 22
                    locAux = snpCategoria("dsCategoria").Value
                    If snpCategoria("cdCategoriaNivel1").Value = 7 Then
                        supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                    Else
                        supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 92)
                    End If
                ElseIf snpCategoria("cdCategoriaNivel2").Value > 0 Then
                    locTamanhoCategoria = 21
                    locAux = snpCategoria("dsCategoria").Value
                    supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                ElseIf snpCategoria("cdCategoriaNivel1").Value > 0 Then
                    locTamanhoCategoria = 20
                    locAux = snpCategoria("dsCategoria").Value
                    supMontaLinha(locLinha, Format6(locValor, "#####,###,###,##0.00", 0, 0), 20, "D", 112)
                End If
            End If
            ' The code and amount line is printed with the "<CR>" option before the description is
            ' passed to supWordWrapString. If no level is above zero, locAux is still empty and
            ' locTamanhoCategoria keeps its default of zero.
            supImprimeLinha(locLinha, "<CR>")
            ' The description goes to supWordWrapString with 40 and the indent chosen above.
            supWordWrapString(locAux, 40, locTamanhoCategoria, True)

        Catch ex As Exception
            ' Any error is shown in a critical message box with the translated error and, when Erl
            ' is nonzero, its line. The sub then returns, and amounts already merged above stay in
            ' the subtotals.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeLinha" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the summary on a new page. There is one line per first-level and second-level pair
    ''' from snpResumo, showing the value column of the selected report option. Subtotals are
    ''' printed through listaSubTotalResumo, and the grand total comes last.
    ''' </summary>
    Private Sub ListaResumo()
        Dim locAux As Object
        Try

            ' The first record's first level is read before the loop to seed the group key, so
            ' snpResumo must already be on a record.
            locNivel1 = snpResumo("CategoriaNivel1").Value

            locAux = 0
            supNovaPagina()
            locLinha = String6(132, " ")

            supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
            supImprimeLinha(locLinha)

            ' The loop runs with locAux from 0 through 12, so locLinha is printed 13 times here
            ' and once more on the next line.
            While locAux <= 12
                supImprimeLinha(locLinha)
                locAux = locAux + 1
            End While
            supImprimeLinha(locLinha)

            supMontaLinha(locLinha, "R e s u m o", 15, "E", 40)
            supImprimeLinha(locLinha)
            locLinha = String6(132, " ")
            supImprimeLinha(locLinha)
            supImprimeLinha(locLinha)

            ' The correction recordset is rewound only when it exists and has rows. It is then
            ' consumed in step with snpResumo, so both must come in the same order of first and
            ' second level.
            If Not (snpDespesaCorrecao Is Nothing) Then

                If snpDespesaCorrecao.RecordCount > 0 Then
                    snpDespesaCorrecao.MoveFirst()
                End If
            End If

            While Not snpResumo.EOF
                If glbRelatorioCancelado Then
                    Exit While
                End If

                ' A change of first level prints the previous group's subtotal before the new row.
                ' The call after the loop prints the last group.
                If locNivel1 <> snpResumo("CategoriaNivel1").Value Then
                    listaSubTotalResumo()
                End If

                locLinha = String6(132, " ")
                ' Only the first two levels are passed to funBuscaCatEconomica; the deeper levels
                ' are zero.
                locDsCatEconomica = funBuscaCatEconomica(snpResumo("CategoriaNivel1").Value, snpResumo("CategoriaNivel2").Value, 0, 0, 0, 0, 0, 0, False, #12/30/1899#, 0, False)

                ' With no description, first levels 7 and 9 get fixed labels and every other code
                ' prints "Não Cadastrado". The pairs 7/7 and 9/9 also get the fixed labels even
                ' when a description exists.
                If locDsCatEconomica = "" Then
                    If snpResumo("CategoriaNivel1").Value = 7 Then
                        supMontaLinha(locLinha, "RESERVA ORÇAMENTÁRIA DO RPPS", 37, "E", 30)
                    ElseIf snpResumo("CategoriaNivel1").Value = 9 Then
                        supMontaLinha(locLinha, "RESERVA DE CONTINGÊNCIA", 37, "E", 30)
                    Else
                        supMontaLinha(locLinha, "Não Cadastrado", 37, "E", 30)
                    End If
                ElseIf snpResumo("CategoriaNivel1").Value = 7 And snpResumo("CategoriaNivel2").Value = 7 Then
                    supMontaLinha(locLinha, "RESERVA ORÇAMENTÁRIA DO RPPS", 37, "E", 30)
                ElseIf snpResumo("CategoriaNivel1").Value = 9 And snpResumo("CategoriaNivel2").Value = 9 Then
                    supMontaLinha(locLinha, "RESERVA DE CONTINGÊNCIA", 37, "E", 30)
                Else
                    ' Other descriptions are cut to their first 40 characters and printed at
                    ' column 30.
                    supMontaLinha(locLinha, Mid(locDsCatEconomica, 1, 40), 40, "E", 30)
                End If

                ' Options 0 and 1 print the budgeted value. Option 0 subtracts every consecutive
                ' correction row with the same first and second level. For example, a budgeted
                ' 1000 with corrections of 100, 50 and null prints 850, because a null correction
                ' counts as 0.
                If optOpcaoRelatorio(0).Value Or optOpcaoRelatorio(1).Value Then
                    locVlCorrecao = 0
                    If Not (IsNull(snpResumo("ValorOrcado").Value)) Then
                        locVlCorrecao = snpResumo("ValorOrcado").Value
                        If optOpcaoRelatorio(0).Value AndAlso Not (snpDespesaCorrecao.EOF) Then
                            ' The loop stops at the first correction row with a different pair, or
                            ' at the end of the corrections. That row is left for the next summary
                            ' line.
                            Do Until snpDespesaCorrecao("Nivel1").Value <> snpResumo("CategoriaNivel1").Value _
                                    Or snpDespesaCorrecao("Nivel2").Value <> snpResumo("CategoriaNivel2").Value
                                locVlCorrecao = locVlCorrecao - If(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                                snpDespesaCorrecao.MoveNext()
                                If snpDespesaCorrecao.EOF Then
                                    Exit Do
                                End If
                            Loop
                        End If
                        supMontaLinha(locLinha, Format6(locVlCorrecao, "#####,###,###,##0.00", 0, 0), 20, "D", 70)
                        ' Only the corrected value goes into locSubTotal. A null budgeted value
                        ' prints no amount and adds nothing.
                        locSubTotal = locSubTotal + locVlCorrecao
                    End If
                ElseIf optOpcaoRelatorio(2).Value Then
                    If Not (IsNull(snpResumo("ValorEmpenhado").Value)) Then
                        supMontaLinha(locLinha, Format6(snpResumo("ValorEmpenhado").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 70)
                        locSubTotal = locSubTotal + snpResumo("ValorEmpenhado").Value
                    End If
                ElseIf optOpcaoRelatorio(3).Value Then
                    If Not (IsNull(snpResumo("ValorPago").Value)) Then
                        supMontaLinha(locLinha, Format6(snpResumo("ValorPago").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 70)
                        locSubTotal = locSubTotal + snpResumo("ValorPago").Value
                    End If
                ElseIf optOpcaoRelatorio(4).Value Then
                    If Not (IsNull(snpResumo("saldodespesa").Value)) Then
                        supMontaLinha(locLinha, Format6(snpResumo("saldodespesa").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 70)
                        locSubTotal = locSubTotal + snpResumo("saldodespesa").Value
                    End If
                ElseIf optOpcaoRelatorio(5).Value Then
                    If Not (IsNull(snpResumo("ValorLiquidado").Value)) Then
                        supMontaLinha(locLinha, Format6(snpResumo("ValorLiquidado").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 70)
                        locSubTotal = locSubTotal + snpResumo("ValorLiquidado").Value
                    End If
                End If
                supImprimeLinha(locLinha)
                snpResumo.MoveNext()
            End While
            listaSubTotalResumo()

            locLinha = String6(132, " ")
            supImprimeLinha(locLinha)
            ' The 20-dash rule lines up with the 20-wide value column at 70.
            supMontaLinha(locLinha, "--------------------", 20, "D", 70)
            supImprimeLinha(locLinha)
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "T o t a l    G e r a l", 30, "E", 40)
            ' locTotalGeral is printed as it stands; this method does not add to it.
            supMontaLinha(locLinha, Format6(locTotalGeral, "#####,###,###,##0.00", 0, 0), 20, "D", 70)
            supImprimeLinha(locLinha)

        Catch ex As Exception
            ' Errors are reported the same way as in ImprimeLinha. Lines printed before the error
            ' stay printed.
            supSMsgBox("O seguinte erro aconteceu na Sub: ListaResumo" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub
End Class

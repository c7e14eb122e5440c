' Writes the closing block of the current-operations section of a revenue-versus-expense statement
' into a spreadsheet, with revenue in columns 1 to 4 and expense in columns 5 to 8. TotalCorrente
' reads and updates running totals and flags held by the form. It prints the subtotal, surplus or
' deficit, and totals rows, and it depends on how far the snpRelatorio and snpDespesa recordsets
' have already been read. All amounts here go through SubImprimeCelulaNumericoDecimal, so they
' share one number format. When chkPercentual is unchecked, columns 3-4 and 7-8 are merged into
' one value cell per side; when it is checked, columns 4 and 8 hold percentages instead.
Imports SULibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Ends the current section by balancing revenue and expense. Any surplus is added to the
    ''' expense side and any deficit to the revenue side, so the printed totals match. It also sets
    ''' totals and flags that later report code reads.
    ''' </summary>
    Private Sub TotalCorrente()

        Try

            ' Without percentages, the value column and the unused percentage column are merged so
            ' each amount spans both cells of the row being closed.
            If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
            End If

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

            supXLSPulaLinha(1, locLinhaXLS)

            ' Only in percentage mode is a separate sum row printed, with each side's share of
            ' locTotalReceita. For example, revenue 800 plus intra 200 against a total of 4000
            ' gives 25 in column 4, and expense 600 gives 15 in column 8.
            If chkPercentual.Value = CheckBoxConstants.VbChecked Then
                supXLSImprimeCelula("Soma ...................", locLinhaXLS, 1, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlReceita + locTotalRecCorIntra)
                supXLSImprimeCelula("Soma ...................", locLinhaXLS, 5, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)
                ' locTotalDespesa is copied here only in percentage mode; the unchecked path
                ' leaves it unchanged.
                locTotalDespesa = locVlDespesa
                ' Both operands are tested so that a zero total never reaches the division, and a
                ' zero amount prints 0 directly.
                If (locVlReceita + locTotalRecCorIntra <> 0) And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, ((locVlReceita + locTotalRecCorIntra) / locTotalReceita) * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
                End If
                If locVlDespesa <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, (locVlDespesa / locTotalReceita) * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)
            End If

            ' From here on both modes run the same way. The zeroed locVlCalculo and locVlCalculo1
            ' hold the difference found below.
            locImpTotalCorrente = True
            locVlCalculo = 0
            locVlCalculo1 = 0
            ' locLinha is reset to a blank line of 132 spaces.
            locLinha = Space(132)
            ' The current revenue is stored before intra-budget revenue is folded in, so
            ' locTotalRecCorrente excludes it while locVlReceita includes it from the next line
            ' on.
            locTotalRecCorrente = locVlReceita
            locVlReceita += locTotalRecCorIntra
            locTotalDespCorrente = locVlDespesa

            ' Surplus case. For example, revenue 1000 against expense 700 prints 300 on the
            ' expense side. Expense then becomes 1000, so the totals row shows equal sides.
            If locVlReceita > locVlDespesa Then
                locVlCalculo = locVlReceita - locVlDespesa
                supXLSImprimeCelula(" Superávit", locLinhaXLS, 5, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlCalculo)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                ' Adding the surplus to expense balances the two totals; clearing locVlCalculo
                ' afterwards keeps the difference out of later checks.
                locVlDespesa += locVlCalculo
                locVlCalculo = 0
            ElseIf locVlReceita < locVlDespesa Then
                locVlCalculo1 = locVlDespesa - locVlReceita
                supXLSImprimeCelula(" Déficit", locLinhaXLS, 1, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlCalculo1)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                locVlReceita += locVlCalculo1
                locVlCalculo1 = 0
            End If

            ' The intra-budget header applies only from movement year 2007 on, and only when the
            ' UG code is below 9000 or intra is checked. Val returns 0 for empty or non-numeric
            ' text, so such a code passes the first test.
            If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = CheckBoxConstants.VbChecked) Then
                ' A category of "7" is left as it is. Otherwise, an exhausted recordset marks the
                ' end with "99", and a current record at level-1 category 2 while the category is
                ' still "1" moves it to "9".
                If locCatReceita <> "7" Then
                    If snpRelatorio.EOF Then
                        locCatReceita = "99"
                    ElseIf snpRelatorio("cdCategoriaNivel1").Value = 2 And locCatReceita = "1" Then
                        locCatReceita = "9"
                    End If
                End If

                ' locImpCorIntra ensures the intra-budget header pair is written at most once,
                ' even if this method runs again with the category still at "9" or "99".
                If (locCatReceita = "9" Or locCatReceita = "99") And locImpCorIntra = False Then
                    locImpCorIntra = True

                    supXLSImprimeCelula("Receitas Correntes Intraorçamentárias", locLinhaXLS, 1, "E")
                    supXLSImprimeCelula("Despesas Correntes Intraorçamentárias", locLinhaXLS, 5, "E")

                    If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                        supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                        supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                    End If
                    supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                    supXLSPulaLinha(1, locLinhaXLS)
                End If
            End If

            ' The totals row shows the balanced revenue and expense, already adjusted for surplus
            ' or deficit. It is followed by a second bordered row with no text.
            supXLSImprimeCelula(" Totais ..................", locLinhaXLS, 1, "E")
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlReceita)
            supXLSImprimeCelula(" Totais ..................", locLinhaXLS, 5, "E")
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)

            If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
            End If
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

            supXLSPulaLinha(1, locLinhaXLS)

            If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
            End If
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

            supXLSPulaLinha(1, locLinhaXLS)

            ' Prints a closing deficit row on the expense side, or a surplus row on the revenue
            ' side, when the matching difference value is nonzero.
            If locVlCalculo1 <> 0 Then
                supXLSImprimeCelula(" Déficit Orçamento Corrente", locLinhaXLS, 5, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlCalculo1)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)
            ElseIf locVlCalculo <> 0 Then
                supXLSImprimeCelula(" Superávit Orçamento Corrente", locLinhaXLS, 1, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlCalculo)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTECONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)
            End If

            ' The final totals row is written only after both recordsets are exhausted.
            ' locImprimiuTotal keeps it from being written a second time.
            If snpRelatorio.EOF And snpDespesa.EOF And locImprimiuTotal = False Then
                supXLSImprimeCelula("Totais ..................", locLinhaXLS, 1, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlReceita)
                supXLSImprimeCelula("Totais ..................", locLinhaXLS, 5, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)

                If chkPercentual.Value = CheckBoxConstants.VbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0, False)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8, 0, False)
                End If
                ' Unlike the other rows, this one uses the complete outer border, which visually
                ' closes the report.
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_COMPLETA, -4138, 0, XL_BORDAINTERNA.XL_BORDA_SEMCONTORNO, -4138, 0, enuIndiceCores.X, enuIndiceCores.X)

                supXLSPulaLinha(1, locLinhaXLS)

                locImprimiuTotal = True
            End If

        Catch ex As Exception
            ' The error is shown instead of rethrown, so the report goes on. Any totals, flags or
            ' rows already changed before the failure stay as they are. Erl is appended only when
            ' it reports a line.
            supSMsgBox("O seguinte erro aconteceu na Sub: TotalCorrente" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one decimal amount at the given row and column with the decimal number format. It
    ''' passes alignment code "D", while text labels in this file use "E", so all amounts are laid
    ''' out the same way.
    ''' </summary>
    Private Sub SubImprimeCelulaNumericoDecimal(parLinha As Integer, parColuna As Short, parValor As Decimal)

        supXLSImprimeCelula(parValor, parLinha, parColuna, "D", 0, 0, "", enuIndiceCores.X, enuIndiceCores.X, "", XL_FORMATO.XL_FORMATONUMERODECIMAL)

    End Sub

End Class

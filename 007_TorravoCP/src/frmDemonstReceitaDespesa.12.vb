' Writes the closing summary block of the revenue/expense statement into the spreadsheet, starting
' at the current row `locLinhaXLS` and advancing it one row at a time with `supXLSPulaLinha`. It
' reads totals held in form-level fields (current, capital and intra-budget revenue and expense,
' contingency reserve, overall revenue), so those fields must be filled before `TotalGeral` is
' called. The `chkPercentual` box decides the layout: when checked, columns 4 and 8 hold each
' value as a percentage of `locTotalReceita`, and when unchecked, columns 3–4 and 7–8 are merged
' instead. It then balances the two sides with a surplus or deficit row and writes the bordered
' grand totals.
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports SUXL
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports VBA
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSULIB
Imports SULibrary.FRMSULib
Imports SulibSIAFI.modSIAFI
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports AutoMapper

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

#Region "Subs Privadas"
    Private Sub TotalGeral()
        On Error GoTo trataerro

        ' Records the row where the summary starts in `locLinhaQuebraXLS`. `CShort` raises an
        ' overflow above 32767, which sends control to `trataerro`.
        locLinhaQuebraXLS = CShort(locLinhaXLS)

        ' Three blank spacer rows come first. Each is merged across 8 columns without percentages,
        ' or across 7 with them.
        If chkPercentual.Value = vbUnchecked Then
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        End If

        supXLSPulaLinha(1, locLinhaXLS)

        If chkPercentual.Value = vbUnchecked Then
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        End If

        supXLSPulaLinha(1, locLinhaXLS)

        If chkPercentual.Value = vbUnchecked Then
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 7)
        End If

        supXLSPulaLinha(1, locLinhaXLS)


        ' Header row: "Resumo" over columns 1–2, revenue over 3–4 and expense over 5–6. Columns 4
        ' and 8 get a "%" caption only in percentage mode; otherwise they are merged into the
        ' value column beside them.
        supXLSImprimeCelula("Resumo", locLinhaXLS, 1)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        supXLSImprimeCelula("Receita", locLinhaXLS, 3, "C")

        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
            supXLSImprimeCelula("%", locLinhaXLS, 4, "C")
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
        End If

        supXLSImprimeCelula("Despesa", locLinhaXLS, 5, "C")
        supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)

        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
            supXLSImprimeCelula("%", locLinhaXLS, 8, "C")
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8)

        supXLSPulaLinha(1, locLinhaXLS)

        ' Empty row under the header, merged the same way as the data rows and closed with a
        ' bottom border only.
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)
        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)
        supXLSPulaLinha(1, locLinhaXLS)

        supXLSImprimeCelula("Receitas Correntes", locLinhaXLS, 1)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locTotalRecCorrente)
        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' Each percentage is the item divided by `locTotalReceita`, times 100. For example,
            ' 250 of current revenue out of 1000 total prints 25. The zero test on
            ' `locTotalReceita` avoids a division by zero, and 0 is printed instead.
            If locTotalRecCorrente <> 0 And locTotalReceita <> 0 Then
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, (locTotalRecCorrente / locTotalReceita) * 100)
            Else
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
            End If
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
        End If

        'Total Despesa
        supXLSImprimeCelula("Despesas Correntes", locLinhaXLS, 5)
        supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)
        'desconta das despesas correntes o valor do credor UG que dá baixa nas RPPs de Entidades do mesmo orçamento
        'a partirr do exercicio de 2007

        If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
            '--transferidas com exercicio menor que 2007 não serão desconsideradas do cáluclo da despesa corrente
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDespCorrente - locTotalDesCorIntra)
        Else
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDespCorrente)
        End If

        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The percentage here is always taken on the net amount (`locTotalDespCorrente −
            ' locTotalDesCorIntra`), whichever value column 7 received above.
            If (locTotalDespCorrente - locTotalDesCorIntra) <> 0 And locTotalReceita <> 0 Then
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, ((locTotalDespCorrente - locTotalDesCorIntra) / locTotalReceita) * 100)
            Else
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
            End If
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)
        supXLSPulaLinha(1, locLinhaXLS)

        ' The intra-budget current rows use the same condition as the net subtraction above, so
        ' they appear exactly when that deduction was made. Revenue and expense share one
        ' spreadsheet row.
        If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then

            supXLSImprimeCelula("Receitas Correntes Intraorçamentária", locLinhaXLS, 1)
            supXLSImprimeCelula("Despesas Correntes Intraorçamentária", locLinhaXLS, 5)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)

            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locTotalRecCorIntra)
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDesCorIntra)

            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If locTotalRecCorIntra <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, (locTotalRecCorIntra / locTotalReceita) * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
                End If

                If locTotalDesCorIntra <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, (locTotalDesCorIntra / locTotalReceita) * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                End If
            Else
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)

            supXLSPulaLinha(1, locLinhaXLS)
        End If
        'capital 
        supXLSImprimeCelula("Receitas de Capital", locLinhaXLS, 1)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        ' Capital rows follow the same pattern as the current rows: revenue in column 3 and its
        ' percentage in column 4.
        SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locTotalRecCapital)

        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
            If locTotalRecCapital <> 0 And locTotalReceita <> 0 Then
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, (locTotalRecCapital / locTotalReceita) * 100)
            Else
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
            End If
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
        End If

        supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 5)
        supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)
        'desconta das despesas de capital o valor do credor UG que dá baixa nas RPPs de Entidades do mesmo orçamento
        'a partirr do exercicio de 2007

        If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then
            '--transferidas com exercicio menor que 2007 não serão desconsideradas do cáluclo da despesa capital
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDespCapital - locTotalDesCapIntra)
        Else
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locTotalDespCapital)
        End If

        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' Like the current-expense percentage, this one is computed on the net capital amount.
            If locTotalDespCapital - locTotalDesCapIntra <> 0 And locTotalReceita <> 0 Then
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, ((locTotalDespCapital - locTotalDesCapIntra) / locTotalReceita) * 100)
            Else
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
            End If
        Else
            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)

        supXLSPulaLinha(1, locLinhaXLS)

        ' Intra-budget capital rows appear under the same condition as the capital net
        ' subtraction.
        If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then

            supXLSImprimeCelula("Receitas de Capital Intraorçamentária", locLinhaXLS, 1)
            supXLSImprimeCelula("Despesas de Capital Intraorçamentária", locLinhaXLS, 5)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)

            'com valor
            supXLSImprimeCelula(locTotalRecCapIntra, locLinhaXLS, 3, "D", , , , , , , XL_FORMATO.XL_FORMATO_VALOR)

            supXLSImprimeCelula(locTotalDesCapIntra, locLinhaXLS, 7, "D", , , , , , , XL_FORMATO.XL_FORMATO_VALOR)

            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If locTotalRecCapIntra <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, (locTotalRecCapIntra / locTotalReceita) * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 4, 0)
                End If

                If locTotalDesCapIntra <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, (locTotalDesCapIntra / locTotalReceita) * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                End If

            Else
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)

            supXLSPulaLinha(1, locLinhaXLS)

        End If
        'RESERVA DE CONTINGENCIA
        If locvlReservaCont > 0 Then
            supXLSImprimeCelula("Reserva de Contingência", locLinhaXLS, 5)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)

            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locvlReservaCont)

            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If locvlReservaCont <> 0 And locTotalReceita <> 0 Then
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, (locvlReservaCont / locTotalReceita) * 100)
                Else
                    SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                End If
            Else
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)
            supXLSPulaLinha(1, locLinhaXLS)

        End If

        ' Revenue for balancing includes the intra-budget revenue totals. Expense is the gross
        ' current plus capital expense plus the reserve, without subtracting the intra-budget
        ' amounts.
        locVlReceita = locTotalRecCorrente + locTotalRecCapital + locTotalRecCorIntra + locTotalRecCapIntra

        locVlDespesa = locTotalDespCorrente + locTotalDespCapital + locvlReservaCont

        ' Surplus case: the difference goes in the expense column, and expense is raised by it so
        ' both totals match. For example, revenue 1000 and expense 900 print a surplus of 100, and
        ' both totals become 1000.
        If locVlReceita > locVlDespesa Then
            locVlCalculo = locVlReceita - locVlDespesa
            supXLSImprimeCelula("Superávit", locLinhaXLS, 5)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)
            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlCalculo)
            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)
            supXLSPulaLinha(1, locLinhaXLS)
            locVlDespesa += locVlCalculo
        ElseIf locVlReceita < locVlDespesa Then
            locVlCalculo1 = locVlDespesa - locVlReceita

            supXLSImprimeCelula("Déficit", locLinhaXLS, 1)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)

            SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlCalculo1)
            If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)

                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)
            supXLSPulaLinha(1, locLinhaXLS)
            locVlReceita += locVlCalculo1
        End If


        ' Blank separator row before the totals, merged like the data rows and closed with a
        ' bottom border.
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)
        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_SOMENTE_BAIXO)
        supXLSPulaLinha(1, locLinhaXLS)

        ' Final totals row. After the surplus or deficit adjustment, `locVlReceita` and
        ' `locVlDespesa` are equal whenever one of those rows was written. This row alone gets
        ' borders on all sides.
        supXLSImprimeCelula("Total .......................", locLinhaXLS, 1)
        supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
        SubImprimeCelulaNumericoDecimal(locLinhaXLS, 3, locVlReceita)

        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
        End If

        supXLSImprimeCelula("Total .......................", locLinhaXLS, 5)
        supXLSAgrupaCelulas(locLinhaXLS, 5, locLinhaXLS, 6)
        SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locVlDespesa)

        If chkPercentual.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
        End If

        supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.XL_BORDA_TODOS)
        supXLSPulaLinha(1, locLinhaXLS)

        Exit Sub

' Any runtime error in the routine shows a critical message with the routine name and the
' translated error text. `Erl` is appended only when it is greater than zero, and the spreadsheet
' is left as far as it had been written.
trataerro:
        supSMsgBox("O seguinte erro aconteceu na Sub: " & "TotalGeral" & vbNewLine & vbNewLine & vbNewLine & _
       supRetornaErroTraduzido(Err) & _
       IIf(Erl > 0, vbNewLine + "Linha: " & Erl, ""), vbCritical)
    End Sub

#End Region

End Class

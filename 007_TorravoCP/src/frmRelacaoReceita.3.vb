' Prints the total lines of a fixed-width revenue report. It covers the grand total of deductions,
' each deduction group's subtotal and each funding source's total. Each method first either starts
' a new page with the header or prints a spacer line. It then places formatted amounts into the
' shared 200-character buffer locLinha with modSUPRINT.supMontaLinha, prints the buffer and resets
' it to spaces. The amount columns sit at 50, 70, 90 and 110 plus locTamanhoCategoria. locMensal
' decides whether a day column comes first, and chkListarRestituicao adds a second row of
' restitution figures. ImprimeTotalDeducoes zeroes the group accumulators it prints, so every call
' closes one group, and ImprimeTotalFonteRecurso leaves locRedutora at 0.
Imports Microsoft.Office.Interop.Excel
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SUControls

Partial Public Class frmRelacaoReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the grand total of deductions as one or two rows, chosen by the deduction setting,
    ''' optOpcao(2), chkListarRestituicao and locMensal. It reads the report-wide totals and resets
    ''' none of them.
    ''' </summary>
    Private Sub ImprimeTotalGeralDeducoes()
        ' With fewer than 4 lines left, the separator and up to two total rows would not fit on
        ' the page. The code sends character 12 (the ASCII form feed) to start a new page and
        ' reprints the header. The buffer is reset first so the form feed is not followed by stale
        ' text.
        If modSUPRINT.glbLinhasRestantes < 4 Then
            modSUPRINT.supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
            ImprimeCabecalho()
        Else
            ' Prints the current buffer as a spacer. Every print step in this file resets locLinha
            ' to 200 spaces afterwards, so here it normally comes out as a blank line.
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
        End If

        ' The label goes only on the first row. The rows that follow carry amounts only, so they
        ' line up under the same columns.
        modSUPRINT.supMontaLinha(locLinha, "Total Geral Deduções ........", 40, "E", 8)
        ' "And" is not short-circuiting, so optOpcao(2).Value is read even when deductions are not
        ' in use. In the deduction mode this prints two rows: day, month and year totals, then the
        ' matching restitution totals. Both rows use the same three column positions.
        If modConstantesGerais.glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(2).Value Then
            ' Amount columns move right with locTamanhoCategoria. For example, a value of 10 puts
            ' the fields at columns 60, 80 and 100, each 20 characters wide.
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoMes, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoAno, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoRestDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoRestPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoRestAno, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
        Else
            ' When restitutions are listed, two rows are printed: the deduction totals, then the
            ' restitution totals.
            If chkListarRestituicao.Value = 1 Then
                ' A nonzero locMensal adds the day figure at column 50 and moves the month, year
                ' and reversal figures to 70, 90 and 110. When locMensal is zero, the day figure
                ' is dropped and the other three start at 50.
                If locMensal <> 0 Then
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoMes, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoAno, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoEstMes, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
                Else
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoMes, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoAno, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoEstMes, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                End If
                modSUPRINT.supImprimeLinha(locLinha, "")
                locLinha = VBLibrary.VB6Methods.String6(200, " ")
                ' The restitution row skips the year slot. With locMensal nonzero, column 90 stays
                ' blank so the reversal-of-restitution figure lines up under column 110. Without
                ' it, column 70 stays blank and the figure lands at 90.
                If locMensal <> 0 Then
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoRestDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoRestPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoEstRestPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
                Else
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoRestPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalDeducaoEstRestPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                End If
                modSUPRINT.supImprimeLinha(locLinha, "")
                locLinha = VBLibrary.VB6Methods.String6(200, " ")
            Else
                ' Without restitutions, the grand total prints the R accumulators instead of the
                ' TotalDeducao fields. It uses the same day, month, year and reversal layout.
                If locMensal <> 0 Then
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoDiaR, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAnoR, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
                Else
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAnoR, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                End If
                modSUPRINT.supImprimeLinha(locLinha, "")
                locLinha = VBLibrary.VB6Methods.String6(200, " ")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes one deduction group. It prints the group's totals from either the R or the Ded
    ''' accumulators, then zeroes them so the next group starts from zero. When restitutions are
    ''' listed, it also prints and zeroes a second row.
    ''' </summary>
    Private Sub ImprimeTotalDeducoes()
        ' Needs 6 free lines, not 4, before breaking the page. The spacer and the one or two rows
        ' of this method use fewer than that.
        If modSUPRINT.glbLinhasRestantes < 6 Then
            modSUPRINT.supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
            ImprimeCabecalho()
        Else
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
        End If

        ' The first row is labelled "Subtotal" only when deductions are in use and optOpcao(1) is
        ' selected. Every other case uses "Total de Deduções".
        If modConstantesGerais.glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(1).Value Then
            modSUPRINT.supMontaLinha(locLinha, "Subtotal .................", 26, "E", 8)
        Else
            modSUPRINT.supMontaLinha(locLinha, "Total de Deduções ........", 26, "E", 8)
        End If
        ' locContaRedutora = 2 selects the R accumulator set. Any other value selects the Ded set,
        ' printed in the same column layout.
        If locContaRedutora = 2 Then
            ' A nonzero locMensal gives four figures at 50, 70, 90 and 110: day, month, year and
            ' reversal. Zero drops the day figure and shifts the rest left by 20.
            If locMensal <> 0 Then
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoDiaR, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAnoR, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
            Else
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAnoR, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMesR, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            End If
        Else
            If locMensal <> 0 Then
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoDiaDed, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMesDed, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAnoDed, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMesDed, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
            Else
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMesDed, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAnoDed, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMesDed, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            End If
        End If
        ' After the first row is printed, both the R and the Ded arrecadado/estornado accumulators
        ' are cleared, whichever set was shown. A group's figures therefore never leak into the
        ' next group's subtotal.
        modSUPRINT.supImprimeLinha(locLinha, "")
        locLinha = VBLibrary.VB6Methods.String6(200, " ")
        TotalArrecadadoDiaR = 0
        TotalArrecadadoMesR = 0
        TotalArrecadadoAnoR = 0
        TotalEstornadoMesR = 0
        TotalArrecadadoDiaDed = 0
        TotalArrecadadoMesDed = 0
        TotalArrecadadoAnoDed = 0
        TotalEstornadoMesDed = 0

        ' The restitution row follows the same locContaRedutora and locMensal choices as the first
        ' row. Unlike the step above, only the restitution set that was actually printed is
        ' zeroed.
        If chkListarRestituicao.Value = 1 Then
            If locContaRedutora = 2 Then
                If locMensal <> 0 Then
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoDiaR, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoPeriodoR, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoLiqAnoR, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstRestNoPeriodoR, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
                Else
                    ' In the layout without locMensal, the period restitution, the net year amount
                    ' and the period reversal of restitution fill columns 50, 70 and 90.
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoPeriodoR, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoLiqAnoR, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstRestNoPeriodoR, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                End If
                ' Zeroes the R restitution totals immediately after they are placed in the buffer.
                ' The values are already formatted into locLinha, so the print below is
                ' unaffected.
                TotalRestituidoNoDiaR = 0 : TotalRestituidoNoPeriodoR = 0 : TotalArrecadadoLiqAnoR = 0 : TotalEstRestNoPeriodoR = 0
            Else
                If locMensal <> 0 Then
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoDiaDed, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoPeriodoDed, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoLiqAnoDed, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstRestNoPeriodoDed, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
                Else
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoPeriodoDed, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoLiqAnoDed, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                    modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstRestNoPeriodoDed, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                End If
                TotalRestituidoNoDiaDed = 0 : TotalRestituidoNoPeriodoDed = 0 : TotalArrecadadoLiqAnoDed = 0 : TotalEstRestNoPeriodoDed = 0
            End If
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
        End If
    End Sub

    ''' <summary>
    ''' Prints the total for one funding source from the TotalArrecadado, TotalEstornado and
    ''' TotalRestituido fields, then leaves locRedutora at 0. It resets none of the amount fields
    ''' itself.
    ''' </summary>
    Private Sub ImprimeTotalFonteRecurso()
        ' Uses the same 6-line threshold as the group subtotal before forcing a new page and
        ' header.
        If modSUPRINT.glbLinhasRestantes < 6 Then
            modSUPRINT.supImprimeLinha(VBLibrary.VB6VariantMethods.Chr6(CShort(12)), "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
            ImprimeCabecalho()
        Else
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
        End If

        modSUPRINT.supMontaLinha(locLinha, "Total da Fonte de Recurso", 42, "E", 8)
        ' In the deduction mode with optOpcao(2), the first row holds the day, month and year
        ' collected. The restitution row built next carries day, period and year restitutions,
        ' plus the net year amount at column 110. That second row is printed by the common print
        ' step after the If.
        If modConstantesGerais.glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(2).Value Then
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoAno, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
        Else
            ' Outside that mode, locMensal chooses between four figures starting at 50 (day,
            ' month, year, reversal) and three starting at 50 (month, year, reversal).
            If locMensal <> 0 Then
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMes, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
            Else
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstornadoMes, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            End If
        End If
        ' Prints whichever row was last built: the single total row, or the restitution row of the
        ' deduction mode.
        modSUPRINT.supImprimeLinha(locLinha, "")
        locLinha = VBLibrary.VB6Methods.String6(200, " ")
        ' When restitutions are listed, another row is added with the restitutions, the net year
        ' amount and the period reversal of restitutions. It uses the same locMensal layout as the
        ' grand total.
        If chkListarRestituicao.Value = 1 Then
            If locMensal <> 0 Then
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoDia, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstRestNoPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(110 + locTamanhoCategoria))
            Else
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(50 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00"), 20, "D", CShort(70 + locTamanhoCategoria))
                modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(TotalEstRestNoPeriodo, "#####,###,###,##0.00"), 20, "D", CShort(90 + locTamanhoCategoria))
            End If
            modSUPRINT.supImprimeLinha(locLinha, "")
            locLinha = VBLibrary.VB6Methods.String6(200, " ")
        End If
        ' Clears locRedutora once the source total has been printed, so the method always exits
        ' with it at 0.
        locRedutora = 0
    End Sub

End Class

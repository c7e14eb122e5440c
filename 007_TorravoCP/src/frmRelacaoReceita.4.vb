' Builds and prints the total rows of the revenue listing in the 200-character line buffer
' locLinha. Each step fills the buffer with supMontaLinha, flushes it with supImprimeLinha, then
' resets it to spaces. ImprimeTotalLiquidoFonteRecurso closes one fonte de recurso group, clears
' that group's accumulators and, if records remain, opens the next group.
' ImprimeTotalReceitaArrecadada prints the same group accumulators without clearing them, and
' ImprimeTotalReceitaLiquida prints the grand totals held in the fields ending in G. All three
' pick their layout from glbidDeducaoReceita with optOpcao(1) or optOpcao(2), the locMensal flag
' and the chkListarRestituicao checkbox.
Imports SULibrary.modMensagens
Imports SULibrary.Utils
Imports SULibrary.modSUPRINT
Imports SULibrary.SugesWin
Imports VBLibrary
Imports SULibrary.daoCadastros
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.CP

Partial Public Class frmRelacaoReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the closing rows of one fonte de recurso group and resets that group's running totals
    ''' so the next group sums from zero. It expects snpRelatorio to already sit on the first record
    ''' of the following group, because it reads that record's cdFonteRecurso to print the next
    ''' group's header.
    ''' </summary>
    Private Sub ImprimeTotalLiquidoFonteRecurso()


        ' With fewer than 5 lines left on the page, a form feed (character 12) ends the page and
        ' ImprimeCabecalho reprints the heading. Otherwise the current buffer is printed as a
        ' separating line.
        If glbLinhasRestantes < 5 Then
            supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            locLinha = VB6Methods.String6(200, " ")
            Call ImprimeCabecalho()
        Else
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")
        End If

        ' In deduction mode with option 1, a deductions row is printed ahead of the liquid-total
        ' row built further down.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(1).Value Then
            ' The row is skipped when all four FR accumulators are zero, so a group without
            ' deductions prints no empty deductions row; the accumulators are cleared either way
            ' just below.
            If (TotalArrecadadoFRDia <> 0 Or TotalArrecadadoFRPeriodo <> 0 Or TotalArrecadadoFRAno <> 0 Or TotalEstornadoFRPeriodo <> 0) Then
                supMontaLinha(locLinha, "Total de Deduções ........", 26, "E", 8)
                ' Amounts use the format #####,###,###,##0.00 in 20-character fields starting at
                ' 50, 70, 90 and 110 plus locTamanhoCategoria. With locTamanhoCategoria = 12 they
                ' start at 62, 82, 102 and 122, so a wider category column shifts every amount
                ' right.
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoFRDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoFRPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoFRAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstornadoFRPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
                supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(200, " ")
            End If

            ' These FR totals are cleared only inside this branch; outside deduction mode with
            ' option 1 they keep whatever they hold.
            TotalArrecadadoFRDia = 0
            TotalArrecadadoFRPeriodo = 0
            TotalArrecadadoFRAno = 0
            TotalEstornadoFRPeriodo = 0
        End If

        ' Option 2 in deduction mode splits the group total over two lines: first the collected
        ' amounts for day, month and year, then the restituted amounts with TotalArrecadadoLiqAno
        ' in the fourth field. The second line stays in locLinha and is flushed by the common
        ' print below.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(2).Value Then
            supMontaLinha(locLinha, "Total da Receita Fonte de Recurso", 42, "E", 8)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")

            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
        Else
            supMontaLinha(locLinha, "Total da Receita Líquida Fonte de Recurso", 42, "E", 8)
            If locMensal Then
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstornadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstornadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            End If
        End If

        ' Flushes whichever total row the branches above left in the buffer.
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(200, " ")


        ' The optional restitution row follows the layout of the row above: four fields when
        ' locMensal is set, three shifted fields otherwise.
        If chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked Then
            If locMensal Then
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstRestNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstRestNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            End If

            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")
        End If

        ' Per-group accumulators are reset after printing so the next group starts from zero.
        ' ImprimeTotalReceitaArrecadada reads these same fields, so it only sees what has
        ' accumulated since this reset.
        TotalArrecadadoDia = 0
        TotalArrecadadoMes = 0
        TotalArrecadadoAno = 0
        TotalEstornadoMes = 0
        TotalRestituidoNoAno = 0
        TotalRestituidoNoDia = 0
        TotalRestituidoNoPeriodo = 0
        TotalArrecadadoLiqAno = 0
        TotalEstRestNoPeriodo = 0
        TotalRestituidoNoAno = 0

        ' At EOF no later group exists, so no header is printed. Otherwise the current record's
        ' cdFonteRecurso becomes the active code and ImprimeFonte starts the next group.
        If Not snpRelatorio.EOF And PorFonteRecurso Then
            loccdFonteRecurso = snpRelatorio("cdFonteRecurso").Value
            ImprimeFonte()
        End If

        ' locRedutora is also cleared per group, after the next group's header has been printed.
        locRedutora = 0
    End Sub

    ''' <summary>
    ''' Prints the revenue total row from the same accumulators ImprimeTotalLiquidoFonteRecurso
    ''' uses, without clearing them. Its layout matches that method's total row, minus the
    ''' deductions row.
    ''' </summary>
    Private Sub ImprimeTotalReceitaArrecadada()

        ' The page-break threshold here is 2 lines, against 5 and 4 in the other two methods.
        If glbLinhasRestantes < 2 Then
            supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            locLinha = VB6Methods.String6(200, " ")
            Call ImprimeCabecalho()
        Else
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")
        End If

        supMontaLinha(locLinha, "Total da Receita .......... ", 42, "E", 8)
        ' In deduction mode with option 2 the total takes two lines. The second line carries the
        ' restituted amounts and TotalArrecadadoLiqAno in the fourth field, and is printed by the
        ' flush after the If block.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(2).Value Then
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)

            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")

            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)

        ElseIf locMensal Then
            ' locMensal selects four fields (day, month, year, estornado); the Else branch drops
            ' the day field and shifts the other three to columns 50, 70 and 90.
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalEstornadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalEstornadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
        End If

        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(200, " ")

        ' The restitution row is added only when the checkbox is checked, laid out like the total
        ' row above it.
        If chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked Then
            If locMensal Then
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstRestNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
            Else
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAno, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstRestNoPeriodo, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            End If
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")
        End If

    End Sub

    ''' <summary>
    ''' Prints the grand-total block from the fields ending in G, which none of these methods reset.
    ''' Being Public, it can also be called from outside this form.
    ''' </summary>
    Public Sub ImprimeTotalReceitaLiquida()

        ' Needs 4 free lines, otherwise a form feed and a new heading come first. When enough
        ' lines remain, the buffer is printed twice, giving two lines of spacing before the grand
        ' total.
        If glbLinhasRestantes < 4 Then
            supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            locLinha = VB6Methods.String6(200, " ")
            Call ImprimeCabecalho()
        Else
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
        End If
        ' Required after the Else path, which prints the buffer without clearing it.
        locLinha = VB6Methods.String6(200, " ")

        ' Unlike the per-group version, this deductions row prints even when every Deducao value
        ' is zero.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(1).Value Then
            supMontaLinha(locLinha, "Total de Deduções ........", 26, "E", 8)
            supMontaLinha(locLinha, VB6Methods.Format6(DeducaoArrecadadoDia, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(DeducaoArrecadadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(DeducaoArrecadadoAno, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(DeducaoEstornadoMes, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)

            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")
        End If

        ' Option 2 labels this row as a plain total; other options label it directly as the liquid
        ' grand total.
        If optOpcao(2).Value Then
            supMontaLinha(locLinha, "Total ..........................", 32, "E", 8)
        Else
            supMontaLinha(locLinha, "Total Geral da Receita Líquida .", 32, "E", 8)
        End If

        ' Deduction mode with option 2 prints four lines: collected totals, restituted totals with
        ' TotalArrecadadoLiqAnoG, a blank line, then a separate net row labelled as the liquid
        ' grand total.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(2).Value Then
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoDiaG, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)

            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMesG, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")

            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoDiaG, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodoG, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")

            supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(200, " ")
            supMontaLinha(locLinha, "Total Geral da Receita Líquida .", 32, "E", 8)
            ' Each net field is collected minus restituted for the same period. For example,
            ' 1,500.00 collected and 200.00 restituted in the day prints 1,300.00. Only three net
            ' fields are printed.
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoDiaG - TotalRestituidoNoDiaG, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMesG - TotalRestituidoNoPeriodoG, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAnoG - TotalRestituidoNoAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
        ElseIf locMensal Then
            ' Monthly layout with day, month and year in the first three fields.
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoDiaG, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMesG, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
            ' The estornado field is left blank in deduction mode with option 1; there, the
            ' deductions row above already placed DeducaoEstornadoMes at column 110.
            If Not (glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita And optOpcao(1).Value) Then
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstornadoMesG, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
            End If

            ' The total row is flushed first, so the restitution figures print on their own
            ' following line.
            If chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked Then

                supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(200, " ")

                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoDiaG, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodoG, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstRestNoPeriodoG, "#####,###,###,##0.00", 0, 0), 20, "D", 110 + locTamanhoCategoria)
            End If

        Else
            ' Without locMensal there is no day field, so month, year and estornado occupy the
            ' first three fields.
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoMesG, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
            supMontaLinha(locLinha, VB6Methods.Format6(TotalEstornadoMesG, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)

            If chkListarRestituicao.Value = VBRUN.CheckBoxConstants.vbChecked Then
                supImprimeLinha(locLinha, "")
                locLinha = VB6Methods.String6(200, " ")
                supMontaLinha(locLinha, VB6Methods.Format6(TotalRestituidoNoPeriodoG, "#####,###,###,##0.00", 0, 0), 20, "D", 50 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalArrecadadoLiqAnoG, "#####,###,###,##0.00", 0, 0), 20, "D", 70 + locTamanhoCategoria)
                supMontaLinha(locLinha, VB6Methods.Format6(TotalEstRestNoPeriodoG, "#####,###,###,##0.00", 0, 0), 20, "D", 90 + locTamanhoCategoria)

            End If
        End If

        ' Flushes the last row built by any branch; in deduction mode with option 2 this is the
        ' net row.
        supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(200, " ")

    End Sub

End Class

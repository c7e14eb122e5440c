' Prints the per-fund-source subtotal blocks of a budget expenditure summary and stores each
' subtotal as one row in a table named per user code. ListaTotalFonteOrgao and
' ListaTotalFonteCategoria share one pattern. Each checks the cancel flag and prints the totals,
' emitting a form feed and ImprimeCabecalho when space runs out. Each then concatenates an INSERT
' into glbSQL, runs it, and zeroes the seventeen accumulator fields so the next fund source starts
' from zero. ImprimeFonte prints the heading that opens a fund source. optOpcao_Click swaps the
' period and monthly frames, and option 5 also picks the short monthly layout in
' ListaTotalFonteCategoria.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Closes one fund source in the organ-grouped layout: prints its totals (only when
    ''' locContadorFonte is at least 2), then always inserts the row and resets the accumulators,
    ''' unless the report was cancelled.
    ''' </summary>
    Private Sub ListaTotalFonteOrgao()

        Dim locUnidade As String
        Dim locDsOrgao As String

        If Not glbRelatorioCancelado Then

            ' With a counter of 0 or 1 nothing is printed, but the row is still inserted and the
            ' totals still cleared below.
            If locContadorFonte >= 2 Then

                ' Four supImprimeLinha calls follow, so with fewer than 4 lines left the page is
                ' ended first with character 12 (form feed) and a fresh header, keeping the block
                ' on one page.
                If glbLinhasRestantes < 4 AndAlso Not glbSaltouPagina Then
                    supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                    ImprimeCabecalho()
                End If

                ' glbSaltouPagina is checked again before each following line, so a header is
                ' reprinted whenever the flag reports a page jump partway through the block.
                If glbSaltouPagina Then ImprimeCabecalho()
                supMontaLinha(locLinha, "Total Fonte de Recursos", 32, "E", 1)

                supImprimeLinha(locLinha, "")
                ' Value fields are 19 wide and start 20 apart (14, 34, 54, 74, 94, 114), so for
                ' example 14 + 19 = 33 leaves column 33 blank before the next field at 34.
                supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcado, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlSuplementado, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlReducao, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlReservado, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlCredito, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlDisponivel, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalho()
                ' The monthly line leaves the first column (14) empty and shifts its five values
                ' to the columns from 34 onward; the yearly line below uses the same positions.
                supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlAPagar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalho()
                supMontaLinha(locLinha, VB6Methods.Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlAEfetuar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha, "")

            End If

            ' The table name is ResumoFonteRecurso followed by glbCdUsuario, so each user code
            ' writes to its own table. Values pair with columns by position only (18 of each):
            ' vlAnulado receives locVlAnuladoMes, and locVlReversao is stored although it is never
            ' printed.
            glbSQL = "INSERT INTO ResumoFonteRecurso" & glbCdUsuario & " ("
            glbSQL = glbSQL & "cdFonteRecurso,"
            glbSQL = glbSQL & " vlOrcado, vlSuplementado, vlReducao, vlReservado, vlCredito, vlDisponivel,"
            glbSQL = glbSQL & " vlEmpenhadoMes, vlLiquidadoMes, vlAnulado, vlAnuladoAno, vlReversao, vlAPagar,"
            glbSQL = glbSQL & " vlEmpenhadoAno, vlLiquidadoAno, vlPagoAno, vlPagoMes, vlAEfetuar)"
            glbSQL = glbSQL & " VALUES ("
            ' The fund code is placed unquoted. Each amount goes through
            ' supConverteNumeroFormatoAmericano before being appended.
            glbSQL = glbSQL & locFonteRecurso
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlOrcado)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlSuplementado)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlReducao)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlReservado)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlCredito)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlDisponivel)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlEmpenhadoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlLiquidadoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAnuladoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAnuladoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlReversao)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAPagar)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlEmpenhadoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlLiquidadoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlPagoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlPagoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAEfetuar)
            glbSQL = glbSQL & ")"
            ' On failure the transaction is rolled back, the cursor restored and the method left
            ' before the reset below, so the accumulators keep their values.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, supForwardOnly, glbPlataforma) Then
                sugRollback()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Clearing all seventeen accumulators is what turns the running sums into
            ' per-fund-source subtotals; skipping it would carry amounts into the next source.
            locVlOrcado = 0
            locVlSuplementado = 0
            locVlReducao = 0
            locvlReservado = 0
            locvlCredito = 0
            locvlDisponivel = 0
            locvlEmpenhadoMes = 0
            locVlLiquidadoMes = 0
            locVlAnuladoMes = 0
            locVlReversao = 0
            locVlAPagar = 0
            locVlEmpenhadoAno = 0
            locVlLiquidadoAno = 0
            locVlAnuladoAno = 0
            locvlPagoAno = 0
            locvlPagoMes = 0
            locvlAEfetuar = 0

        End If

    End Sub

    ''' <summary>
    ''' Closes one fund source in the category-grouped layout. Unlike ListaTotalFonteOrgao, there is
    ''' no counter check: totals are printed whenever the report is not cancelled. The layout
    ''' depends on optOpcao(2) and optOpcao(5).
    ''' </summary>
    Private Sub ListaTotalFonteCategoria()

        Dim locUnidade As String
        Dim locDsOrgao As String

        If Not glbRelatorioCancelado Then

            ' Same four-line space check as the organ layout, forcing a form feed and header
            ' before the block.
            If glbLinhasRestantes < 4 AndAlso Not glbSaltouPagina Then
                supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                ImprimeCabecalho()
            End If

            ' After a page jump the header takes the place of a separator. Otherwise locLinha is
            ' printed first and the flag is checked again, because that print may itself cross the
            ' page.
            If glbSaltouPagina Then
                ImprimeCabecalho()
            Else
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeCabecalho()

            End If

            supMontaLinha(locLinha, "Total Fonte de Recursos", 32, "E", 1)

            ' The label is printed as a line of its own only when option 2 is selected. Otherwise
            ' it is not printed before the amounts are mounted into locLinha.
            If optOpcao(2).Value Then
                supImprimeLinha(locLinha, "")
            End If

            ' Option 5 prints just the four monthly amounts from column 54. Their order
            ' (empenhado, anulado, liquidado, pago) differs from the full layout, where liquidado
            ' precedes anulado.
            If optOpcao(5).Value Then
                supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then ImprimeCabecalho()
            Else
                ' Full layout: the same three lines of budget, monthly and yearly figures as
                ' ListaTotalFonteOrgao, with the header re-checked after each line.
                supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcado, "####,###,###,##0.00", 0, 0), 19, "D", 14)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlSuplementado, "####,###,###,###,##0.00", 0, 0), 19, "D", 34)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlReducao, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlReservado, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlCredito, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlDisponivel, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalho()
                supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhadoMes, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoMes, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlAPagar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalho()
                supMontaLinha(locLinha, VB6Methods.Format6(locVlEmpenhadoAno, "####,###,###,##0.00", 0, 0), 19, "D", 34)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidadoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 54)
                supMontaLinha(locLinha, VB6Methods.Format6(locVlAnuladoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 74)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlPagoAno, "####,###,###,###,##0.00", 0, 0), 19, "D", 94)
                supMontaLinha(locLinha, VB6Methods.Format6(locvlAEfetuar, "####,###,###,###,##0.00", 0, 0), 19, "D", 114)
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalho()

            End If

            ' Same statement as in ListaTotalFonteOrgao. All seventeen amounts are stored
            ' whichever layout option was printed.
            glbSQL = "INSERT INTO ResumoFonteRecurso" & glbCdUsuario & " ("
            glbSQL = glbSQL & "cdFonteRecurso,"
            glbSQL = glbSQL & " vlOrcado, vlSuplementado, vlReducao, vlReservado, vlCredito, vlDisponivel,"
            glbSQL = glbSQL & " vlEmpenhadoMes, vlLiquidadoMes, vlAnulado, vlAnuladoAno, vlReversao, vlAPagar,"
            glbSQL = glbSQL & " vlEmpenhadoAno, vlLiquidadoAno, vlPagoAno, vlPagoMes, vlAEfetuar)"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & locFonteRecurso
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlOrcado)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlSuplementado)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlReducao)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlReservado)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlCredito)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlDisponivel)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlEmpenhadoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlLiquidadoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAnuladoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAnuladoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlReversao)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAPagar)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlEmpenhadoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlLiquidadoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlPagoAno)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlPagoMes)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locvlAEfetuar)
            glbSQL = glbSQL & ")"
            ' A failed insert rolls back and exits without clearing the totals, as in the organ
            ' layout.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, supForwardOnly, glbPlataforma) Then
                sugRollback()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Reset to zero for the next fund source.
            locVlOrcado = 0
            locVlSuplementado = 0
            locVlReducao = 0
            locvlReservado = 0
            locvlCredito = 0
            locvlDisponivel = 0
            locvlEmpenhadoMes = 0
            locVlLiquidadoMes = 0
            locVlAnuladoMes = 0
            locVlReversao = 0
            locVlAPagar = 0
            locVlEmpenhadoAno = 0
            locVlLiquidadoAno = 0
            locVlAnuladoAno = 0
            locvlPagoAno = 0
            locvlPagoMes = 0
            locvlAEfetuar = 0

        End If

    End Sub

    ''' <summary>
    ''' Prints the heading for the current locFonteRecurso: a label at column 1, the code formatted
    ''' with glbMascaraFonteRecurso at column 22, and its description at column 29.
    ''' </summary>
    Private Sub ImprimeFonte()

        supMontaLinha(locLinha, "Fonte de Recursos =", 20, "E", 1)
        ' The code field is 6 wide from column 22, ending at 27 and leaving column 28 blank before
        ' the description.
        supMontaLinha(locLinha, VB6Methods.Format6(locFonteRecurso, glbMascaraFonteRecurso, 0, 0), 6, "D", 22)
        ' Mid keeps at most the first 100 characters of the description, matching the 100-wide
        ' field, so a longer text cannot spill past it.
        supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 100), 100, "E", 29)

        ' The heading is printed with "<N>" as the second argument, where all other lines here
        ' pass an empty string.
        supImprimeLinha(locLinha, "<N>")
        ' When PorCodigoAplicacao is 0, a second supImprimeLinha call follows the heading.
        If PorCodigoAplicacao = 0 Then
            supImprimeLinha(locLinha, "")
        End If

    End Sub

    ''' <summary>
    ''' Option 5 shows the period frame and hides the monthly frame; every other index does the
    ''' reverse. The same option 5 picks the monthly-only total layout in ListaTotalFonteCategoria.
    ''' </summary>
    Private Sub optOpcao_Click(ByRef Index As Short)

        If Index = 5 Then
            fraPeriodo.Visible = True
            fraMensal.Visible = False
            ' Top is set to 1380 each time option 5 is chosen, so the period frame always appears
            ' at that position while the monthly frame is hidden.
            fraPeriodo.Top = 1380
        Else
            fraPeriodo.Visible = False
            fraMensal.Visible = True
        End If

    End Sub

End Class

' Prints the report's closing comment lines, the date column and the rows read from
' snpEmpenhoAcumulado. ImprimeEmpenhoAcumulado walks snpEmpenhoAcumulado and closes group, month
' and day subtotals through the ImprimeTotal routines before each break. It calls
' ImprimeDataEmissao whenever the day or month shifts. ImprimeDataEmissao chooses between the
' current rows of snpRelatorio and snpEmpenhoAcumulado, so rows from the two recordsets come out
' in the order set by the active break option. These routines share the class fields locLinha,
' locDia, locMes, the running totals and the group keys, and rely on the SULibrary print module's
' remaining-line count and page-turn flag.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm

	'=========================================================================================
	Private Sub ImprimeComentarioFinal()
        '=========================================================================================

        Dim locContador As Short
        ' Ends up holding the longest right-trimmed length among the three comments.
        Dim locComprimento As Short
        Dim locEspaco As Short

        ' Pushes the comment block down by the configured number of blank lines; a count of zero
        ' or less prints none.
        For locContador = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Dim argloglinha As String = " "
            SULibrary.modSUPRINT.supImprimeLinha(argloglinha, "")
        Next

        locComprimento = VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario1))

        ' Each comparison keeps the larger length, so trailing spaces never widen the block but
        ' leading spaces do.
        If locComprimento < VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario2)) Then
            locComprimento = VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario2))
        End If

        If locComprimento < VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario3)) Then
            locComprimento = VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario3))
        End If

        ' The start column moves 10 to the left for every full 20 characters of the longest
        ' comment, so short comment blocks sit further right. With a longest comment of 45
        ' characters, Int(45 / 20) is 2 and locEspaco is 1 + 4 * 10 = 41; with all comments empty
        ' it is 61, and for 120 to 139 characters it is 1.
        locEspaco = 1 + ((6 - VB.Int(locComprimento / 20)) * 10)

        ' Sends a form feed (Chr 12) when the page lacks room for the comment lines. It needs 3
        ' lines when Comentario2 and Comentario3 are both filled and 2 when only Comentario2 is;
        ' with only Comentario3 or only Comentario1 no check is made.
        If VB.Trim(ConfiguracaoRelatorio.Comentario2) <> "" And VB.Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If SULibrary.modSUPRINT.glbLinhasRestantes < 3 Then
                Dim argloglinha5 As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                SULibrary.modSUPRINT.supImprimeLinha(argloglinha5, "")
            End If
        ElseIf VB.Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If SULibrary.modSUPRINT.glbLinhasRestantes < 2 Then
                Dim argloglinha6 As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                SULibrary.modSUPRINT.supImprimeLinha(argloglinha6, "")
            End If
        End If

        ' Each non-blank comment goes into a fresh 132-space line. Its column is locEspaco plus
        ' its leading-space count (RTrim length minus Trim length), so indentation typed in the
        ' configuration survives trimming. For example, "  Total" at locEspaco 41 starts at 43,
        ' and blank comments print no line at all.
        If VB.Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB.Trim(ConfiguracaoRelatorio.Comentario1), VBLibrary.VB6Methods.Len6(VB.Trim(ConfiguracaoRelatorio.Comentario1)), "E", locEspaco + VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario1)) - VBLibrary.VB6Methods.Len6(VB.Trim(ConfiguracaoRelatorio.Comentario1)))
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        End If

        If VB.Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB.Trim(ConfiguracaoRelatorio.Comentario2), VBLibrary.VB6Methods.Len6(VB.Trim(ConfiguracaoRelatorio.Comentario2)), "E", locEspaco + VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario2)) - VBLibrary.VB6Methods.Len6(VB.Trim(ConfiguracaoRelatorio.Comentario2)))
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        End If

        If VB.Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VBLibrary.VB6Methods.String6(132, " ")
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB.Trim(ConfiguracaoRelatorio.Comentario3), VBLibrary.VB6Methods.Len6(VB.Trim(ConfiguracaoRelatorio.Comentario3)), "E", locEspaco + VBLibrary.VB6Methods.Len6(VB.RTrim(ConfiguracaoRelatorio.Comentario3)) - VBLibrary.VB6Methods.Len6(VB.Trim(ConfiguracaoRelatorio.Comentario3)))
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        End If

    End Sub

    '=========================================================================================
    Private Sub ImprimeDataEmissao()
        '=========================================================================================

        If locMovtoAcumulado <> 0 Then
            ' With accumulated rows pending and snpRelatorio still on a row, the date comes from
            ' whichever current row sorts first under the active break option.
            If Not (snpRelatorio.EOF) Then
                If optQuebra(2).Value Then
                    ' A strictly lower organ code on snpRelatorio wins; on equal codes the
                    ' accumulated row's date is used, and the source-code branch below works the
                    ' same way.
                    If snpRelatorio("cdOrgao").Value < snpEmpenhoAcumulado("cdOrgao").Value Then
                        locDataEmissao = snpRelatorio("DataMovto").Value
                    Else
                        locDataEmissao = snpEmpenhoAcumulado("DataMovto").Value
                    End If
                ElseIf optQuebra(1).Value Then
                    If snpRelatorio("cdFonteRecurso").Value < snpEmpenhoAcumulado("cdFonteRecurso").Value Then
                        locDataEmissao = snpRelatorio("DataMovto").Value
                    Else
                        locDataEmissao = snpEmpenhoAcumulado("DataMovto").Value
                    End If
                Else
                    ' DateDiff is negative only when the accumulated row's date is earlier, so
                    ' that row wins; same-day ties go to snpRelatorio.
                    If VBLibrary.VB6VariantMethods.DateDiff6("d", snpRelatorio("DataMovto").Value, snpEmpenhoAcumulado("DataMovto").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        locDataEmissao = snpEmpenhoAcumulado("DataMovto").Value
                    Else
                        locDataEmissao = snpRelatorio("DataMovto").Value
                    End If
                End If
            Else
                ' Once snpRelatorio is exhausted, only the accumulated row can supply the date.
                locDataEmissao = snpEmpenhoAcumulado("DataMovto").Value
            End If
        Else
            ' With no accumulated rows pending, the date always comes from snpRelatorio.
            locDataEmissao = snpRelatorio("DataMovto").Value
        End If

        ' A locDia of zero means no date has been recorded yet. Only this branch stores the day
        ' and month that callers compare against to detect day and month breaks. The year is not
        ' compared, so the same day and month in another year counts as no change. Both branches
        ' place the same dd.mm.yyyy text, 10 wide, at column 1.
        If locDia = 0 Or locDia <> VB.Day(locDataEmissao) Or locMes <> VB.Month(locDataEmissao) Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDataEmissao, "dd.mm.yyyy", 0, 0), 10, "D", 1)
            locDia = VB.Day(locDataEmissao)
            locMes = VB.Month(locDataEmissao)
        Else
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locDataEmissao, "dd.mm.yyyy", 0, 0), 10, "D", 1)
        End If

        ' The date is printed as a line of its own, ahead of the rows that follow it.
        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

        '------------------------------------------------------------------------------------------

    End Sub

    '=========================================================================================
    Private Sub ImprimeEmpenhoAcumulado()
        '=========================================================================================

        '------------------------------------------------------------------------------------------
        While True

            ' Stops as soon as the print module reports the report cancelled, leaving
            ' snpEmpenhoAcumulado on its current row.
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Sub
            End If

            ' After a page turn the header is reprinted. If the next row falls on the day already
            ' in progress, the date line is repeated too, because the day-change block below will
            ' not print it.
            If SULibrary.modSUPRINT.glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
                If locDia = VB.Day(snpEmpenhoAcumulado("DataMovto").Value) And locMes = VB.Month(snpEmpenhoAcumulado("DataMovto").Value) Then
                    ImprimeDataEmissao()
                End If
            End If

            ' On a group break the day and month subtotals are closed before the group total and a
            ' 132-character separator. The key is then updated so the break fires once per group.
            ' Option 2 breaks on cdOrgao, option 1 on cdFonteRecurso and option 3 on
            ' cdContaContabil.
            If optQuebra(2).Value And locOrgao <> snpEmpenhoAcumulado("cdOrgao").Value Then
                ImprimeTotalDia()
                ImprimeTotalMes()
                ImprimeTotalOrgao()
                Dim argloglinha As String = "------------------------------------------------------------------------------------------------------------------------------------"
                SULibrary.modSUPRINT.supImprimeLinha(argloglinha, "")
                locOrgao = snpEmpenhoAcumulado("cdOrgao").Value
            End If

            If optQuebra(1).Value And loccdFonteRecurso <> snpEmpenhoAcumulado("cdFonteRecurso").Value Then
                ImprimeTotalDia()
                ImprimeTotalMes()
                ImprimeTotalFonte()
                Dim argloglinha1 As String = "------------------------------------------------------------------------------------------------------------------------------------"
                SULibrary.modSUPRINT.supImprimeLinha(argloglinha1, "")
                loccdFonteRecurso = snpEmpenhoAcumulado("cdFonteRecurso").Value
            End If

            If optQuebra(3).Value And loccdBanco <> snpEmpenhoAcumulado("cdContaContabil").Value Then
                ImprimeTotalDia()
                ImprimeTotalMes()
                ImprimeTotalBanco()
                Dim argloglinha7 As String = "------------------------------------------------------------------------------------------------------------------------------------"
                SULibrary.modSUPRINT.supImprimeLinha(argloglinha7, "")
                loccdBanco = snpEmpenhoAcumulado("cdContaContabil").Value
            End If

            ' On a month change, subtotals print only when the month holds a non-zero value. They
            ' need 4 free lines; otherwise a form feed (skipped if the page has just turned) and a
            ' new header come first. The new date line is printed either way.
            If locMes <> VB.Month(snpEmpenhoAcumulado("DataMovto").Value) Then
                If locvlMes <> 0 Then
                    If SULibrary.modSUPRINT.glbLinhasRestantes < 4 Then
                        If Not (SULibrary.modSUPRINT.glbSaltouPagina) Then
                            Dim argloglinha2 As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                            SULibrary.modSUPRINT.supImprimeLinha(argloglinha2, "")
                        End If
                        ImprimeCabecalho()
                    End If
                    ImprimeTotalDia()
                    ImprimeTotalMes()
                    Dim argloglinha3 As String = "------------------------------------------------------------------------------------------------------------------------------------"
                    SULibrary.modSUPRINT.supImprimeLinha(argloglinha3, "")
                End If
                ImprimeDataEmissao()
            End If

            ' A day change works the same way, with a 3-line reserve and only the day subtotal.
            If locDia <> VB.Day(snpEmpenhoAcumulado("DataMovto").Value) Then
                If locvlDia <> 0 Then
                    If SULibrary.modSUPRINT.glbLinhasRestantes < 3 Then
                        If Not (SULibrary.modSUPRINT.glbSaltouPagina) Then
                            Dim argloglinha4 As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                            SULibrary.modSUPRINT.supImprimeLinha(argloglinha4, "")
                        End If
                        ImprimeCabecalho()
                    End If
                    ImprimeTotalDia()
                    Dim argloglinha8 As String = "------------------------------------------------------------------------------------------------------------------------------------"
                    SULibrary.modSUPRINT.supImprimeLinha(argloglinha8, "")
                End If
                ImprimeDataEmissao()
            End If

            ' Keeps at least 3 lines free for the row and its wrapped complement; a new page gets
            ' the header and the current date again.
            If SULibrary.modSUPRINT.glbLinhasRestantes < 3 Then
                If Not (SULibrary.modSUPRINT.glbSaltouPagina) Then
                    Dim argloglinha9 As String = VBLibrary.VB6VariantMethods.Chr6(CShort(12))
                    SULibrary.modSUPRINT.supImprimeLinha(argloglinha9, "")
                End If
                ImprimeCabecalho()
                ImprimeDataEmissao()
            End If

            ' The document-number columns get fixed zero placeholders and the creditor columns get
            ' "99999" and "Credor Acumulado". Only cdDespesa (column 22) and the value (19 wide,
            ' at column 75) come from the record.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "0000", 4, "D", 10)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "/", 1, "E", 14)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "000000", 6, "E", 15)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, snpEmpenhoAcumulado("cdDespesa").Value, 5, "D", 22)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "99999", 5, "D", 38)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Credor Acumulado", 30, "E", 44)
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpEmpenhoAcumulado("vlMovimento").Value, "####,###,###,##0.00", 0, 0), 19, "D", 75)

            ' Movement types 446 and 512 are printed as reversals marked "- Estorno". They reduce
            ' the day, month and locVlTotalOrgao totals and add to locvlEstorno, while any other
            ' type adds to those totals and to locvlPago. For example, a 100.00 row of type 446
            ' after a 250.00 row leaves locvlDia at 150.00. locVlTotalOrgao changes whatever break
            ' option is chosen.
            If snpEmpenhoAcumulado("cdTipoMovimento").Value = 446 Or snpEmpenhoAcumulado("cdTipoMovimento").Value = 512 Then
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "-", 1, "E", 94)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, "Estorno", 7, "E", 96)
                locvlDia = CDec(locvlDia - snpEmpenhoAcumulado("vlMovimento").Value)
                locvlMes = CDec(locvlMes - snpEmpenhoAcumulado("vlMovimento").Value)
                locvlEstorno = locvlEstorno + snpEmpenhoAcumulado("vlMovimento").Value
                locVlTotalOrgao = CDec(locVlTotalOrgao - snpEmpenhoAcumulado("vlMovimento").Value)
            Else
                locvlDia = locvlDia + snpEmpenhoAcumulado("vlMovimento").Value
                locvlMes = locvlMes + snpEmpenhoAcumulado("vlMovimento").Value
                locvlPago = locvlPago + snpEmpenhoAcumulado("vlMovimento").Value
                locVlTotalOrgao = locVlTotalOrgao + snpEmpenhoAcumulado("vlMovimento").Value
            End If

            ' When the row has a complementary history number, the row is printed with "<CR>". The
            ' history text, fetched by that number and cdUnidadeGestora, is then passed to
            ' supWordWrapString with 20 and 113, and the returned value is not acted on.
            If snpEmpenhoAcumulado("nrComplHistorico").Value > 0 Then
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "<CR>")
                If SULibrary.modSUPRINT.supWordWrapString(funBuscaComplHistorico(snpEmpenhoAcumulado("nrComplHistorico").Value, snpEmpenhoAcumulado("cdUnidadeGestora").Value), 20, 113, True) > 0 Then
                End If
            Else
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            End If

            ' Reaching the end of snpEmpenhoAcumulado clears locMovtoAcumulado, which also makes
            ' ImprimeDataEmissao take dates from snpRelatorio only.
            snpEmpenhoAcumulado.MoveNext()
            If snpEmpenhoAcumulado.EOF() = True Then
                locMovtoAcumulado = 0
            End If

            ' Once snpRelatorio is exhausted and locMovtoAcumulado is still non-zero, the loop
            ' drains every remaining accumulated row.
            If snpRelatorio.EOF() And locMovtoAcumulado Then
                Continue While
            ElseIf Not (snpEmpenhoAcumulado.EOF()) Then
                ' Otherwise the loop keeps going while the next row stays in the current group of
                ' the selected break. It also continues when, because And binds before OrElse, the
                ' next row shares both day and month with the last date printed. Any other row
                ' ends the loop and returns control to the caller.
                If (optQuebra(2).Value And locOrgao = snpEmpenhoAcumulado("cdOrgao").Value) OrElse (optQuebra(1).Value And loccdFonteRecurso = snpEmpenhoAcumulado("cdFonteRecurso").Value) OrElse (optQuebra(3).Value And loccdBanco = snpEmpenhoAcumulado("cdContaContabil").Value) OrElse locMes = VB.Month(snpEmpenhoAcumulado("DataMovto").Value) And locDia = VB.Day(snpEmpenhoAcumulado("DataMovto").Value) Then
                    Continue While
                End If
            End If

            Exit While
        End While

        '------------------------------------------------------------------------------------------

    End Sub

	''' <summary>
	''' Holds the date chosen by ImprimeDataEmissao; it is typed Object because it takes recordset
	''' field values directly.
	''' </summary>
	Dim locDataEmissao As Object

End Class

' Computes and prints the subtotal line for one six-level category code in a budget expense
' summary report. TotalNivel6 looks ahead in snpRelatorio from its current record and adds the
' amount columns of each consecutive matching row into locValores. A row matches on the category
' code, and also on fund source and, optionally, application code when a fund-source breakdown is
' active. The cursor is then returned to where it started, and snpMovimento is scanned the same
' way into slot 7 when optOpcao(2) is set. The form fields locCategoria, locFonteRecurso,
' AplicacaoAnterior, locValores and locLinha must already hold the current group's state; this
' routine only adds to locValores and fills locLinha.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Both branches share one shape: save bookmark, sum matching rows, restore bookmark, then
    ''' label the line with the category. They differ only in how many key columns decide where a
    ''' group ends.
    ''' </summary>
    Private Sub TotalNivel6()

        ' With fewer than five lines left on the page, the subtotal starts on a fresh page instead
        ' of being split across the page bottom.
        If glbLinhasRestantes < 5 Then
            ' Character 12 is the ASCII form feed, which ejects the current page before the header
            ' is reprinted.
            Call supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
            Call ImprimeCabecalho()
        End If

        ' The fund-source-aware grouping applies only when the report is split by fund source and
        ' more than one source exists. Otherwise the plain category match in the Else branch is
        ' used. VB's And evaluates both operands here.
        If PorFonteRecurso And locQtdeFonte > 1 Then
            locChavePrev = ""
            ' On an empty or exhausted recordset there is no current row, so no bookmark is taken,
            ' no fields are read, and nothing is added.
            If Not snpRelatorio.EOF Then
                ' The bookmark marks the row the caller is positioned on, so the lookahead below
                ' can be undone after summing.
                locChavePrev = VB6Support.CloneArray6(Of Byte)(snpRelatorio.Bookmark, False)
                If PorCodigoAplicacao Then
                    ' The loop runs while the current row still belongs to the group. locCategoria
                    ' is sliced as 1+1+2+2+2+2 characters into six levels and each slice is
                    ' compared numerically through Val. For example, "3190110100" gives levels 3,
                    ' 1, 90, 11, 1, 0. A missing slice becomes Val("")=0. The test is made before
                    ' the first addition, so if the current row already differs, nothing is added.
                    Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) _
                       Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) _
                       Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) _
                       Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) _
                       Or snpRelatorio("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) _
                       Or snpRelatorio("cdCategoriaNivel6").Value <> Val(Mid(locCategoria, 9, 2)) _
                       Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso _
                       Or snpRelatorio("cdAplicacao").Value <> AplicacaoAnterior
                        ' With optOpcao(5) selected only the four monthly columns are accumulated,
                        ' in slots 1 to 4. Otherwise the full set of budget columns is summed.
                        If CType(optOpcao(5), VB6OptionButton).Value Then
                            ' Null field values count as zero, so a row with gaps still adds its
                            ' other amounts without error.
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            ' In the full layout slots 1 to 6 and 8 to 16 come from snpRelatorio.
                            ' Slot 7 is left for the movement total from snpMovimento, and slot 16
                            ' holds Reserva even though it is added fourth.
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                            locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If
                        ' After advancing, the EOF check exits before the Until test runs again,
                        ' so the key fields are never read past the last record.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then Exit Do
                    Loop
                Else
                    ' Same accumulation as above, but without the application-code key, so rows
                    ' with different cdAplicacao values under one category and fund source fall
                    ' into the same total.
                    Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) _
                       Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) _
                       Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) _
                       Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) _
                       Or snpRelatorio("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) _
                       Or snpRelatorio("cdCategoriaNivel6").Value <> Val(Mid(locCategoria, 9, 2)) _
                       Or snpRelatorio("cdFonteRecurso").Value <> locFonteRecurso
                        If CType(optOpcao(5), VB6OptionButton).Value Then
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        Else
                            locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                            locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                            locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                            locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                            locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                            locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                            locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                            locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                            locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                            locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                            locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                            locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                            locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                            locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                            locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                        End If
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then Exit Do
                    Loop
                End If
                ' Returning to the saved bookmark leaves snpRelatorio where the caller left it, so
                ' the caller's own pass over the detail rows is not disturbed by this lookahead.
                snpRelatorio.Bookmark = VB6Support.CloneArray6(locChavePrev)
            End If
            ' locChavePrev is cleared and reused for the second recordset's bookmark.
            locChavePrev = ""
            ' Movement amounts are gathered only under optOpcao(2). Otherwise slot 7 keeps
            ' whatever it held before this call.
            If CType(optOpcao(2), VB6OptionButton).Value Then
                ' The same EOF guard as for snpRelatorio applies, since snpMovimento is walked
                ' independently and may already be exhausted.
                If Not snpMovimento.EOF Then
                    locChavePrev = VB6Support.CloneArray6(Of Byte)(snpMovimento.Bookmark, False)
                    If PorCodigoAplicacao Then
                        ' The movement rows are grouped with the same key columns as the report
                        ' rows in this branch, so both totals cover the same category, fund source
                        ' and application.
                        Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) _
                           Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) _
                           Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) _
                           Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) _
                           Or snpMovimento("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) _
                           Or snpMovimento("cdCategoriaNivel6").Value <> Val(Mid(locCategoria, 9, 2)) _
                           Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso _
                           Or snpMovimento("cdAplicacao").Value <> AplicacaoAnterior
                            ' Each matching movement row's valor, with Null counted as zero, is
                            ' added into slot 7, the slot the report-row sums leave untouched.
                            locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then Exit Do
                        Loop
                    Else
                        ' Without the application-code key, movement rows are matched on category
                        ' and fund source only, mirroring the report-row loop above.
                        Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) _
                           Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) _
                           Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) _
                           Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) _
                           Or snpMovimento("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) _
                           Or snpMovimento("cdCategoriaNivel6").Value <> Val(Mid(locCategoria, 9, 2)) _
                           Or snpMovimento("cdFonteRecurso").Value <> locFonteRecurso
                            locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                            snpMovimento.MoveNext()
                            If snpMovimento.EOF Then Exit Do
                        Loop
                    End If
                    ' Restoring the bookmark keeps snpMovimento aligned for the caller, just as
                    ' with snpRelatorio.
                    snpMovimento.Bookmark = VB6Support.CloneArray6(locChavePrev)
                End If
            End If
            ' The category string is laid out with a dot-separated mask in an 18-character field,
            ' so the six levels appear grouped instead of as one run of digits.
            Call supMontaLinha(locLinha, VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            ' A Null description on the current snpCatEconomica row prints a fixed "not
            ' registered" label instead of failing on the CStr conversion below.
            If IsNull(snpCatEconomica("dsCategoria").Value) Then
                Call supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
            Else
                ' The description is cut to 40 characters so it fits the 40-character field it is
                ' placed in.
                Call supMontaLinha(locLinha, Mid(CStr(snpCatEconomica("dsCategoria").Value), 1, 40), 40, "E", 20)
            End If
        Else
            ' Without a fund-source split, only the six category levels decide where the group
            ' ends, so all fund sources and applications under one code are summed together.
            locChavePrev = ""
            If Not snpRelatorio.EOF Then
                locChavePrev = VB6Support.CloneArray6(Of Byte)(snpRelatorio.Bookmark, False)
                ' Same level slicing as in the fund-source branch. For example, "3190110100" keeps
                ' summing while the row's levels read 3, 1, 90, 11, 1 and 0, and stops at the
                ' first row where any level differs.
                Do Until snpRelatorio("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) _
                    Or snpRelatorio("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) _
                    Or snpRelatorio("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) _
                    Or snpRelatorio("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) _
                    Or snpRelatorio("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) _
                    Or snpRelatorio("cdCategoriaNivel6").Value <> Val(Mid(locCategoria, 9, 2))
                    ' The same monthly-versus-full choice as in the other branch, filling the same
                    ' slots so the printing code can read locValores without knowing which
                    ' grouping was used.
                    If CType(optOpcao(5), VB6OptionButton).Value Then
                        locValores(1) = locValores(1) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                        locValores(2) = locValores(2) + If(IsNull(snpRelatorio("AnuladoMes").Value), 0, snpRelatorio("AnuladoMes").Value)
                        locValores(3) = locValores(3) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                        locValores(4) = locValores(4) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                    Else
                        locValores(1) = locValores(1) + If(IsNull(snpRelatorio("Orcado").Value), 0, snpRelatorio("Orcado").Value)
                        locValores(2) = locValores(2) + If(IsNull(snpRelatorio("Suplementado").Value), 0, snpRelatorio("Suplementado").Value)
                        locValores(3) = locValores(3) + If(IsNull(snpRelatorio("Reducao").Value), 0, snpRelatorio("Reducao").Value)
                        locValores(16) = locValores(16) + If(IsNull(snpRelatorio("Reserva").Value), 0, snpRelatorio("Reserva").Value)
                        locValores(4) = locValores(4) + If(IsNull(snpRelatorio("Creditos").Value), 0, snpRelatorio("Creditos").Value)
                        locValores(5) = locValores(5) + If(IsNull(snpRelatorio("Disponivel").Value), 0, snpRelatorio("Disponivel").Value)
                        locValores(6) = locValores(6) + If(IsNull(snpRelatorio("EmpenhadoMes").Value), 0, snpRelatorio("EmpenhadoMes").Value)
                        locValores(8) = locValores(8) + If(IsNull(snpRelatorio("ValorAnuladoAno").Value), 0, snpRelatorio("ValorAnuladoAno").Value)
                        locValores(9) = locValores(9) + If(IsNull(snpRelatorio("LiquidadoMes").Value), 0, snpRelatorio("LiquidadoMes").Value)
                        locValores(14) = locValores(14) + If(IsNull(snpRelatorio("PagoMes").Value), 0, snpRelatorio("PagoMes").Value)
                        locValores(10) = locValores(10) + If(IsNull(snpRelatorio("APagar").Value), 0, snpRelatorio("APagar").Value)
                        locValores(11) = locValores(11) + If(IsNull(snpRelatorio("Empenhado").Value), 0, snpRelatorio("Empenhado").Value)
                        locValores(12) = locValores(12) + If(IsNull(snpRelatorio("Liquidado").Value), 0, snpRelatorio("Liquidado").Value)
                        locValores(13) = locValores(13) + If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)
                        locValores(15) = locValores(15) + If(IsNull(snpRelatorio("AEfetuar").Value), 0, snpRelatorio("AEfetuar").Value)
                    End If
                    ' Advancing and then testing EOF ends the scan at the last record without
                    ' reading its fields a second time.
                    snpRelatorio.MoveNext()
                    If snpRelatorio.EOF Then Exit Do
                Loop
                ' Restores the row the caller was on before the lookahead, leaving the detail pass
                ' intact.
                snpRelatorio.Bookmark = VB6Support.CloneArray6(locChavePrev)
            End If
            locChavePrev = ""
            ' Movement totals again depend on optOpcao(2), and they use the category-only key
            ' here.
            If CType(optOpcao(2), VB6OptionButton).Value Then
                If Not snpMovimento.EOF Then
                    locChavePrev = VB6Support.CloneArray6(Of Byte)(snpMovimento.Bookmark, False)
                    Do Until snpMovimento("cdCategoriaNivel1").Value <> Val(Mid(locCategoria, 1, 1)) _
                        Or snpMovimento("cdCategoriaNivel2").Value <> Val(Mid(locCategoria, 2, 1)) _
                        Or snpMovimento("cdCategoriaNivel3").Value <> Val(Mid(locCategoria, 3, 2)) _
                        Or snpMovimento("cdCategoriaNivel4").Value <> Val(Mid(locCategoria, 5, 2)) _
                        Or snpMovimento("cdCategoriaNivel5").Value <> Val(Mid(locCategoria, 7, 2)) _
                        Or snpMovimento("cdCategoriaNivel6").Value <> Val(Mid(locCategoria, 9, 2))
                        ' Null valor counts as zero when added into slot 7.
                        locValores(7) = locValores(7) + If(IsNull(snpMovimento("valor").Value), 0, snpMovimento("valor").Value)
                        snpMovimento.MoveNext()
                        If snpMovimento.EOF Then Exit Do
                    Loop
                    ' Puts snpMovimento back on its starting row after the lookahead.
                    snpMovimento.Bookmark = VB6Support.CloneArray6(locChavePrev)
                End If
            End If
            ' Category code and description fill the first two fields of locLinha. The amounts in
            ' locValores are not formatted into it within this routine.
            Call supMontaLinha(locLinha, VB6Methods.Format6(locCategoria, "&.&.&&.&&.&&.&&.&&", 0, 0), 18, "E", 1)
            If IsNull(snpCatEconomica("dsCategoria").Value) Then
                Call supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 20)
            Else
                Call supMontaLinha(locLinha, Mid(CStr(snpCatEconomica("dsCategoria").Value), 1, 40), 40, "E", 20)
            End If
        End If

        ' The assembled line is printed from here only when optOpcao(2) is selected. Otherwise
        ' locLinha is left filled and nothing is printed by this routine.
        If CType(optOpcao(2), VB6OptionButton).Value Then
            Call supImprimeLinha(locLinha, "")
            ' If printing the line set glbSaltouPagina, the header is printed again so the new
            ' page carries its column titles.
            If glbSaltouPagina Then Call ImprimeCabecalho()
        End If

    End Sub

End Class

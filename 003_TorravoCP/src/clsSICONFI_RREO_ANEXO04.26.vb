' Writes the expense part of a pension-regime spreadsheet report: the non-intra lines of block
' (IV), the intra-budget line (V), their total (VI) and the result line (VII), through the cell
' helpers subXLSImprimeCelula, subXLSAgrupaCelulas, subXLSPulaLinha and subXLSPoeBordas. Amounts
' come from the parallel arrays glfValor1D to glfValor9D, indexed by line number, and from their
' Intra counterparts. Heading rows print sums over ranges of indices, and each index visited by
' the loop also gets one detail row of its own. The shared row cursor glfLinhaXLS moves down as
' rows are finished. glfTotalParcial and glfTotalGeral are updated on top of their values on
' entry, so those values carry into the total and result rows. Every printed amount is divided by
' glfValor only when it is written, so the stored totals stay unscaled.
Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Works as one pass down the sheet. The loop writes the non-intra lines one index at a time,
    ''' then the intra line, the total and the result follow, each on the row below the previous.
    ''' </summary>
    Private Sub ImprimeMes12_2015XLS()
        With Me
            ' The movement year sets how many detail indices the loop visits: 2008 or later gives
            ' 7, an earlier year gives 8. For 2015 the loop stops at 7, so index 8 appears only
            ' inside the Outras Despesas Previdenciárias subtotal; for 2007 index 8 also gets its
            ' own row and joins both totals.
            Dim limite As Int16 = If(Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) >= 2008, 7, 8)
            ' Each pass first writes any heading rows its index needs, then falls through to the
            ' common detail block after the If chain, so index N's amounts land on the last row
            ' that pass labelled.
            For glfContador = 1 To limite

                ' Index 1 also opens the whole block. It writes the (IV) header and the
                ' ADMINISTRAÇÃO subtotal before its own Despesas Correntes line.
                If glfContador = 1 Then
                    ' Labels use font argument 6 unless glfDtMesFinal is 12, in which case they
                    ' take glfFonteXLS like the amounts. Columns 1 to 5 hold labels and columns 6
                    ' to 13 hold amounts.
                    subXLSImprimeCelula("DESPESAS PREVIDENCIÁRIAS-RPPS(EXCETO INTRA-ORÇAMENTÁRIAS) (IV)", _
                                        glfLinhaXLS, 1, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    ' Each header column sums indices 1 to 7 of one array and divides by glfValor.
                    ' With glfValor1D(1..7) = 10, 20, 30, 40, 50, 60, 70 and glfValor = 1, column
                    ' 6 shows 280. Columns 6 to 13 take arrays 1, 2, 9, 8, 4, 5, 6, 7 in that
                    ' order, and array 3 is never printed.
                    subXLSImprimeCelula((.glfValor1D(1) + .glfValor1D(2) + .glfValor1D(3) + .glfValor1D(4) + _
                    .glfValor1D(5) + .glfValor1D(6) + .glfValor1D(7)) / .glfValor, _
                    .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor2D(1) + .glfValor2D(2) + .glfValor2D(3) + .glfValor2D(4) + _
                    .glfValor2D(5) + .glfValor2D(6) + .glfValor2D(7)) / .glfValor, _
                    .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor9D(1) + .glfValor9D(2) + .glfValor9D(3) + .glfValor9D(4) + _
                    .glfValor9D(5) + .glfValor9D(6) + .glfValor9D(7)) / .glfValor, _
                    .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor8D(1) + .glfValor8D(2) + .glfValor8D(3) + .glfValor8D(4) + _
                    .glfValor8D(5) + .glfValor8D(6) + .glfValor8D(7)) / .glfValor, _
                    .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor4D(1) + .glfValor4D(2) + .glfValor4D(3) + .glfValor4D(4) + _
                    .glfValor4D(5) + .glfValor4D(6) + .glfValor4D(7)) / .glfValor, _
                    .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor5D(1) + .glfValor5D(2) + .glfValor5D(3) + .glfValor5D(4) + _
                    .glfValor5D(5) + .glfValor5D(6) + .glfValor5D(7)) / .glfValor, _
                    .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor6D(1) + .glfValor6D(2) + .glfValor6D(3) + .glfValor6D(4) + _
                    .glfValor6D(5) + .glfValor6D(6) + .glfValor6D(7)) / .glfValor, _
                    .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor7D(1) + .glfValor7D(2) + .glfValor7D(3) + .glfValor7D(4) + _
                    .glfValor7D(5) + .glfValor7D(6) + .glfValor7D(7)) / .glfValor, _
                    .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    ' Merging columns 1 to 5 lets the long header span the whole label area.
                    ' Subheadings repeat the merge starting at column 2, 3 or 4 to show their
                    ' nesting level.
                    subXLSAgrupaCelulas(.glfLinhaXLS, 1, .glfLinhaXLS, 5)

                    ' Advance before bordering: the border call addresses glfLinhaXLS - 1, the row
                    ' just filled, so swapping the two calls would frame the next, still empty row
                    ' instead.
                    subXLSPulaLinha(1, .glfLinhaXLS)

                    ' Value rows are bordered over columns 5 to 13 with one fixed argument set
                    ' throughout the loop and the intra line. The total and result rows further
                    ' down use a different set that spans columns 1 to 13.
                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    ' ADMINISTRAÇÃO sums indices 1 and 2, the Despesas Correntes and Despesas de
                    ' Capital rows that follow it. With the example figures, column 6 gives 30.
                    subXLSImprimeCelula("ADMINISTRAÇÃO", _
                                        .glfLinhaXLS, 2, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 2, .glfLinhaXLS, 5)

                    subXLSImprimeCelula((.glfValor1D(1) + .glfValor1D(2)) / .glfValor, _
                    .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor2D(1) + .glfValor2D(2)) / .glfValor, _
                    .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor9D(1) + .glfValor9D(2)) / .glfValor, _
                    .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor8D(1) + .glfValor8D(2)) / .glfValor, _
                    .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor4D(1) + .glfValor4D(2)) / .glfValor, _
                    .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor5D(1) + .glfValor5D(2)) / .glfValor, _
                    .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor6D(1) + .glfValor6D(2)) / .glfValor, _
                    .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor7D(1) + .glfValor7D(2)) / .glfValor, _
                    .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    ' Leaf labels depend on glfGeracaoRelatorio: when True the text is written,
                    ' and when False a numeric code (10, 20, … 120) goes into the cell instead.
                    ' Group headings print text either way. No advance follows, so the index-1
                    ' amounts written after the If chain share this row.
                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Despesas Correntes", 10), _
                                        .glfLinhaXLS, 3, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 3, .glfLinhaXLS, 5)
                ElseIf glfContador = 2 Then

                    ' Index 2 only needs its label. Its amounts come from the common block below.
                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Despesas de Capital", 20), _
                                        .glfLinhaXLS, 3, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 3, .glfLinhaXLS, 5)
                ElseIf glfContador = 3 Then

                    ' PREVIDÊNCIA SOCIAL covers indices 3 to 7. With the example figures, column 6
                    ' gives 250.
                    subXLSImprimeCelula("PREVIDÊNCIA SOCIAL", _
                                        .glfLinhaXLS, 2, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 2, .glfLinhaXLS, 5)

                    subXLSImprimeCelula((.glfValor1D(3) + .glfValor1D(4) + _
                    .glfValor1D(5) + .glfValor1D(6) + .glfValor1D(7)) / .glfValor, _
                    .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor2D(3) + .glfValor2D(4) + _
                    .glfValor2D(5) + .glfValor2D(6) + .glfValor2D(7)) / .glfValor, _
                    .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor9D(3) + .glfValor9D(4) + _
                    .glfValor9D(5) + .glfValor9D(6) + .glfValor9D(7)) / .glfValor, _
                    .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor8D(3) + .glfValor8D(4) + _
                    .glfValor8D(5) + .glfValor8D(6) + .glfValor8D(7)) / .glfValor, _
                    .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor4D(3) + .glfValor4D(4) + _
                    .glfValor4D(5) + .glfValor4D(6) + .glfValor4D(7)) / .glfValor, _
                    .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor5D(3) + .glfValor5D(4) + _
                    .glfValor5D(5) + .glfValor5D(6) + .glfValor5D(7)) / .glfValor, _
                    .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor6D(3) + .glfValor6D(4) + _
                    .glfValor6D(5) + .glfValor6D(6) + .glfValor6D(7)) / .glfValor, _
                    .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor7D(3) + .glfValor7D(4) + _
                    .glfValor7D(5) + .glfValor7D(6) + .glfValor7D(7)) / .glfValor, _
                    .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    ' Pessoal Civil narrows the range to indices 3, 4 and 5, which gives 120 in
                    ' the example. These are the Aposentadorias, Pensões and Outros Benefícios
                    ' rows written on passes 3 to 5.
                    subXLSImprimeCelula("Pessoal Civil", _
                                        .glfLinhaXLS, 3, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 3, .glfLinhaXLS, 5)

                    subXLSImprimeCelula((.glfValor1D(3) + .glfValor1D(4) + _
                    .glfValor1D(5)) / .glfValor, _
                    .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor2D(3) + .glfValor2D(4) + _
                    .glfValor2D(5)) / .glfValor, _
                    .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor9D(3) + .glfValor9D(4) + _
                    .glfValor9D(5)) / .glfValor, _
                    .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor8D(3) + .glfValor8D(4) + _
                    .glfValor8D(5)) / .glfValor, _
                    .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor4D(3) + .glfValor4D(4) + _
                    .glfValor4D(5)) / .glfValor, _
                    .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor5D(3) + .glfValor5D(4) + _
                    .glfValor5D(5)) / .glfValor, _
                    .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor6D(3) + .glfValor6D(4) + _
                    .glfValor6D(5)) / .glfValor, _
                    .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor7D(3) + .glfValor7D(4) + _
                    .glfValor7D(5)) / .glfValor, _
                    .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    ' Aposentadorias sits one level deeper, at column 4. It takes index 3's
                    ' amounts from the common block.
                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Aposentadorias", 30), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)
                ElseIf glfContador = 4 Then

                    ' Passes 4 and 5 only label their row at column 4. The common block fills in
                    ' the amounts for index 4 and index 5.
                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Pensões", 40), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)
                ElseIf glfContador = 5 Then

                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Outros Benefícios Previdenciários", 50), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)
                ElseIf glfContador = 6 Then

                    ' Index 6 writes several rows. Pessoal Militar and its three leaf lines (codes
                    ' 60, 70, 80) get labels and borders but no amount cells. Columns 6 to 13 stay
                    ' empty on those rows, and they add nothing to any total.
                    subXLSImprimeCelula("Pessoal Militar", _
                                        .glfLinhaXLS, 3, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 3, .glfLinhaXLS, 5)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Reformas", 60), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Pensões", 70), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Outros Benefícios Previdenciários", 80), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    ' Outras Despesas Previdenciárias is the first row in this pass that carries
                    ' amounts. The Compensação line after it receives index 6 through the common
                    ' block.
                    subXLSImprimeCelula("Outras Despesas Previdenciárias", _
                                        .glfLinhaXLS, 3, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 3, .glfLinhaXLS, 5)

                    ' This subtotal adds indices 6, 7 and 8 of each array. It reads index 8 even
                    ' when the loop limit is 7 and that index never gets its own row.
                    subXLSImprimeCelula((.glfValor1D(6) + .glfValor1D(7) + _
                    .glfValor1D(8)) / .glfValor, _
                    .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor2D(6) + .glfValor2D(7) + _
                    .glfValor2D(8)) / .glfValor, _
                    .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor9D(6) + .glfValor9D(7) + _
                    .glfValor9D(8)) / .glfValor, _
                    .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor8D(6) + .glfValor8D(7) + _
                    .glfValor8D(8)) / .glfValor, _
                    .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor4D(6) + .glfValor4D(7) + _
                    .glfValor4D(8)) / .glfValor, _
                    .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor5D(6) + .glfValor5D(7) + _
                    .glfValor5D(8)) / .glfValor, _
                    .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor6D(6) + .glfValor6D(7) + _
                    .glfValor6D(8)) / .glfValor, _
                    .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSImprimeCelula((.glfValor7D(6) + .glfValor7D(7) + _
                    .glfValor7D(8)) / .glfValor, _
                    .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                    subXLSPulaLinha(1, .glfLinhaXLS)

                    subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                    ' The pass ends on this label without advancing, so the index-6 amounts land
                    ' beside it.
                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Compensação Previdenciária do RPPS para o RGPS", 90), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)
                ElseIf glfContador = 7 Then

                    ' From 2008 on this is the last pass. When text is off, the row is labelled
                    ' with code 100.
                    subXLSImprimeCelula(If(.glfGeracaoRelatorio, "Demais Despesas Previdenciárias", 100), _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)
                ElseIf glfContador = 8 Then

                    ' Reached only for movement years before 2008. This label ignores
                    ' glfGeracaoRelatorio and prints text in every case.
                    subXLSImprimeCelula("Demais Despesas Previdenciárias", _
                                        .glfLinhaXLS, 4, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

                    subXLSAgrupaCelulas(.glfLinhaXLS, 4, .glfLinhaXLS, 5)
                End If

                ' Common detail row: the current index's eight arrays fill columns 6 to 13 in the
                ' same 1, 2, 9, 8, 4, 5, 6, 7 order as the headers, each divided by glfValor.
                subXLSImprimeCelula(.glfValor1D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                subXLSImprimeCelula(.glfValor2D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                subXLSImprimeCelula(.glfValor9D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                subXLSImprimeCelula(.glfValor8D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                subXLSImprimeCelula(.glfValor4D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                subXLSImprimeCelula(.glfValor5D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                subXLSImprimeCelula(.glfValor6D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                subXLSImprimeCelula(.glfValor7D(.glfContador) / .glfValor, _
                .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

                ' Closes the detail row by moving the cursor down and then bordering the row just
                ' written.
                subXLSPulaLinha(1, .glfLinhaXLS)

                subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

                ' Only these per-index rows feed the totals, so heading sums are not counted
                ' twice. All nine arrays are added by slot number, including array 3, which is
                ' never printed. No scaling happens here; the division by glfValor comes only when
                ' a total is written.
                .glfTotalParcial(1) += .glfValor1D(.glfContador)
                .glfTotalParcial(2) += .glfValor2D(.glfContador)
                .glfTotalParcial(3) += .glfValor3D(.glfContador)
                .glfTotalParcial(4) += .glfValor4D(.glfContador)
                .glfTotalParcial(5) += .glfValor5D(.glfContador)
                .glfTotalParcial(6) += .glfValor6D(.glfContador)
                .glfTotalParcial(7) += .glfValor7D(.glfContador)
                .glfTotalParcial(8) += .glfValor8D(.glfContador)
                .glfTotalParcial(9) += .glfValor9D(.glfContador)

                ' glfTotalGeral moves the other way: each expense added to glfTotalParcial is
                ' subtracted here. With glfTotalGeral(1) = 1000 on entry and the 280 of the
                ' example, it holds 720 after the loop, before the intra amounts are taken off.
                .glfTotalGeral(1) -= .glfValor1D(.glfContador)
                .glfTotalGeral(2) -= .glfValor2D(.glfContador)
                .glfTotalGeral(3) -= .glfValor3D(.glfContador)
                .glfTotalGeral(4) -= .glfValor4D(.glfContador)
                .glfTotalGeral(5) -= .glfValor5D(.glfContador)
                .glfTotalGeral(6) -= .glfValor6D(.glfContador)
                .glfTotalGeral(7) -= .glfValor7D(.glfContador)
                .glfTotalGeral(8) -= .glfValor8D(.glfContador)
                .glfTotalGeral(9) -= .glfValor9D(.glfContador)
            Next

            ' The intra-budget line (V) is a single row, labelled with code 110 when text is off.
            ' Unlike the loop, it sums indices 1 to 8 of the Intra arrays whatever the movement
            ' year.
            subXLSImprimeCelula(If(.glfGeracaoRelatorio, "DESPESAS PREVIDENCIÁRIAS - RPPS (INTRA-ORÇAMENTÁRIAS) (V)", 110), _
                                            .glfLinhaXLS, 1, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

            subXLSAgrupaCelulas(.glfLinhaXLS, 1, .glfLinhaXLS, 5)

            ' Uses the same column order as the detail rows. Each column is the sum of indices 1
            ' to 8 of one Intra array, divided by glfValor.
            subXLSImprimeCelula((.glfValor1DIntra(1) + .glfValor1DIntra(2) + .glfValor1DIntra(3) + .glfValor1DIntra(4) + _
            .glfValor1DIntra(5) + .glfValor1DIntra(6) + .glfValor1DIntra(7) + .glfValor1DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula((.glfValor2DIntra(1) + .glfValor2DIntra(2) + .glfValor2DIntra(3) + .glfValor2DIntra(4) + _
            .glfValor2DIntra(5) + .glfValor2DIntra(6) + .glfValor2DIntra(7) + .glfValor2DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula((.glfValor9DIntra(1) + .glfValor9DIntra(2) + .glfValor9DIntra(3) + .glfValor9DIntra(4) + _
            .glfValor9DIntra(5) + .glfValor9DIntra(6) + .glfValor9DIntra(7) + .glfValor9DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula((.glfValor8DIntra(1) + .glfValor8DIntra(2) + .glfValor8DIntra(3) + .glfValor8DIntra(4) + _
            .glfValor8DIntra(5) + .glfValor8DIntra(6) + .glfValor8DIntra(7) + .glfValor8DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula((.glfValor4DIntra(1) + .glfValor4DIntra(2) + .glfValor4DIntra(3) + .glfValor4DIntra(4) + _
            .glfValor4DIntra(5) + .glfValor4DIntra(6) + .glfValor4DIntra(7) + .glfValor4DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula((.glfValor5DIntra(1) + .glfValor5DIntra(2) + .glfValor5DIntra(3) + .glfValor5DIntra(4) + _
            .glfValor5DIntra(5) + .glfValor5DIntra(6) + .glfValor5DIntra(7) + .glfValor5DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula((.glfValor6DIntra(1) + .glfValor6DIntra(2) + .glfValor6DIntra(3) + .glfValor6DIntra(4) + _
            .glfValor6DIntra(5) + .glfValor6DIntra(6) + .glfValor6DIntra(7) + .glfValor6DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula((.glfValor7DIntra(1) + .glfValor7DIntra(2) + .glfValor7DIntra(3) + .glfValor7DIntra(4) + _
            .glfValor7DIntra(5) + .glfValor7DIntra(6) + .glfValor7DIntra(7) + .glfValor7DIntra(8)) / .glfValor, _
            .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSPulaLinha(1, .glfLinhaXLS)

            subXLSPoeBordas(.glfLinhaXLS - 1, 5, .glfLinhaXLS - 1, 13, , , , 1, -4138)

            ' The intra sums go into the same nine slots as the loop rows, array 3 included, so
            ' the total row below covers both IV and V.
            .glfTotalParcial(1) += .glfValor1DIntra(1) + .glfValor1DIntra(2) + .glfValor1DIntra(3) + .glfValor1DIntra(4) + _
            .glfValor1DIntra(5) + .glfValor1DIntra(6) + .glfValor1DIntra(7) + .glfValor1DIntra(8)
            .glfTotalParcial(2) += .glfValor2DIntra(1) + .glfValor2DIntra(2) + .glfValor2DIntra(3) + .glfValor2DIntra(4) + _
            .glfValor2DIntra(5) + .glfValor2DIntra(6) + .glfValor2DIntra(7) + .glfValor2DIntra(8)
            .glfTotalParcial(3) += .glfValor3DIntra(1) + .glfValor3DIntra(2) + .glfValor3DIntra(3) + .glfValor3DIntra(4) + _
            .glfValor3DIntra(5) + .glfValor3DIntra(6) + .glfValor3DIntra(7) + .glfValor3DIntra(8)
            .glfTotalParcial(4) += .glfValor4DIntra(1) + .glfValor4DIntra(2) + .glfValor4DIntra(3) + .glfValor4DIntra(4) + _
            .glfValor4DIntra(5) + .glfValor4DIntra(6) + .glfValor4DIntra(7) + .glfValor4DIntra(8)
            .glfTotalParcial(5) += .glfValor5DIntra(1) + .glfValor5DIntra(2) + .glfValor5DIntra(3) + .glfValor5DIntra(4) + _
            .glfValor5DIntra(5) + .glfValor5DIntra(6) + .glfValor5DIntra(7) + .glfValor5DIntra(8)
            .glfTotalParcial(6) += .glfValor6DIntra(1) + .glfValor6DIntra(2) + .glfValor6DIntra(3) + .glfValor6DIntra(4) + _
            .glfValor6DIntra(5) + .glfValor6DIntra(6) + .glfValor6DIntra(7) + .glfValor6DIntra(8)
            .glfTotalParcial(7) += .glfValor7DIntra(1) + .glfValor7DIntra(2) + .glfValor7DIntra(3) + .glfValor7DIntra(4) + _
            .glfValor7DIntra(5) + .glfValor7DIntra(6) + .glfValor7DIntra(7) + .glfValor7DIntra(8)
            .glfTotalParcial(8) += .glfValor8DIntra(1) + .glfValor8DIntra(2) + .glfValor8DIntra(3) + .glfValor8DIntra(4) + _
            .glfValor8DIntra(5) + .glfValor8DIntra(6) + .glfValor8DIntra(7) + .glfValor8DIntra(8)
            .glfTotalParcial(9) += .glfValor9DIntra(1) + .glfValor9DIntra(2) + .glfValor9DIntra(3) + .glfValor9DIntra(4) + _
            .glfValor9DIntra(5) + .glfValor9DIntra(6) + .glfValor9DIntra(7) + .glfValor9DIntra(8)

            ' The same intra sums are subtracted from glfTotalGeral, which completes the expense
            ' side of the result.
            .glfTotalGeral(1) -= .glfValor1DIntra(1) + .glfValor1DIntra(2) + .glfValor1DIntra(3) + .glfValor1DIntra(4) + _
            .glfValor1DIntra(5) + .glfValor1DIntra(6) + .glfValor1DIntra(7) + .glfValor1DIntra(8)
            .glfTotalGeral(2) -= .glfValor2DIntra(1) + .glfValor2DIntra(2) + .glfValor2DIntra(3) + .glfValor2DIntra(4) + _
            .glfValor2DIntra(5) + .glfValor2DIntra(6) + .glfValor2DIntra(7) + .glfValor2DIntra(8)
            .glfTotalGeral(3) -= .glfValor3DIntra(1) + .glfValor3DIntra(2) + .glfValor3DIntra(3) + .glfValor3DIntra(4) + _
            .glfValor3DIntra(5) + .glfValor3DIntra(6) + .glfValor3DIntra(7) + .glfValor3DIntra(8)
            .glfTotalGeral(4) -= .glfValor4DIntra(1) + .glfValor4DIntra(2) + .glfValor4DIntra(3) + .glfValor4DIntra(4) + _
            .glfValor4DIntra(5) + .glfValor4DIntra(6) + .glfValor4DIntra(7) + .glfValor4DIntra(8)
            .glfTotalGeral(5) -= .glfValor5DIntra(1) + .glfValor5DIntra(2) + .glfValor5DIntra(3) + .glfValor5DIntra(4) + _
            .glfValor5DIntra(5) + .glfValor5DIntra(6) + .glfValor5DIntra(7) + .glfValor5DIntra(8)
            .glfTotalGeral(6) -= .glfValor6DIntra(1) + .glfValor6DIntra(2) + .glfValor6DIntra(3) + .glfValor6DIntra(4) + _
            .glfValor6DIntra(5) + .glfValor6DIntra(6) + .glfValor6DIntra(7) + .glfValor6DIntra(8)
            .glfTotalGeral(7) -= .glfValor7DIntra(1) + .glfValor7DIntra(2) + .glfValor7DIntra(3) + .glfValor7DIntra(4) + _
            .glfValor7DIntra(5) + .glfValor7DIntra(6) + .glfValor7DIntra(7) + .glfValor7DIntra(8)
            .glfTotalGeral(8) -= .glfValor8DIntra(1) + .glfValor8DIntra(2) + .glfValor8DIntra(3) + .glfValor8DIntra(4) + _
            .glfValor8DIntra(5) + .glfValor8DIntra(6) + .glfValor8DIntra(7) + .glfValor8DIntra(8)
            .glfTotalGeral(9) -= .glfValor9DIntra(1) + .glfValor9DIntra(2) + .glfValor9DIntra(3) + .glfValor9DIntra(4) + _
            .glfValor9DIntra(5) + .glfValor9DIntra(6) + .glfValor9DIntra(7) + .glfValor9DIntra(8)

            ' The total row (VI) prints text in every case. It reads the slots in column order 1,
            ' 2, 9, 8, 4, 5, 6, 7, so slot 3 is accumulated but never shown.
            subXLSImprimeCelula("TOTAL DAS DESPESAS PREVIDENCIÁRIAS-RPPS (VI)=(IV+V)", _
                    .glfLinhaXLS, 1, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

            subXLSAgrupaCelulas(.glfLinhaXLS, 1, .glfLinhaXLS, 5)

            ' Scaling happens here, once, on the accumulated unscaled totals.
            subXLSImprimeCelula(.glfTotalParcial(1) / .glfValor, .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalParcial(2) / .glfValor, .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalParcial(9) / .glfValor, .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalParcial(8) / .glfValor, .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalParcial(4) / .glfValor, .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalParcial(5) / .glfValor, .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalParcial(6) / .glfValor, .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalParcial(7) / .glfValor, .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSPulaLinha(1, .glfLinhaXLS)

            ' Total and result rows are bordered from column 1 to 13 with extra arguments, which
            ' sets them apart from value rows framed from column 5.
            subXLSPoeBordas(.glfLinhaXLS - 1, 1, .glfLinhaXLS - 1, 13, 12, -4138, , 1, -4138, , 0, 0)

            ' The result row (VII), labelled with code 120 when text is off, prints the
            ' decremented glfTotalGeral slots.
            subXLSImprimeCelula(If(.glfGeracaoRelatorio, "RESULTADO PREVIDENCIÁRIO-RPPS (VII)=(III-VI)", 120), _
                    .glfLinhaXLS, 1, "E", If(.glfDtMesFinal <> 12, 6, .glfFonteXLS))

            subXLSAgrupaCelulas(.glfLinhaXLS, 1, .glfLinhaXLS, 5)

            ' Columns 6 to 11 show slots 1, 2, 9, 8, 4 and 5 of glfTotalGeral, scaled by glfValor.
            subXLSImprimeCelula(.glfTotalGeral(1) / .glfValor, .glfLinhaXLS, 6, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalGeral(2) / .glfValor, .glfLinhaXLS, 7, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalGeral(9) / .glfValor, .glfLinhaXLS, 8, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalGeral(8) / .glfValor, .glfLinhaXLS, 9, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalGeral(4) / .glfValor, .glfLinhaXLS, 10, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(.glfTotalGeral(5) / .glfValor, .glfLinhaXLS, 11, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            ' Columns 12 and 13 receive a literal 0 rather than slots 6 and 7, so whatever those
            ' slots hold is not shown on the result row.
            subXLSImprimeCelula(0, .glfLinhaXLS, 12, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            subXLSImprimeCelula(0, .glfLinhaXLS, 13, "D", .glfFonteXLS, , , , , , .glfMascaraXLS)

            ' The two-row advance leaves a blank row after the result. The border below therefore
            ' reaches back with glfLinhaXLS - 2 to frame the result row itself.
            subXLSPulaLinha(2, .glfLinhaXLS)

            subXLSPoeBordas(.glfLinhaXLS - 2, 1, .glfLinhaXLS - 2, 13, 12, -4138, , 1, -4138, , 0, 0)
        End With
    End Sub

End Class

' Writes rows of a spreadsheet report table through the subXLS helpers, driven by module-level
' state. locLinhaXLS is the current sheet row, and money amounts are divided by locValor before
' printing and formatted with locMascaraXLS. glfPercentual picks between a wide layout with annual
' and percentage columns and a narrow one. The previous-years revenue row writes its cells and
' borders but leaves locLinhaXLS unchanged, while the intra-budget and subtotal rows each move it
' down one row after printing. The intra-budget amounts are handed to subTotalizaValoresAno before
' the subtotal row reads the locTotal amounts.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System

Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports SULibrary

Partial Public Module modAnexo12

    ''' <summary>
    ''' Fills the current row with a label, the initial and updated amounts scaled by locValor, and
    ''' a dash in column 6. It never calls subXLSPulaLinha, so the caller must advance the row
    ''' before writing anything else.
    ''' </summary>
    Private Sub subRecursosArrecadadosExerciciosAnteriores(
         ByVal parVlRecursosArrecInicial As Decimal,
         ByVal parVlRecursosArrecAtualizada As Decimal)

        ' With locColuna at 2, every If(locColuna = 1, 1, 0) in this routine passes 0. The
        ' subtotal row below sets locColuna to 1 instead.
        locColuna = 2

        subXLSImprimeCelula(
            "Recursos Arrecadados em Exercícios Anteriores",
            locLinhaXLS, 2, "E",
            locFonteXLS, 0, "", 0, 0, "", 0, "", False, 1)

        ' Columns 1 to 3 are merged so the label written at column 2 spans the whole description
        ' area.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(
            (parVlRecursosArrecInicial / locValor),
            locLinhaXLS, 4, "D",
            locFonteXLS, If(locColuna = 1, 1, 0),
            "", 0, 0, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(
            (parVlRecursosArrecAtualizada / locValor),
            locLinhaXLS, 5, "D",
            locFonteXLS, If(locColuna = 1, 1, 0),
            "", 0, 0, "", locMascaraXLS, "", False, 0)

        ' The dash goes into column 6 before the layout branch; in the wide layout the branch
        ' overwrites it with 0 in the same cell.
        subXLSImprimeCelula(
            "-",
            locLinhaXLS, 6, "D",
            locFonteXLS, If(locColuna = 1, 1, 0),
            "", 0, 0, "", locMascaraXLS, "", False, 0)

        ' The wide layout writes zeros into columns 6 to 10. Both border calls start at
        ' locLinhaXLS - 3, so the frame also covers the three rows above, which must belong to the
        ' same block.
        If glfPercentual Then
            subXLSImprimeCelula(0, locLinhaXLS, 6, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(0, locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(0, locLinhaXLS, 8, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(0, locLinhaXLS, 9, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula(0, locLinhaXLS, 10, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 10, 8, 2, 0, 0, 2, 0, 0, 0)
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 11, 0, 2, 0, 1, 2, 0, 0, 0)
        Else
            ' The narrow layout puts the negated updated amount in column 7. For example,
            ' 1,500,000 with locValor 1000 prints -1500.
            subXLSImprimeCelula(((0 - parVlRecursosArrecAtualizada) / locValor), locLinhaXLS, 7, "D", locFonteXLS, 0, "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' The borders reach columns 7 and 8 here, against 10 and 11 in the wide layout,
            ' matching the narrower table.
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 7, 9, 2, 0, 0, 2, 0, 0, 0)
            subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 8, 0, 2, 0, 1, 2, 0, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Prints the intra-budget row when glfFormaApresentarIntra is 1, then always prints the
    ''' expense subtotal row, each in the layout chosen by glfPercentual.
    ''' </summary>
    Private Function ImprimeDespesasIntra() As Short

        ' Only presentation form 1 prints an intra-budget row of its own. Form 2 skips this block
        ' but still reaches the subTotalizaValoresAno call below.
        If glfFormaApresentarIntra = 1 Then

            subXLSImprimeCelula(
                "Despesas (Intraorçamentárias) " &
                funCalculaIndice(False, 0),
                locLinhaXLS, 1, "E", locFonteXLS, 1,
                "", 0, 0, "", 0, "", False, 0)

            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

            subXLSImprimeCelula(
                (locVlOrcadoIntraIni / locValor),
                locLinhaXLS, 4, "D",
                locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' The wide layout shows bimester and annual figures side by side in columns 5 to 12,
            ' with the balance in column 13.
            If glfPercentual Then

                subXLSImprimeCelula(
                    (locVlOrcadoAnoIntra / locValor),
                    locLinhaXLS, 5, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlEmpenhadoIntraBim / locValor),
                    locLinhaXLS, 6, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlEmpenhadoIntraAno / locValor),
                    locLinhaXLS, 7, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlLiquidadoIntraBim / locValor),
                    locLinhaXLS, 8, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlLiquidadoIntraAno / locValor),
                    locLinhaXLS, 9, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                ' The percentage starts at 0 and is only computed when the annual budget is
                ' nonzero, which avoids dividing by zero. For example, 50,000 committed out of
                ' 200,000 budgeted gives 25.
                locPercen = 0
                If locVlOrcadoAnoIntra <> 0 Then _
                    locPercen = locVlEmpenhadoIntraAno / locVlOrcadoAnoIntra * 100

                ' The percentage is not divided by locValor and uses mask 3 instead of
                ' locMascaraXLS, so it is not scaled like the money cells.
                subXLSImprimeCelula(
                    locPercen,
                    locLinhaXLS, 10, "D",
                    locFonteXLS, 1, "", 0, 0, "", 3, "", False, 0)

                subXLSImprimeCelula(
                    (locVlDespesaPagaIntraBim / locValor),
                    locLinhaXLS, 11, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlDespesaPagaIntraAno / locValor),
                    locLinhaXLS, 12, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                ' The balance is the annual budget minus the amount committed in the year.
                locVlCalculo = locVlOrcadoAnoIntra - locVlEmpenhadoIntraAno

                subXLSImprimeCelula(
                    (locVlCalculo / locValor),
                    locLinhaXLS, 13, "D",
                    locFonteXLS, If(locColuna = 1, 1, 0),
                    "", 0, 0, "", locMascaraXLS, "", False, 0)

                ' Two border calls are made: the first covers columns 3 to 13, and the second
                ' covers the full row from column 1.
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 13, 0, 0, 0, 1, 2, 0, 0, 0)
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, 3, 2, 0, 0, 0, 0, 0, 0)

                subXLSPulaLinha(1, locLinhaXLS)

            Else

                ' The narrow layout keeps only bimester figures in columns 6 to 8, with the
                ' balance in column 9.
                subXLSImprimeCelula(
                    (locVlOrcadoAnoIntra / locValor),
                    locLinhaXLS, 5, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlEmpenhadoIntraBim / locValor),
                    locLinhaXLS, 6, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlLiquidadoIntraBim / locValor),
                    locLinhaXLS, 7, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(
                    (locVlDespesaPagaIntraBim / locValor),
                    locLinhaXLS, 8, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                ' The balance still subtracts the annual committed amount, not the bimester one.
                ' For example, a budget of 300 with 120 committed in the year gives 180, whatever
                ' column 6 shows.
                locVlCalculo = locVlOrcadoAnoIntra - locVlEmpenhadoIntraAno

                subXLSImprimeCelula(
                    (locVlCalculo / locValor),
                    locLinhaXLS, 9, "D",
                    locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, 0, 0, 0, 1, 2, 0, 0, 0)
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 3, 2, 0, 0, 0, 0, 0, 0)

                subXLSPulaLinha(1, locLinhaXLS)

            End If

            ' These are the page indexes of the current row and of the row three further on. With
            ' 50 lines per page, row 48 gives 0 and row 51 gives 1, so the two differ when the
            ' next three rows cross a page break.
            locLinhaAtualXLS = Int(locLinhaXLS / glbnrLinhasPorPagina)
            locLinhaProxXLS = Int((locLinhaXLS + 3) / glbnrLinhasPorPagina)

        End If 'fim glfFormaApresentarIntra = 1

        ' The intra-budget amounts are passed for both forms 1 and 2. The call sits ahead of the
        ' subtotal row, which then reads the locTotal amounts.
        If glfFormaApresentarIntra = 1 Or glfFormaApresentarIntra = 2 Then

            Call subTotalizaValoresAno(locVlOrcadoIntraIni,
                                            locVlCredAdicIntra,
                                            locVlOrcadoAnoIntra,
                                            locVlEmpenhadoIntraBim,
                                            locVlEmpenhadoIntraAno,
                                            locVlLiquidadoIntraBim,
                                            locVlLiquidadoIntraAno,
                                            locVlDespesaPagaIntraBim,
                                            locVlDespesaPagaIntraAno)

        End If


        ' Setting locColuna to 1 makes every If(locColuna = 1, 1, 0) in the subtotal row pass 1,
        ' the same value the intra-budget row passes as a literal.
        locColuna = 1

        ' The second argument of funCalculaIndice is 4 when form 1 and the RPPS contingency
        ' reserve both apply, 3 when only one applies, and 2 otherwise. For example, form 2 with
        ' the reserve gives 3.
        subXLSImprimeCelula(
            "SUBTOTAL DAS DESPESAS " &
            funCalculaIndice(True,
                If(glfFormaApresentarIntra = 1 And
                    glfReservaContingenciaRPPS, 4,
                If(glfFormaApresentarIntra = 1 Or
                    glfReservaContingenciaRPPS, 3,
                2))),
            locLinhaXLS, locColuna, "E",
            locFonteXLS, If(locColuna = 1, 1, 0),
            "", 0, 0, "", 0, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(
            (locTotalOrcadoIni / locValor),
            locLinhaXLS, 4, "D",
            locFonteXLS, If(locColuna = 1, 1, 0),
            "", 0, 0, "", locMascaraXLS, "", False, 0)

        If glfPercentual Then

            subXLSImprimeCelula(
                (locTotalOrcadoAno / locValor),
                locLinhaXLS, 5, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(
                (locTotalEmpenhadoBim / locValor),
                locLinhaXLS, 6, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(
                (locTotalEmpenhadoAno / locValor),
                locLinhaXLS, 7, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(
                (locTotalLiquidadoBim / locValor),
                locLinhaXLS, 8, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(
                (locTotalLiquidadoAno / locValor),
                locLinhaXLS, 9, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' The same zero-budget guard applies to the subtotal percentage, which is computed
            ' from the totals rather than the intra-budget values.
            locPercen = 0
            If locTotalOrcadoAno <> 0 Then _
                locPercen = locTotalEmpenhadoAno / locTotalOrcadoAno * 100

            subXLSImprimeCelula(
                locPercen,
                locLinhaXLS, 10,
                "D", locFonteXLS,
                If(locColuna = 1, 1, 0), "", 0, 0, "", 3, "", False, 0)

            subXLSImprimeCelula(
                (locTotalDespesaPagaBim / locValor),
                locLinhaXLS, 11, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(
                (locTotalDespesaPagaAno / locValor),
                locLinhaXLS, 12, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            locVlCalculo = locTotalOrcadoAno - locTotalEmpenhadoAno

            subXLSImprimeCelula(
                (locVlCalculo / locValor),
                locLinhaXLS, 13, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' One border call frames the whole subtotal row across columns 1 to 13, and then the
            ' row advances.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 13, 15, 2, 0, 1, 2, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

        Else

            subXLSImprimeCelula(
                (locTotalOrcadoAno / locValor),
                locLinhaXLS, 5, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(
                (locTotalEmpenhadoBim / locValor),
                locLinhaXLS, 6, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            subXLSImprimeCelula(
                (locTotalLiquidadoBim / locValor),
                locLinhaXLS, 7, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' This cell passes a literal 1 instead of the locColuna expression; since locColuna is
            ' 1 here, both give the same value.
            subXLSImprimeCelula(
                (locTotalDespesaPagaBim / locValor),
                locLinhaXLS, 8, "D",
                locFonteXLS, 1, "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' As in the intra-budget row, the narrow-layout balance uses the annual totals, not
            ' the bimester ones.
            locVlCalculo = locTotalOrcadoAno - locTotalEmpenhadoAno

            subXLSImprimeCelula(
                (locVlCalculo / locValor),
                locLinhaXLS, 9, "D",
                locFonteXLS, If(locColuna = 1, 1, 0),
                "", 0, 0, "", locMascaraXLS, "", False, 0)

            ' The border stops at column 9 to match the narrow layout, and the row then advances.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, 15, 2, 0, 1, 2, 0, 0, 0)
            subXLSPulaLinha(1, locLinhaXLS)

        End If

    End Function

End Module

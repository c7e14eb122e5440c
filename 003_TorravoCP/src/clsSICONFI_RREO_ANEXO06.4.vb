' Writes the column header block of a spreadsheet export and picks its layout from shared global
' state, not from parameters. ImprimeCabecalhoXLS passes the current row held in glfLinhaXLS to
' the subXLS helpers, which print, merge and border cells, and it calls subXLSPulaLinha between
' header rows. The negative row offsets later in the method depend on that exact order of calls.
' glfReceitaDespesa selects the revenue layout or one of two expense layouts, and glbDtMovimento
' supplies the current and prior years shown in the headings.
Imports System.Math
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Builds the header at the current glfLinhaXLS row and ends with glfLinhaXLS on the row after
    ''' the last heading line.
    ''' </summary>
    Private Sub ImprimeCabecalhoXLS()

        ' Val reads only leading numeric characters, so a non-numeric code gives 0 and still
        ' prints the unit line. Only a code that evaluates to 9999 skips it.
        If Val(glfCdUG) <> 9999 Then
            subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS)
            ' The unit name cell is merged across columns 1 to 7 on its row.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, )
            subXLSPulaLinha(1, glfLinhaXLS)
        End If

        ' If glfReceitaDespesa is neither 1 nor 2, only the optional unit line is written.
        If glfReceitaDespesa = 1 Then
            subXLSImprimeCelula("RECEITAS PRIMÁRIAS", glfLinhaXLS, 1, "C", glfFonteXLS, , , , , "C")
            ' The title is merged three rows down so it sits beside the three header rows written
            ' below it.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3)
            subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "C")
            subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 5, "C", glfFonteXLS)
            subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 7, 8)
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7)
            subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 7, 4)
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "S")

            ' "ATUALIZADA" is merged with the row beneath it, so column 4 reads "PREVISÃO" over
            ' "ATUALIZADA" through the three header rows.
            subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS + 1, 4)
            subXLSImprimeCelula("No Bimestre", glfLinhaXLS, 5, "C", glfFonteXLS, , , , , "S")
            subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS + 1, 5)
            subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 6, "C", glfFonteXLS)
            subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 7, "C", glfFonteXLS)
            subXLSPulaLinha(1, glfLinhaXLS)
            ' These cells finish the "Até o Bimestre/" labels above them. For a movement date in
            ' 2023, column 6 gets 2023 and column 7 gets 2022.
            subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 6, "C", glfFonteXLS)
            subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 7, "C", glfFonteXLS)
            subXLSPulaLinha(1, glfLinhaXLS)

            ' Three subXLSPulaLinha calls have run since the title row, so offsets -3 to -1 cover
            ' exactly the three header rows just written.
            subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 7, 8, , , 1, -4138)

        ElseIf glfReceitaDespesa = 2 Then
            subXLSImprimeCelula("DESPESAS PRIMÁRIAS", glfLinhaXLS, 1, "C", glfFonteXLS, , , , , "C")
            ' When the movement year is 2007 or later and the final month is 12, the wider
            ' nine-column layout is used. Otherwise the seven-column layout below is used.
            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 9, 4)
                ' The title merges six rows deep, one for each header row this branch writes.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 5, 3)
                subXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 5, "C", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 9)
                subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 9, 8)
                subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, 0, , 1, -4138)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("Em " & Year(glbDtMovimento) & "", glfLinhaXLS, 5, "C", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7)
                ' The & operator binds looser than subtraction, so the year is reduced before
                ' joining. For 2023 the cell shows "Em 2022".
                subXLSImprimeCelula("Em " & Year(glbDtMovimento) - 1 & "", glfLinhaXLS, 8, "C", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
                subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 9, 8)
                subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 9, 0, 0, , 1, -4138)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", glfFonteXLS)
                subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 5, "C", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 6)
                subXLSImprimeCelula("INSCRITAS EM", glfLinhaXLS, 7, "C", glfFonteXLS)
                subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 8, "C", glfFonteXLS)
                subXLSImprimeCelula("INSCRITAS EM", glfLinhaXLS, 9, "C", glfFonteXLS)
                subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 6, 8)
                subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 8, 8)
                ' Each middle header row repeats this border call over columns 3 to 9, keeping the
                ' row formatting consistent.
                subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 9, 0, 0, , 1, -4138)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 4, "C", glfFonteXLS)
                subXLSImprimeCelula("RESTOS A", glfLinhaXLS, 7, "C", glfFonteXLS)
                subXLSImprimeCelula("RESTOS A", glfLinhaXLS, 9, "C", glfFonteXLS)
                subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 9, 0, 0, , 1, -4138)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("No", glfLinhaXLS, 5, "C", glfFonteXLS)
                subXLSImprimeCelula("Até o", glfLinhaXLS, 6, "C", glfFonteXLS)
                subXLSImprimeCelula("PAGAR NÃO", glfLinhaXLS, 7, "C", glfFonteXLS)
                subXLSImprimeCelula("Até o", glfLinhaXLS, 8, "C", glfFonteXLS)
                subXLSImprimeCelula("PAGAR NÃO", glfLinhaXLS, 9, "C", glfFonteXLS)
                subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 9, 0, 0, , 1, -4138)
                subXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("Bimestre", glfLinhaXLS, 5, "C", glfFonteXLS)
                subXLSImprimeCelula("Bimestre", glfLinhaXLS, 6, "C", glfFonteXLS)
                subXLSImprimeCelula("PROCESSADOS", glfLinhaXLS, 7, "C", glfFonteXLS)
                subXLSImprimeCelula("Bimestre", glfLinhaXLS, 8, "C", glfFonteXLS)
                subXLSImprimeCelula("PROCESSADOS", glfLinhaXLS, 9, "C", glfFonteXLS)
                ' Only the last header row starts its border at column 1, which closes the six-row
                ' block under the merged title.
                subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 9, 8, , , 1, -4138)
                subXLSPulaLinha(1, glfLinhaXLS)

            Else
                ' This layout has the same shape as the revenue layout but uses expense labels, so
                ' the offsets match those used in that branch.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3)
                subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "C")
                subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 5, "C", glfFonteXLS)
                subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 7, 8)
                subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, 7)
                subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 7, 4)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 4, "C", glfFonteXLS, , , , , "S")

                subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS + 1, 4)
                subXLSImprimeCelula("No Bimestre", glfLinhaXLS, 5, "C", glfFonteXLS, , , , , "S")
                subXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS + 1, 5)
                subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 6, "C", glfFonteXLS)
                subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 7, "C", glfFonteXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 6, "C", glfFonteXLS)
                subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 7, "C", glfFonteXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                ' As in the revenue branch, -3 to -1 cover the three header rows written since the
                ' title.
                subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 7, 8, , , 1, -4138)

            End If
        End If

    End Sub

End Class

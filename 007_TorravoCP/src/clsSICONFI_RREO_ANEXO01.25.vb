' Writes the column-header block of a spreadsheet report for revenues or expenses, starting at the
' row in glfLinhaXLS and leaving glfLinhaXLS on the first row below the block.
' glfReceitaDespesaXLS picks the layout: 1 and 3 give the same three-row revenue header under
' different titles, 2 gives an expense header whose shape depends on the year of glbDtMovimento
' and on glfDtMesFinal, and 4 gives a three-row intra-budget expense header. Any other value
' writes nothing. Each layout writes text cells row by row, then merges and borders ranges
' addressed relative to the current row. Because supXLSPulaLinha advances the row, the order of
' these calls decides which row each offset reaches.
Imports SULibrary.modSUEXCEL
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Callers must set glfLinhaXLS to the first header row and set glfReceitaDespesaXLS before
    ''' calling; the sub returns nothing and works only through these shared globals and the supXLS
    ''' helpers.
    ''' </summary>
    Private Sub ImprimeCabecalhoXLS2014()
        ' Revenue layout, three rows: titles on the first, sub-labels on the second, column
        ' letters on the third. Example: entering with glfLinhaXLS = 10 writes rows 10 to 12 and
        ' leaves glfLinhaXLS at 13.
        If glfReceitaDespesaXLS = 1 Then
            supXLSImprimeCelula("RECEITAS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 4, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 5, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ' RECEITAS REALIZADAS spans columns 6 to 9 so it sits over the four sub-columns
            ' labelled on the next row (two amounts, each followed by a percentage).
            supXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 9, 0, False)
            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 9, 11, -4138, 0, 0, 0, 0, 0, 0)
            supXLSImprimeCelula("SALDO", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            ' The later offsets glfLinhaXLS - 2 rely on each supXLSPulaLinha(1, ...) having moved
            ' glfLinhaXLS down exactly one row; adding or removing a skip here shifts every
            ' relative range below.
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 5, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("%", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("%", glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            ' Column 4 (initial forecast) gets no letter; the letters start at the updated
            ' forecast, and the formulas (b/a), (c/a) and (a-c) all refer to it.
            supXLSImprimeCelula("(a)", glfLinhaXLS, 5, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(b)", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(b/a)", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(c)", glfLinhaXLS, 8, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(c/a)", glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(a-c)", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ' On the letters row, glfLinhaXLS - 2 is the title row. The RECEITAS label in columns
            ' 1 to 3 is therefore merged down across all three header rows; in the example, rows
            ' 10 to 12.
            supXLSAgrupaCelulas(glfLinhaXLS - 2, 1, glfLinhaXLS, 3, 0, False)
            ' Borders the whole block, columns 1 to 10 over the same three rows, before the final
            ' skip moves past it.
            supXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 10, 12, -4138, 0, 1, -4138, 0, 0, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            Exit Sub
        End If

        ' Expense layout. The year-end form (see next condition) needs five rows; every other
        ' period uses three.
        If glfReceitaDespesaXLS = 2 Then
            ' Both tests are evaluated because And does not short-circuit. Val turns the month
            ' text into a number, and text that is not numeric yields 0, so it falls to the Else
            ' branch. Example: year 2007 with month "12" takes this branch; year 2007 with month
            ' "06", or any month of 2006, takes the Else.
            If Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                'despesas executadas
                supXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                ' Top row of the year-end form: only the executed-expenses title, spread over
                ' columns 9 to 12, which are filled with liquidated and restos-a-pagar sub-columns
                ' further down.
                supXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 12, 0, False)
                supXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, 12, 8, -4138, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("DESPESAS", glfLinhaXLS, 1, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                ' After the skip, glfLinhaXLS - 1 is the row written just above. The DESPESAS
                ' label is therefore merged over five rows, from that top title row to three rows
                ' below, matching the block bordered at the end.
                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS + 3, 3, 0, False)

                supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("CRÉDITOS", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                ' This merge also reaches up into the top row, so the empenhadas title covers
                ' columns 7 to 8 on two rows, while liquidated occupies only this row in columns 9
                ' to 10.
                supXLSAgrupaCelulas(glfLinhaXLS - 1, 7, glfLinhaXLS, 8, 0, False)

                supXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10, 0, False)

                supXLSImprimeCelula("INSCRITAS EM", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("SALDO", glfLinhaXLS, 13, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                ' Borders the second row's group titles in columns 7 to 10 while glfLinhaXLS still
                ' points at that row.
                supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 10, 8, -4138, 0, 0, 0, 0, 0, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("ADICIONAIS", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("RESTOS A PAGAR", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                ' Passes glfLinhaXLS - 1 because the row was already written. The border goes on
                ' the group-title row across columns 7 to 13, after the third row's labels are in
                ' place.
                supXLSPoeBordas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, 13, 0, 0, 0, 1, -4138, 0, 0, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("NÃO PROCESSADOS", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("%", glfLinhaXLS, 12, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                ' Letter row of the year-end form. Columns 7 to 9 get no letter. (g) is the
                ' accumulated liquidated value in column 10 and (h) the amount entered as
                ' unprocessed restos a pagar, so the percentage and balance combine both.
                supXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("(f)=(d+e)", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("(g)", glfLinhaXLS, 10, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("(h)", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("((g+h)/f)", glfLinhaXLS, 12, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("(f-(g+h))", glfLinhaXLS, 13, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                ' After the last skip, glfLinhaXLS - 5 is the executed-expenses title row. The
                ' border covers all five header rows across columns 1 to 13. Example: starting at
                ' row 20, it borders rows 20 to 24 and leaves glfLinhaXLS at 25.
                supXLSPoeBordas(glfLinhaXLS - 5, 1, glfLinhaXLS - 1, 13, 12, -4138, 0, 1, -4138, 0, 0, 0)
            Else
                ' Non-year-end form: three rows, with the DESPESAS label merged over the current
                ' row and the two below in columns 1 to 3, and liquidated spread over columns 9 to
                ' 11.
                supXLSImprimeCelula("DESPESAS", glfLinhaXLS, 1, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3, 0, False)
                supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("CRÉDITOS", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8, 0, False)
                supXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 11, 0, False)
                supXLSImprimeCelula("SALDO", glfLinhaXLS, 12, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("ADICIONAIS", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
                ' No skip sits between the ATUALIZADA cell and the No Bimestre cells, so both sets
                ' of labels share this second row. The border targets the group-title row above
                ' it, across columns 7 to 11.
                supXLSPoeBordas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, 11, 8, -4138, 0, 0, 0, 0, 0, 0)
                supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("%", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                supXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                supXLSImprimeCelula("(f)=(d+e)", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)

                ' Only the letters differ by year. Before 2008, each of columns 7 to 10 gets its
                ' own letter, with the percentage and balance based on (j). From 2008 on, only the
                ' accumulated liquidated column 10 is lettered (g), and columns 11 and 12 use (g).
                ' Example: a December 2007 date never reaches here because it takes the year-end
                ' form.
                If Year(glbDtMovimento) < 2008 Then
                    supXLSImprimeCelula("(g)", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    supXLSImprimeCelula("(h)", glfLinhaXLS, 8, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    supXLSImprimeCelula("(i)", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    supXLSImprimeCelula("(j)", glfLinhaXLS, 10, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    supXLSImprimeCelula("(j/f)", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    supXLSImprimeCelula("(f-j)", glfLinhaXLS, 12, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                Else
                    supXLSImprimeCelula("(g)", glfLinhaXLS, 10, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    supXLSImprimeCelula("(g/f)", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    supXLSImprimeCelula("(f-g)", glfLinhaXLS, 12, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
                End If

                supXLSPulaLinha(1, glfLinhaXLS)
                ' glfLinhaXLS - 3 is the first header row of this three-row form. The border spans
                ' columns 1 to 12, one fewer than the year-end form, because here SALDO sits in
                ' column 12.
                supXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 12, 12, -4138, 0, 1, -4138, 0, 0, 0)
            End If
            Exit Sub
        End If

        ' Intra-budget revenue header: identical in cells, merges and borders to the
        ' glfReceitaDespesaXLS = 1 layout; only the title in column 1 differs. Changes to one
        ' layout need repeating in the other.
        If glfReceitaDespesaXLS = 3 Then
            supXLSImprimeCelula("RECEITAS INTRA-ORÇAMENTÁRIAS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 4, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 5, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 9, 0, False)
            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 9, 11, -4138, 0, 0, 0, 0, 0, 0)
            supXLSImprimeCelula("SALDO", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 5, "C", glfFonteXLS, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("%", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("%", glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSImprimeCelula("(a)", glfLinhaXLS, 5, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(b)", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(b/a)", glfLinhaXLS, 7, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(c)", glfLinhaXLS, 8, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(c/a)", glfLinhaXLS, 9, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(a-c)", glfLinhaXLS, 10, "C", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(glfLinhaXLS - 2, 1, glfLinhaXLS, 3, 0, False)
            supXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 10, 12, -4138, 0, 1, -4138, 0, 0, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            Exit Sub
        End If

        ' Intra-budget expense header: same cells as the three-row non-year-end expense form, but
        ' it ignores the date and always uses the (g) to (j) letters. This is the last case, so it
        ' ends without Exit Sub.
        If glfReceitaDespesaXLS = 4 Then
            'despesas intra orcamentarias

            supXLSImprimeCelula("DESPESAS INTRA-ORÇAMENTÁRIAS", glfLinhaXLS, 1, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            ' Merges columns 1 to 3 from the current row through the two rows below, so the title
            ' covers all three header rows written after it.
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 3, 0, False)
            supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("CRÉDITOS", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, 8, 0, False)
            supXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 11, 0, False)
            supXLSImprimeCelula("SALDO", glfLinhaXLS, 12, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("ADICIONAIS", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            supXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "C", 0, "", False, 0)
            ' glfLinhaXLS - 1 is the group-title row, bordered across columns 7 to 11 while the
            ' second row of labels is being written.
            supXLSPoeBordas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, 11, 8, -4138, 0, 0, 0, 0, 0, 0)
            supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("No Bimestre", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("%", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            supXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(f)=(d+e)", glfLinhaXLS, 6, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(g)", glfLinhaXLS, 7, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(h)", glfLinhaXLS, 8, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(i)", glfLinhaXLS, 9, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(j)", glfLinhaXLS, 10, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(j/f)", glfLinhaXLS, 11, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula("(f-j)", glfLinhaXLS, 12, "C", 6, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSPulaLinha(1, glfLinhaXLS)
            ' The final skip has already run, so glfLinhaXLS - 3 is the title row. The border
            ' covers rows glfLinhaXLS - 3 to glfLinhaXLS - 1 and columns 1 to 12. Example:
            ' starting at row 30, it borders rows 30 to 32 and leaves glfLinhaXLS at 33.
            supXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 12, 12, -4138, 0, 1, -4138, 0, 0, 0)
        End If

    End Sub

End Class

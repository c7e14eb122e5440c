' Writes the coloured, multi-row column header of a spreadsheet table for revenue or expense
' figures. It places labels cell by cell through the subXLS helpers, then merges ranges and draws
' borders around them. A single private method does all the work and reads shared fields for four
' things: the on/off switch, the section kind, the closing month and the current sheet row. It
' writes at glfLinhaXLS and moves that row down as it goes, so the next thing written starts just
' below the header. Revenue sections get a three-row block of ten columns; expense sections get a
' four-row block of twelve columns, or thirteen when the closing month is 12.
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Callers must set glfLinhaXLS to the first header row beforehand, because every cell, merge
    ''' and border is placed relative to it. On return glfLinhaXLS points one row past the header,
    ''' so body rows can follow directly. Nothing is written and the row is not moved unless
    ''' glfGeracaoRelatorio is true and glfReceitaDespesaXLS is 1, 2, 3 or 4. Any other section
    ''' value falls through every branch with no effect.
    ''' </summary>
    Private Sub ImprimeCabecalhoXLS2015()
        ' When this flag is false the method consumes no rows. Any code after the call then writes
        ' where the header would have started.
        If glfGeracaoRelatorio Then
            ' Section 1 (revenue) and section 3 (intra-budget revenue) write the same cells,
            ' merges and borders; only the column 1 label differs. A layout change in one is not
            ' picked up by the other. Both revenue branches pass glfFonteXLS as the fifth argument
            ' of every cell, while the expense branches pass the literal 6 instead.
            If glfReceitaDespesaXLS = 1 Then
                ' First revenue row. Column 1 holds the section label, and columns 2 and 3 stay
                ' unwritten because they are later merged into column 1 across all three header
                ' rows.
                subXLSImprimeCelula("RECEITAS", glfLinhaXLS, 1, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                ' Columns 4 and 5 both read "PREVISÃO" on this row. "INICIAL" and "ATUALIZADA"
                ' land under them on the next row, so each column reads as a two-line heading.
                subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                ' "RECEITAS REALIZADAS" heads the four realised-revenue columns 6 to 9. The merge
                ' and the all-sides border that follow must run on this row, before the advance,
                ' because both use the current glfLinhaXLS.
                subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 9, 0, False)
                subXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_TODAS, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)
                ' Column 10 is the balance column. The next two rows continue it with an empty
                ' styled cell and then the "(a-c)" formula label.
                subXLSImprimeCelula("SALDO", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                ' Moves to the second header row. The backward offsets used at the end of this
                ' branch (glfLinhaXLS - 2) assume that each subXLSPulaLinha(1, glfLinhaXLS) call
                ' advances the current row by exactly one.
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                ' Each realised value column is followed by its percentage column: bimester value
                ' in 6 with its "%" in 7, and cumulative value in 8 with its "%" in 9. The letter
                ' codes on the next row tie them together as (b)/(b/a) and (c)/(c/a).
                subXLSImprimeCelula("No Bimestre", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("%", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("%", glfLinhaXLS, 9, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                ' An empty styled cell under "SALDO" keeps the fill and colours unbroken down
                ' column 10.
                subXLSImprimeCelula("", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                ' Third row: letter codes that the ratio and balance headings refer to. "(a)" sits
                ' under the updated forecast in column 5, not the initial one in column 4. So
                ' (b/a) and (c/a) are ratios against the updated forecast, and the balance (a-c)
                ' is the updated forecast minus cumulative realised revenue.
                subXLSPulaLinha(1, glfLinhaXLS)
                ' Column 4 gets an empty styled cell because the initial forecast carries no
                ' letter code.
                subXLSImprimeCelula("", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(a)", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(b)", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(b/a)", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(c)", glfLinhaXLS, 8, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(c/a)", glfLinhaXLS, 9, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(a-c)", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                ' The current row is now the third header row, so glfLinhaXLS - 2 is the first
                ' one. For an entry row of 10, rows 10 to 12 of columns 1 to 3 become one merged
                ' label cell. The outline with inner vertical lines then covers rows 10 to 12
                ' across columns 1 to 10. Doing these two calls after the final advance would
                ' shift both ranges down by a row.
                subXLSAgrupaCelulas(glfLinhaXLS - 2, 1, glfLinhaXLS, 3, 0, False)
                subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 10, XL_BORDAEXTERNA.XL_BORDA_CONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_VERTICAL, -4138, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)

                ' Leaves glfLinhaXLS on the first row under the header (13 in the example above),
                ' where the following rows start.
                subXLSPulaLinha(1, glfLinhaXLS)

            ElseIf glfReceitaDespesaXLS = 2 Then
                ' Section 2 (expenses) has two full copies chosen by the closing month. When
                ' Val(glfDtMesFinal) is 12, a thirteenth column is added whose heading reads
                ' "INSCRITAS EM RESTOS", "A PAGAR NÃO", "PROCESSADOS" down the rows, with code
                ' (k). Any other value, including text that Val reads as 0, gives the
                ' twelve-column copy. The two copies differ only in column 13 and in the extra
                ' first-row vertical lines drawn in this one.
                If Val(glfDtMesFinal) = 12 Then
                    ' Expense headers are four rows tall. The label area is merged right away over
                    ' glfLinhaXLS to glfLinhaXLS + 3 in columns 1 to 3, using a forward offset
                    ' while still on the first row. The revenue branches instead merge at the end
                    ' with a backward offset. Either way, the merged height must equal the number
                    ' of header rows written below.
                    subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 1, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 3, 3, 0, False)
                    subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    ' "DESPESAS EMPENHADAS" spans columns 6 and 7, its bimester and cumulative
                    ' columns. "DESPESAS LIQUIDADAS" spans 9 and 10 in the same way. Columns 8 and
                    ' 11 sit after each pair and hold the balance for that pair.
                    subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
                    subXLSImprimeCelula("SALDO", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10, 0, False)
                    subXLSImprimeCelula("SALDO", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' Column 12's heading is spread over three rows as "DESPESAS", "PAGAS ATÉ", "O
                    ' BIMESTRE". Column 13's is spread the same way, and each row writes only its
                    ' own fragment into those columns.
                    subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("INSCRITAS EM RESTOS", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' Top borders over the merged ranges 6-7 and 9-10 on the first row. They set
                    ' the group headings apart from the split sub-headings written beneath them.
                    subXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)
                    subXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, 10, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)

                    ' Second row. "No" and "Até o" here, joined with "Bimestre" on the next row,
                    ' form the two-line headings "No Bimestre" and "Até o Bimestre" over each
                    ' value pair.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("No", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Até o", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    ' Empty styled cells under each "SALDO" (columns 8 and 11) keep the fill
                    ' continuous until the formula labels on the fourth row.
                    subXLSImprimeCelula("", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("No", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Até o", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("PAGAS ATÉ", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    subXLSImprimeCelula("A PAGAR NÃO", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    ' After the advance, glfLinhaXLS - 1 is the first header row. This call draws
                    ' inner vertical lines on that row across columns 6 to 13. It is the only call
                    ' in the method that does so, and the twelve-column copy has no counterpart.
                    subXLSPoeBordas(glfLinhaXLS - 1, 6, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.XL_BORDA_NENHUM, 0, 0, XL_BORDAINTERNA.XL_BORDA_VERTICAL, -4138, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)

                    ' Third row: completes the split headings and the column 12 and 13 text.
                    ' Columns 4 and 5 stay empty here, as they already read "DOTAÇÃO INICIAL" and
                    ' "DOTAÇÃO ATUALIZADA" over the two rows above.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula("", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("O BIMESTRE", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("PROCESSADOS", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' Fourth row: letter codes, with formulas printed under the two balance
                    ' columns. (g)=(e-f) is the updated allocation in column 5 minus the
                    ' cumulative committed value in column 7. (i)=(e-h) is the same allocation
                    ' minus the cumulative liquidated value in column 10. The bimester-only
                    ' columns 6 and 9 get no code.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(f)", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(g)=(e-f)", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(h)", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(i)=(e-h)", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(j)", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(k)", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' After this advance glfLinhaXLS is one past the header, so glfLinhaXLS - 4 to
                    ' glfLinhaXLS - 1 are exactly the four header rows. Example: entry row 20
                    ' writes rows 20 to 23, glfLinhaXLS ends at 24, and the outline spans rows 20
                    ' to 23 across columns 1 to 13.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 4, 1, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.XL_BORDA_CONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_VERTICAL, -4138, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)

                Else
                    ' Twelve-column copy, used for any closing month other than 12. It has the
                    ' same rows, merges, labels and offsets as the copy above, without the column
                    ' 13 fragments or the first-row vertical lines.
                    subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 1, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 3, 3, 0, False)
                    subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
                    subXLSImprimeCelula("SALDO", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10, 0, False)
                    subXLSImprimeCelula("SALDO", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' Column 12 is the last heading column in this copy, and the outline at the
                    ' end of the branch stops there to match.
                    subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)
                    subXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, 10, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)

                    ' Second row, with the same split "No"/"Até o" headings and empty balance
                    ' cells as the month-12 copy.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("No", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Até o", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("No", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Até o", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("PAGAS ATÉ", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' Third row. "Bimestre" completes the value headings, and "O BIMESTRE" closes
                    ' the column 12 heading.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula("", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("Bimestre", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("O BIMESTRE", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' Fourth row: the same letter codes and balance formulas as the month-12 copy,
                    ' ending at (j) because there is no column 13.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(f)", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(g)=(e-f)", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(h)", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(i)=(e-h)", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                    subXLSImprimeCelula("(j)", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)

                    ' The same four-row arithmetic as the month-12 copy: glfLinhaXLS - 4 to
                    ' glfLinhaXLS - 1 are the header rows. The outline ends at column 12, so no
                    ' border frames an empty thirteenth column.
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSPoeBordas(glfLinhaXLS - 4, 1, glfLinhaXLS - 1, 12, XL_BORDAEXTERNA.XL_BORDA_CONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_VERTICAL, -4138, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)
                End If

            ElseIf glfReceitaDespesaXLS = 3 Then
                ' Section 3 (intra-budget revenue) writes the same three-row, ten-column layout as
                ' section 1. Only the column 1 label differs, and that label ends up in the cell
                ' merged over columns 1 to 3 and all three rows.
                subXLSImprimeCelula("RECEITAS INTRA-ORÇAMENTÁRIAS", glfLinhaXLS, 1, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                ' The realised-revenue group again spans columns 6 to 9. The merge and the
                ' all-sides border run on the first row, before any advance.
                subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 9, 0, False)
                subXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDA_TODAS, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)
                subXLSImprimeCelula("SALDO", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                ' Second row: forecast sub-headings, each value column paired with its percentage
                ' column, and an empty styled cell under the balance.
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("No Bimestre", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("%", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("%", glfLinhaXLS, 9, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)

                ' Third row: the same letter codes, so the ratios use the updated forecast (a) in
                ' column 5, and the balance is (a-c).
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(a)", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(b)", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(b/a)", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(c)", glfLinhaXLS, 8, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(c/a)", glfLinhaXLS, 9, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(a-c)", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                ' Still on the third header row, so glfLinhaXLS - 2 reaches back to the first. The
                ' label merge covers columns 1 to 3 and the outline covers columns 1 to 10 across
                ' those three rows.
                subXLSAgrupaCelulas(glfLinhaXLS - 2, 1, glfLinhaXLS, 3, 0, False)
                subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS, 10, XL_BORDAEXTERNA.XL_BORDA_CONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_VERTICAL, -4138, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)

                ' Moves glfLinhaXLS past the header so following rows do not overwrite the letter
                ' codes.
                subXLSPulaLinha(1, glfLinhaXLS)

            ElseIf glfReceitaDespesaXLS = 4 Then

                ' Section 4 (intra-budget expenses) uses a single copy for both month cases. It
                ' guards only the column 13 cells, and the outline width, with the month test,
                ' instead of duplicating the block as section 2 does. The four-row structure, the
                ' forward label merge and the codes match section 2.
                subXLSImprimeCelula("DESPESAS INTRA-ORÇAMENTÁRIAS", glfLinhaXLS, 1, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 3, 3, 0, False)
                subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                ' Writes an empty styled cell into column 7 before columns 6 and 7 are merged. The
                ' section 2 branches do not take this step.
                subXLSImprimeCelula("", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
                subXLSImprimeCelula("SALDO", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10, 0, False)
                subXLSImprimeCelula("SALDO", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                ' Column 13 fragments are written only when Val(glfDtMesFinal) is 12. The test is
                ' repeated on each of the four rows, so the other cells in the row are written in
                ' every case and the row count stays at four.
                If Val(glfDtMesFinal) = 12 Then
                    subXLSImprimeCelula("INSCRITAS EM RESTOS", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                End If
                ' Top borders over the two merged expense groups on the first row, as in section
                ' 2. Unlike the month-12 copy there, no inner vertical lines are added on this
                ' row.
                subXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 7, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)
                subXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, 10, XL_BORDAEXTERNA.XL_BORDA_SUPERIOR, -4138, 0, XL_BORDAINTERNA.XL_BORDA_NENHUM, 0, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)
                ' Second row of split headings, with empty styled cells under each "SALDO".
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("INICIAL", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("No", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Até o", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("No", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Até o", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("PAGAS ATÉ", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                If Val(glfDtMesFinal) = 12 Then
                    subXLSImprimeCelula("A PAGAR NÃO", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                End If
                ' Third row. "Bimestre" completes the value headings, "O BIMESTRE" closes column
                ' 12, and column 13 is filled only for month 12.
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Bimestre", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Bimestre", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Bimestre", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("Bimestre", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("O BIMESTRE", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                If Val(glfDtMesFinal) = 12 Then
                    subXLSImprimeCelula("PROCESSADOS", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "C", XL_FORMATO.XL_GERAL, "", False, 0)
                End If
                ' Fourth row. The balance formulas (g)=(e-f) and (i)=(e-h) refer to the updated
                ' allocation and the cumulative columns, and (k) appears only for month 12.
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("(d)", glfLinhaXLS, 4, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(e)", glfLinhaXLS, 5, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 6, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(f)", glfLinhaXLS, 7, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(g)=(e-f)", glfLinhaXLS, 8, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("", glfLinhaXLS, 9, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(h)", glfLinhaXLS, 10, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(i)=(e-h)", glfLinhaXLS, 11, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                subXLSImprimeCelula("(j)", glfLinhaXLS, 12, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                If Val(glfDtMesFinal) = 12 Then
                    subXLSImprimeCelula("(k)", glfLinhaXLS, 13, "C", 6, XL_ESTILO.XL_ESTILO_NENHUM, "", enuIndiceCores.AZUL, enuIndiceCores.BRANCO, "", XL_FORMATO.XL_GERAL, "", False, 0)
                End If
                subXLSPulaLinha(1, glfLinhaXLS)
                ' The outline's last column follows the same month test: 13 when
                ' Val(glfDtMesFinal) is 12, otherwise 12, converted with CShort for the column
                ' argument. For an entry row of 30 and closing month 6, the outline covers rows 30
                ' to 33 across columns 1 to 12. This keeps the border width in step with the
                ' conditionally written column 13 cells.
                subXLSPoeBordas(glfLinhaXLS - 4, 1, glfLinhaXLS - 1, CShort(If(Val(glfDtMesFinal) = 12, 13, 12)), XL_BORDAEXTERNA.XL_BORDA_CONTORNO, -4138, 0, XL_BORDAINTERNA.XL_BORDA_VERTICAL, -4138, 0, enuIndiceCores.AUTO, enuIndiceCores.AUTO)

            End If
        End If

    End Sub

End Class

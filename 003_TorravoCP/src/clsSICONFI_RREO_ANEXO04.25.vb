' Writes the column-header block for one section of a spreadsheet report, starting at the current
' row glfLinhaXLS, with the layout chosen by glfTipoCabecalho. Each branch prints label cells,
' merges the label regions and draws top borders under the grouped titles. It then advances the
' row with subXLSPulaLinha and draws an outline with inner vertical borders around the rows just
' written, locating them by counting back from the advanced row. Year columns are filled from
' glbDtMovimento: its own year and the year before. Nothing is written unless glfGeracaoRelatorio
' is set, and when it returns glfLinhaXLS has moved past the header, ready for the data rows.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Aplicacao.ConexaoBD
Imports CP.Geral

Partial Public Class clsSICONFI_RREO_ANEXO04
    ''' <summary>
    ''' Relies on shared state set by the caller: the current row, the font, the header type and,
    ''' for types 2 and 5, the final month in glfDtMesFinal.
    ''' </summary>
    Private Sub ImprimeCabecalhoXLS_2015()
        ' With report generation off, the method writes nothing and leaves glfLinhaXLS unchanged,
        ' as it also does for any header type not handled below.
        If glfGeracaoRelatorio Then
            ' Type 1 is a three-row revenue header spanning columns 1 to 9: the description in
            ' columns 1-5, the two forecast columns in 6-7 and realized revenue in 8-9.
            If glfTipoCabecalho = 1 Then
                Call subXLSImprimeCelula("RECEITAS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")

                ' The description label is merged down over all three header rows, from the
                ' current row to row +2, so it stands beside every sub-heading.
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 5)

                Call subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 6, "C", glfFonteXLS)
                Call subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 7, "C", glfFonteXLS)
                Call subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 8, "C", glfFonteXLS)

                ' "RECEITAS REALIZADAS" is merged over the two year columns that sit beneath it on
                ' the next rows.
                Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)

                Call subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 9, xlEdgeTop)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS)
                Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 7, "C", glfFonteXLS)
                Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 8, "C", glfFonteXLS)
                Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 9, "C", glfFonteXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' Column 8 holds the movement year and column 9 the prior year; a glbDtMovimento
                ' in 2015 prints 2015 and 2014.
                Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 8, "C", glfFonteXLS)
                Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 9, "C", glfFonteXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' After three single-row advances from a start row R, glfLinhaXLS is R+3, so this
                ' range covers rows R to R+2, columns 1 to 9, exactly the header just written.
                Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 9, xlEdgeOutline, -4138, 0, xlInsideVertical, -4138)

            ElseIf glfTipoCabecalho = 2 Or glfTipoCabecalho = 5 Then
                ' Before the final month (12), only committed and liquidated expenses are shown.
                ' At month 12 a third group for "restos a pagar" is added in columns 12-13, and
                ' the header grows to four rows.
                If glfDtMesFinal < 12 Then
                    If glfTipoCabecalho = 2 Then
                        Call subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                    Else
                        Call subXLSImprimeCelula("DESPESAS INTRA-ORÇAMENTÁRIAS-RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                    End If

                    ' The description is merged over three rows, matching the three-row layout of
                    ' this branch.
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 5)

                    Call subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 8, "C", glfFonteXLS)

                    Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
                    Call subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 9, xlEdgeTop)

                    ' Liquidated expenses repeat the committed-expense pattern two columns to the
                    ' right: a merged title over 10-11 with a top border.
                    Call subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
                    Call subXLSPoeBordas(glfLinhaXLS, 10, glfLinhaXLS, 11, xlEdgeTop)

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula("INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 11, "C", glfFonteXLS)

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 11, "C", glfFonteXLS)

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    ' Same back-count as the revenue header, widened to column 11 to include the
                    ' liquidated columns.
                    Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 11, xlEdgeOutline, -4138, 0, xlInsideVertical, -4138)

                Else
                    If glfTipoCabecalho = 2 Then
                        Call subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                    Else
                        Call subXLSImprimeCelula("DESPESAS INTRA-ORÇAMENTÁRIAS-RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                    End If

                    ' In the year-end layout the description spans four rows, the current one to
                    ' +3, because the group titles here take two lines.
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 3, 5)

                    ' Each group title is split over two rows. "DESPESAS" goes here and
                    ' "EMPENHADAS"/"LIQUIDADAS" on the next row, each pair merged over its two
                    ' year columns.
                    Call subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
                    Call subXLSImprimeCelula("DESPESAS", glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
                    ' This first half of the third title continues on the next row as "PAGAR NÃO
                    ' PROCESSADOS" in the same columns 12-13.
                    Call subXLSImprimeCelula("INSCRITAS EM RESTOS A", glfLinhaXLS, 12, "C", glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 7, "C", glfFonteXLS)

                    ' Unlike the shorter layout, the top borders go on the second header row,
                    ' under the forecast labels, rather than the first.
                    Call subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 9, xlEdgeTop)

                    Call subXLSPoeBordas(glfLinhaXLS, 10, glfLinhaXLS, 11, xlEdgeTop)

                    Call subXLSImprimeCelula("EMPENHADAS", glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
                    Call subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
                    Call subXLSImprimeCelula("PAGAR NÃO PROCESSADOS", glfLinhaXLS, 12, "C", glfFonteXLS)
                    Call subXLSPoeBordas(glfLinhaXLS, 12, glfLinhaXLS, 13, xlEdgeTop)
                    Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula("INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 7, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 11, "C", glfFonteXLS)
                    ' The "Em" labels head the two year cells for the unprocessed-balance columns,
                    ' in the way "Até o Bimestre/" heads the others.
                    Call subXLSImprimeCelula("Em", glfLinhaXLS, 12, "C", glfFonteXLS)
                    Call subXLSImprimeCelula("Em", glfLinhaXLS, 13, "C", glfFonteXLS)

                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 8, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 9, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 10, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 11, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 12, "C", glfFonteXLS)
                    Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 13, "C", glfFonteXLS)
                    Call subXLSPulaLinha(1, glfLinhaXLS)

                    ' Four advances from start row R leave glfLinhaXLS at R+4, so rows R to R+3
                    ' and columns 1 to 13 are outlined.
                    Call subXLSPoeBordas(glfLinhaXLS - 4, 1, glfLinhaXLS - 1, 13, xlEdgeOutline, -4138, 0, xlInsideVertical, -4138)
                End If

            ElseIf glfTipoCabecalho = 3 Then
                ' Type 3 is a two-row header over columns 1-10, with the reference-period title
                ' merged across 6-10.
                Call subXLSImprimeCelula("BENS E DIREITOS DO RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                Call subXLSImprimeCelula("PERÍODO DE REFERENCIA", glfLinhaXLS, 6, "C", glfFonteXLS)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 10)

                Call subXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 10, xlEdgeTop)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' After advancing, the description is merged back over the previous row and the
                ' current one, so it spans both header rows.
                Call subXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 5)
                Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 6, "C", glfFonteXLS)
                ' The current year gets three columns (6-8) and the prior year two (9-10),
                ' splitting the ten-column width unevenly.
                Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 8)
                Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 9, "C", glfFonteXLS)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 9, glfLinhaXLS, 10)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' Two advances from start row R give R+2, so the outline covers rows R and R+1.
                Call subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS - 1, 10, xlEdgeOutline, -4138, 0, xlInsideVertical, -4138)

            ElseIf glfTipoCabecalho = 4 Then
                ' Type 4 repeats the type 1 revenue layout cell for cell, changing only the title
                ' text.
                Call subXLSImprimeCelula("RECEITAS INTRA-ORÇAMENTÁRIAS - RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 5)

                Call subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 6, "C", glfFonteXLS)
                Call subXLSImprimeCelula("PREVISÃO", glfLinhaXLS, 7, "C", glfFonteXLS)
                Call subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 8, "C", glfFonteXLS)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
                Call subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 9, xlEdgeTop)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS)
                Call subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 7, "C", glfFonteXLS)
                Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 8, "C", glfFonteXLS)
                Call subXLSImprimeCelula("Até o Bimestre/", glfLinhaXLS, 9, "C", glfFonteXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 8, "C", glfFonteXLS)
                Call subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 9, "C", glfFonteXLS)

                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 9, xlEdgeOutline, -4138, 0, xlInsideVertical, -4138)

            ElseIf glfTipoCabecalho = 6 Then

                ' In type 6 the title runs over two rows, and each line is merged separately
                ' across columns 1-5.
                Call subXLSImprimeCelula("APORTES DE RECURSOS PARA O REGIME PRÓPRIO DE", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
                Call subXLSImprimeCelula("APORTES REALIZADOS", glfLinhaXLS, 6, "C", glfFonteXLS, 0, "", 0, 0, "C")
                Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 10)
                Call subXLSPulaLinha(1, glfLinhaXLS)

                Call subXLSImprimeCelula("PREVIDÊNCIA DO SERVIDOR", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)
                ' The "APORTES REALIZADOS" cell is merged afterwards over both rows, from the
                ' previous row to the current one, in columns 6-10.
                Call subXLSAgrupaCelulas(glfLinhaXLS - 1, 6, glfLinhaXLS, 10)
                Call subXLSPulaLinha(1, glfLinhaXLS)

                ' The outline covers the two rows just written, from R to R+1 after two advances.
                Call subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS - 1, 10, xlEdgeOutline, -4138, 0, xlInsideVertical, -4138)

            ElseIf glfTipoCabecalho = 7 Then

                ' Type 7 is a single-row header, with the title merged over columns 1-7 and the
                ' forecast over 8-10.
                Call subXLSImprimeCelula("RESERVA ORÇAMENTÁRIA DO RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, 0, "", 0, 0, "C")
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)

                Call subXLSImprimeCelula("PREVISÃO ORÇAMENTÁRIA", glfLinhaXLS, 8, "C", glfFonteXLS)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 10)

                ' Here the borders are drawn before advancing, so they use the current row itself
                ' instead of counting back.
                Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 10, xlEdgeOutline, -4138, 0, xlInsideVertical, -4138)
                ' The single advance leaves glfLinhaXLS on the first row after the one-line
                ' header.
                Call subXLSPulaLinha(1, glfLinhaXLS)

            End If
        End If
    End Sub
End Class

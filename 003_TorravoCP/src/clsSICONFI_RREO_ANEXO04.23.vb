' Builds the header block of one report table in a worksheet, choosing among seven layouts by
' glfTipoCabecalho and writing cells at the row cursor glfLinhaXLS through the subXLS helper
' routines. Each branch writes its labels row by row, merges spans and adds borders, and advances
' the cursor with subXLSPulaLinha between rows. Every branch except the seventh then outlines the
' finished block by counting back from the advanced cursor. Callers must set glfTipoCabecalho,
' glfLinhaXLS, glfFonteXLS, glfDtMesFinal and glbDtMovimento first; on return glfLinhaXLS is on
' the first row below the header.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Imports SULibrary
Imports CP.Geral
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports System.Data.SqlClient



Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Takes no parameters and returns nothing: every input comes from class-level fields, and the
    ''' only outputs are worksheet cells and the moved glfLinhaXLS cursor. A glfTipoCabecalho value
    ''' outside 1 to 7 matches no branch, so nothing is written and the cursor stays where it was. A
    ''' caller that expects the cursor to move past a header would then write its data over the rows
    ''' the header should have filled.
    ''' </summary>
    Private Sub ImprimeCabecalhoXLS_2007()

        ' Layout 1 is three header rows plus a final cursor step: row R holds the group captions,
        ' R+1 the sub-labels and R+2 the years, and the cursor ends on R+3. Example: entering with
        ' glfLinhaXLS = 3 fills rows 3 to 5, as the A3 and H3 notes assume, and leaves glfLinhaXLS
        ' = 6 for the data rows.
        If glfTipoCabecalho = 1 Then 'Cabecalho Anexo 4 - Primeira parte (RECEITAS)
            ' The title goes into column 1 of the first header row, which is the top-left cell of
            ' the range merged by the next call.
            Call subXLSImprimeCelula(
                                    "RECEITAS",
                                    glfLinhaXLS,
                                    1,
                                    "C",
                                    glfFonteXLS,
                                    0, "",
                                    0, 0, "C", 0, "", False, 0)
            ' Merges columns 1 to 5 from row R down to R+2, so the title fills one tall cell to
            ' the left of the numeric columns 6 to 10. The +2 here must match the number of
            ' subXLSPulaLinha steps taken before the outline; if they differ, the merged title
            ' overruns or falls short of the outlined block.
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    1,
                                    glfLinhaXLS + 2,
                                    5, 0, False)            'A3 ATE A5

            ' Columns 6 and 7 both begin with the same word, and the next row completes each with
            ' INICIAL and ATUALIZADA. The result is two stacked two-line headings that stay
            ' separate cells, rather than one merged caption over both columns.
            Call subXLSImprimeCelula(
                                    "PREVISÃO",
                                    glfLinhaXLS,
                                    6,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula(
                                    "PREVISÃO",
                                    glfLinhaXLS,
                                    7,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ' The caption for the realized group is written into column 8 only; the merge that
            ' follows spreads it across columns 8 to 10, above the three sub-labels written on the
            ' next row.
            Call subXLSImprimeCelula(
                                    "RECEITAS REALIZADAS",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    8,
                                    glfLinhaXLS,
                                    10, 0, False)           'H3 ATE J3
            ' Draws only the left edge of the merged 8 to 10 caption on the first header row
            ' (xlBordaEsquerda outside, xlBordaNenhuma inside). This separates the group caption
            ' from the two forecast columns; the complete frame comes from the outline call after
            ' the last header row.
            Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                    8,
                                    glfLinhaXLS,
                                    10,
                                    XL_BORDAEXTERNA.xlBordaEsquerda,
                                    -4138,
                                    0,
                                    XL_BORDAINTERNA.xlBordaNenhuma,
                                    0, 0, 0, 0)

            ' Each subXLSPulaLinha(1, glfLinhaXLS) call is what moves the cursor: every later call
            ' in this branch writes at the new glfLinhaXLS, so the sub-labels land one row below
            ' the captions.
            Call subXLSPulaLinha(1, glfLinhaXLS)  'PULA UMA LINHA
            Call subXLSImprimeCelula("INICIAL",
                                    glfLinhaXLS,
                                    6,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("ATUALIZADA",
                                    glfLinhaXLS,
                                    7,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("No Bimestre",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ' Columns 9 and 10 both carry a label ending in a slash. The year written in the same
            ' column on the next row completes it, so one column reads as the current year to date
            ' and the other as the prior year.
            Call subXLSImprimeCelula("Até o Bimestre/",
                                    glfLinhaXLS,
                                    9,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("Até o Bimestre/",
                                    glfLinhaXLS,
                                    10,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSPulaLinha(1, glfLinhaXLS)
            ' Year takes the calendar year of glbDtMovimento: column 9 gets that year and column
            ' 10 the year before. If the movement date falls in year N, the two cells read N and N
            ' - 1, completing the slash-ended labels above.
            Call subXLSImprimeCelula(Year(glbDtMovimento),
                                    glfLinhaXLS,
                                    9,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula(Year(glbDtMovimento) - 1,
                                    glfLinhaXLS,
                                    10,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' After this third step the cursor sits one row below the year row. The outline below
            ' depends on that position, and the caller's data rows begin there.
            Call subXLSPulaLinha(1, glfLinhaXLS)   'PULA UMA LINHA

            ' Frames rows glfLinhaXLS - 3 to glfLinhaXLS - 1, columns 1 to 10, with vertical inner
            ' lines. The range is computed from the advanced cursor: with a start row of 3 the
            ' cursor is 6 here and the box covers rows 3 to 5. Adding or removing a
            ' subXLSPulaLinha call above without changing the -3 shifts the box off the header.
            Call subXLSPoeBordas(
                                glfLinhaXLS - 3,
                                                1,
                                                            glfLinhaXLS - 1,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaContorno,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)


        ElseIf glfTipoCabecalho = 2 Then 'Cabecalho Anexo 4 - Segunda parte (DESPESAS)

            ' Layout 2 depends on the final month. A glfDtMesFinal below 12 gives the same
            ' three-row, ten-column shape as layout 1 with expense captions. A value of 12, or
            ' anything larger, takes the Else branch, which is six rows tall and reaches column
            ' 12. Example: glfDtMesFinal = 10 gives the short form and 12 the extended one.
            If glfDtMesFinal < 12 Then

                ' Uses the same positions as the revenue header: the title in column 1 merged over
                ' columns 1 to 5, and captions in columns 6 to 10. This keeps the expense table
                ' the same width as the revenue table above it.
                Call subXLSImprimeCelula(
                                        "DESPESAS",
                                        glfLinhaXLS,
                                        1,
                                        "C",
                                        glfFonteXLS, 0, "",
                                        0, 0, "C", 0, "", False, 0)

                ' The title spans rows R to R+2, matching the three rows this short form writes
                ' before its -3 outline.
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        1,
                                        glfLinhaXLS + 2,
                                        5, 0, False)

                ' DOTAÇÃO is repeated in columns 6 and 7, and INICIAL and ATUALIZADA complete it
                ' on the next row, the same two-row pattern as the forecast columns of layout 1.
                Call subXLSImprimeCelula(
                                        "DOTAÇÃO",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula(
                                        "DOTAÇÃO",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' The liquidated-expense caption is placed in column 8 and spread over columns 8
                ' to 10 by the merge that follows, above the three sub-labels of the next row.
                Call subXLSImprimeCelula(
                                        "DESPESAS LIQUIDADAS",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        10, 0, False)           'H3 ATE J3
                ' Left edge only, on the first row of the merged 8 to 10 caption, separating it
                ' from the two allocation columns. The full frame is drawn after the last header
                ' row.
                Call subXLSPoeBordas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        10,
                                        XL_BORDAEXTERNA.xlBordaEsquerda,
                                        -4138,
                                        0,
                                        XL_BORDAINTERNA.xlBordaNenhuma,
                                        0, 0, 0, 0)

                ' Second header row: sub-labels for columns 6 to 10 go on the row just reached.
                Call subXLSPulaLinha(1, glfLinhaXLS)  'PULA UMA LINHA
                Call subXLSImprimeCelula("INICIAL",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("ATUALIZADA",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("No Bimestre",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' As in the revenue header, the slash-ended labels in columns 9 and 10 wait for
                ' the year values written one row lower.
                Call subXLSImprimeCelula("Até o Bimestre/",
                                        glfLinhaXLS,
                                        9,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("Até o Bimestre/",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Third header row, which holds only the two year cells; columns 1 to 5 are
                ' already covered by the tall title merge.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                ' The current year of glbDtMovimento goes in column 9 and the prior year in column
                ' 10, completing the labels from the row above.
                Call subXLSImprimeCelula(Year(glbDtMovimento),
                                        glfLinhaXLS,
                                        9,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula(Year(glbDtMovimento) - 1,
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                ' After this step the cursor is three rows past the header start, which is what
                ' the -3 offset of the outline below assumes.
                Call subXLSPulaLinha(1, glfLinhaXLS) 'PULA UMA LINHA

                ' Draws a box with vertical inner lines over rows glfLinhaXLS - 3 to glfLinhaXLS -
                ' 1, columns 1 to 10. This is the same extent as the revenue header, so both
                ' tables share one column grid.
                Call subXLSPoeBordas(
                                    glfLinhaXLS - 3,
                                                    1,
                                                                glfLinhaXLS - 1,
                                                                10,
                                                                XL_BORDAEXTERNA.xlBordaContorno,
                                                                -4138,
                                                                0,
                                                                XL_BORDAINTERNA.xlBordaVertical,
                                                                -4138,
                                                                0,
                                                                0, 0)

            Else                'Cabeçalho para o último bimestre

                ' Extended layout for the final month: six header rows, R to R+5, and twelve
                ' columns. Columns 10 and 12 carry four-line stacked labels for each year.
                ' Example: starting at row 20 the header fills rows 20 to 25 and leaves
                ' glfLinhaXLS at 26.
                Call subXLSImprimeCelula(
                                        "DESPESAS",
                                        glfLinhaXLS,
                                        1,
                                        "C",
                                        glfFonteXLS, 0, "",
                                        0, 0, "C", 0, "", False, 0)

                ' The title merge reaches glfLinhaXLS + 5, six rows, matching the six rows written
                ' before the -6 outline. These two offsets have to change together.
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        1,
                                        glfLinhaXLS + 5,
                                        5, 0, False)

                ' The top caption covers every executed-expense column, 8 to 12, two more columns
                ' than the short form's 8 to 10.
                Call subXLSImprimeCelula(
                                        "DESPESAS EXECUTADAS",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' This merge applies to the first row only; the rows below subdivide these five
                ' columns first by year and then by measure.
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        12, 0, False)           'H AGRUPA ATE O L
                ' Left edge of the merged 8 to 12 caption on row R, with no inner lines, because
                ' this row holds a single merged cell there.
                Call subXLSPoeBordas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        12,
                                        XL_BORDAEXTERNA.xlBordaEsquerda,
                                        -4138,
                                        0,
                                        XL_BORDAINTERNA.xlBordaNenhuma,
                                        0, 0, 0, 0)

                ' Row R+1 splits the executed columns by year.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                ' Columns 8 to 10 are grouped under the current year of glbDtMovimento, giving
                ' that year three columns against two for the prior year.
                Call subXLSImprimeCelula("Em " & Year(glbDtMovimento) & "",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        10,
                                        0,
                                        False)
                ' In VB, & binds more loosely than subtraction, so Year(glbDtMovimento) - 1 is
                ' computed first and the number is then appended to "Em ", giving the prior year.
                ' Columns 11 and 12 are merged under it by the next call.
                Call subXLSImprimeCelula("Em " & Year(glbDtMovimento) - 1 & "",
                                        glfLinhaXLS,
                                        11,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        11,
                                        glfLinhaXLS,
                                        12,
                                        0,
                                        False)

                ' Draws the left edge plus vertical inner lines over columns 8 to 12 on this row,
                ' separating the two year groups. Start and end row are the same, so each of these
                ' calls styles exactly one row.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                    8,
                                                    glfLinhaXLS,
                                                    12,
                                                    XL_BORDAEXTERNA.xlBordaEsquerda,
                                                    -4138,
                                                    0,
                                                    XL_BORDAINTERNA.xlBordaVertical,
                                                    -4138,
                                                    0,
                                                    0, 0)

                ' Row R+2 holds the measures within each year. Current year: liquidated in columns
                ' 8 and 9 merged, inscribed in column 10. Prior year: liquidated in column 11 and
                ' inscribed in column 12.
                Call subXLSPulaLinha(1, glfLinhaXLS)   'Pula uma linha
                Call subXLSImprimeCelula("DOTAÇÃO",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("DOTAÇÃO",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' The current-year LIQUIDADAS label is merged over columns 8 and 9 because the row
                ' below splits it into the bimester and cumulative figures. The prior-year
                ' LIQUIDADAS in column 11 has only the cumulative figure, so it stays a single
                ' column.
                Call subXLSImprimeCelula("LIQUIDADAS",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        9,
                                        0,
                                        False)
                ' INSCRITAS EM starts a four-line label in column 10 that continues with RESTOS A,
                ' PAGAR NÃO and PROCESSADOS on the next three rows. Column 12 repeats the same
                ' label for the prior year.
                Call subXLSImprimeCelula("INSCRITAS EM",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("LIQUIDADAS",
                                        glfLinhaXLS,
                                        11,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("INSCRITAS EM",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                ' Marks the left edge of the merged 8 to 9 cell on this row. The next call then
                ' adds vertical dividers across columns 8 to 12 with no outer edge; both calls
                ' apply to row R+2, in this order.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                    8,
                                                    glfLinhaXLS,
                                                    9,
                                                    XL_BORDAEXTERNA.xlBordaEsquerda,
                                                    -4138,
                                                    0,
                                                    XL_BORDAINTERNA.xlBordaNenhuma,
                                                    0,
                                                    0,
                                                    0, 0)

                ' Draws only vertical inner lines (xlBordaNenhuma outside) over columns 8 to 12,
                ' so the column separation continues down through rows where the stacked labels in
                ' columns 10 and 12 would otherwise run together. The outer frame is left to the
                ' final outline.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                    8,
                                                    glfLinhaXLS,
                                                    12,
                                                    XL_BORDAEXTERNA.xlBordaNenhuma,
                                                    0,
                                                    0,
                                                    XL_BORDAINTERNA.xlBordaVertical,
                                                    -4138,
                                                    0,
                                                    0, 0)

                ' Row R+3 holds the bottom labels for columns 6 to 9 and 11, and the second line
                ' of the stacked labels in columns 10 and 12.
                Call subXLSPulaLinha(1, glfLinhaXLS)   'Pula uma linha
                Call subXLSImprimeCelula("INICIAL",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("ATUALIZADA",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("No Bimestre",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Unlike the short layouts, this label has no trailing slash: the year is already
                ' given by the "Em" row above rather than by a year row below.
                Call subXLSImprimeCelula("Até o Bimestre",
                                        glfLinhaXLS,
                                        9,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("RESTOS A",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("Até o Bimestre",
                                        glfLinhaXLS,
                                        11,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("RESTOS A",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' The same divider-only border as the previous row. It is repeated for each of
                ' rows R+3 to R+5 because every call covers a single row.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            12,
                                                            XL_BORDAEXTERNA.xlBordaNenhuma,
                                                            0,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

                ' Rows R+4 and R+5 carry only the continuation of the stacked labels in columns 10
                ' and 12. Columns 6 to 9 and 11 stay empty there, and columns 1 to 5 are covered
                ' by the six-row title merge.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula("PAGAR NÃO",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("PAGAR NÃO",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Dividers for row R+4, so the vertical lines continue between the otherwise empty
                ' cells.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            12,
                                                            XL_BORDAEXTERNA.xlBordaNenhuma,
                                                            0,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

                Call subXLSPulaLinha(1, glfLinhaXLS)
                ' Last line of the stacked labels. After this row the cursor advances once more,
                ' to R+6.
                Call subXLSImprimeCelula("PROCESSADOS",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("PROCESSADOS",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Dividers for row R+5, the last header row of the extended form.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            12,
                                                            XL_BORDAEXTERNA.xlBordaNenhuma,
                                                            0,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

                ' Leaves the cursor on R+6, six rows below the start, which the -6 offset of the
                ' outline assumes.
                Call subXLSPulaLinha(1, glfLinhaXLS)  'PULA UMA LINHA

                ' Draws the outer box and vertical lines over rows glfLinhaXLS - 6 to glfLinhaXLS
                ' - 1, columns 1 to 12. With a start row of 20, the cursor is 26 here and the box
                ' spans rows 20 to 25, matching the title merge that ends at R+5.
                Call subXLSPoeBordas(
                                    glfLinhaXLS - 6,
                                                    1,
                                                                glfLinhaXLS - 1,
                                                                12,
                                                                XL_BORDAEXTERNA.xlBordaContorno,
                                                                -4138,
                                                                0,
                                                                XL_BORDAINTERNA.xlBordaVertical,
                                                                -4138,
                                                                0,
                                                                0, 0)

            End If

        ElseIf glfTipoCabecalho = 3 Then
            ' Layout 3 is two rows high and ten columns wide. The title is split over rows R and
            ' R+1, with each line merged over columns 1 to 5. A month/year cell is merged over
            ' columns 6 and 7 across both rows, and a reference-period group over columns 8 to 10
            ' is split by year on R+1.
            Call subXLSImprimeCelula(
                                    "BENS E DIREITOS DO RPPS",
                                    glfLinhaXLS,
                                    1,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' Unlike layouts 1 and 2, the title is merged over a single row; its continuation is
            ' written and merged separately on the next row.
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    1,
                                    glfLinhaXLS,
                                    5, 0, False)

            ' Column 6 shows the month before glfDtMesFinal. For glfDtMesFinal = 1 there is no
            ' month 0, so the label wraps to month 12 of the previous year. Any other value uses
            ' glfDtMesFinal - 1 with the current year. Example: 1 gives funRetornaMes(12) with
            ' year N - 1; 6 gives funRetornaMes(5) with year N.
            If glfDtMesFinal = 1 Then

                ' Year(glbDtMovimento) - 1 is evaluated before the & concatenation, so the
                ' previous year number follows the slash.
                Call subXLSImprimeCelula(
                                        funRetornaMes((12)) & "/" & Year(glbDtMovimento) - 1,
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            Else
                ' Only the exact value 1 is special-cased, so this branch expects glfDtMesFinal of
                ' 2 or more: values 2 to 12 pass months 1 to 11 to funRetornaMes, paired with the
                ' current year.
                Call subXLSImprimeCelula(
                                        funRetornaMes(glfDtMesFinal - 1) & "/" & Year(glbDtMovimento),
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            End If

            ' The month/year cell is merged over columns 6 and 7 and down to R+1, so those columns
            ' need no label on the second row.
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    6,
                                    glfLinhaXLS + 1,
                                    7, 0, False)

            ' The reference-period caption covers columns 8 to 10 on row R. The year row below
            ' splits it into the current year (columns 8 and 9) and the prior year (column 10).
            Call subXLSImprimeCelula(
                                    "PERÍODO DE REFERENCIA",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)


            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    8,
                                    glfLinhaXLS,
                                    10, 0, False)

            ' Left edge of the merged 8 to 10 caption, as on the first row of the other layouts.
            Call subXLSPoeBordas(
                                glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaEsquerda,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaNenhuma,
                                                            0, 0, 0, 0)

            ' Row R+1 holds the second title line and the years; the month/year cell already fills
            ' columns 6 and 7 here.
            Call subXLSPulaLinha(1, glfLinhaXLS) 'PULA UMA LINHA

            ' Second title line. It passes "E" as the fourth argument, where every other label
            ' call in this method passes "C". It is then merged over columns 1 to 5 on this row
            ' only.
            Call subXLSImprimeCelula("DO RPPS",
                                    glfLinhaXLS,
                                    1,
                                    "E",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    1,
                                    glfLinhaXLS,
                                    5, 0, False)

            ' The current year goes in column 8, merged with column 9, and the prior year sits
            ' alone in column 10. This year split differs from layouts 1 and 2, where the years
            ' occupy columns 9 and 10 without merging.
            Call subXLSImprimeCelula(Year(glbDtMovimento),
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    8,
                                    glfLinhaXLS,
                                    9, 0, False)

            Call subXLSImprimeCelula(Year(glbDtMovimento) - 1,
                                    glfLinhaXLS,
                                    10,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' The cursor ends two rows past the header start, which matches the -2 and -1 offsets
            ' of the outline below.
            Call subXLSPulaLinha(1, glfLinhaXLS)  'PULA UMA LINHA

            ' Draws a box over rows glfLinhaXLS - 2 to glfLinhaXLS - 1, columns 1 to 10. With a
            ' start row of 40 the cursor is 42 here and the box covers rows 40 and 41.
            Call subXLSPoeBordas(
                                glfLinhaXLS - 2,
                                                1,
                                                            glfLinhaXLS - 1,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaContorno,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

        ElseIf glfTipoCabecalho = 4 Then

            ' Layout 4 uses exactly the same cell positions, merges, row steps and borders as
            ' layout 1, with a different title. A change to the column positions in one of these
            ' two revenue headers has to be repeated in the other to keep their tables aligned.
            Call subXLSImprimeCelula(
                                    "RECEITAS INTRA-ORÇAMENTÁRIAS - RPPS",
                                    glfLinhaXLS,
                                    1,
                                    "C",
                                    glfFonteXLS,
                                    0, "",
                                    0, 0, "C", 0, "", False, 0)
            ' Three-row title merge over columns 1 to 5, matching the -3 outline at the end of
            ' this branch.
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    1,
                                    glfLinhaXLS + 2,
                                    5, 0, False)            'A3 ATE A5

            ' The forecast columns again use repeated top labels, completed by INICIAL and
            ' ATUALIZADA on the next row.
            Call subXLSImprimeCelula(
                                    "PREVISÃO",
                                    glfLinhaXLS,
                                    6,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula(
                                    "PREVISÃO",
                                    glfLinhaXLS,
                                    7,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' The realized caption goes in column 8 and is merged across columns 8 to 10 just
            ' below.
            Call subXLSImprimeCelula(
                                    "RECEITAS REALIZADAS",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    8,
                                    glfLinhaXLS,
                                    10, 0, False)           'H3 ATE J3

            ' Left edge of the merged caption on the first row; the full frame comes last.
            Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaEsquerda,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaNenhuma,
                                                            0, 0, 0, 0)

            ' Row R+1: sub-labels for columns 6 to 10.
            Call subXLSPulaLinha(1, glfLinhaXLS)   'PULA UMA LINHA

            Call subXLSImprimeCelula("INICIAL",
                                    glfLinhaXLS,
                                    6,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("ATUALIZADA",
                                    glfLinhaXLS,
                                    7,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("No Bimestre",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ' Slash-ended labels in columns 9 and 10, completed by the year cells on the following
            ' row.
            Call subXLSImprimeCelula("Até o Bimestre/",
                                    glfLinhaXLS,
                                    9,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("Até o Bimestre/",
                                    glfLinhaXLS,
                                    10,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' Row R+2 carries only the two year values.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' The current year of glbDtMovimento goes in column 9 and the prior year in column 10.
            Call subXLSImprimeCelula(Year(glbDtMovimento),
                                    glfLinhaXLS,
                                    9,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula(Year(glbDtMovimento) - 1,
                                    glfLinhaXLS,
                                    10,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' The cursor moves to R+3, the position the -3 outline depends on.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Frames rows glfLinhaXLS - 3 to glfLinhaXLS - 1, columns 1 to 10, with inner
            ' verticals, the same box as layout 1.
            Call subXLSPoeBordas(
                                glfLinhaXLS - 3,
                                                1,
                                                            glfLinhaXLS - 1,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaContorno,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

        ElseIf glfTipoCabecalho = 5 Then

            ' Layout 5 mirrors layout 2: the three-row form while glfDtMesFinal is below 12, and
            ' the six-row, twelve-column form at 12 or above. Its offset pairs (+2 with -3, and +5
            ' with -6) must stay in step in the same way.
            If glfDtMesFinal < 12 Then

                ' The short form places the title in column 1 and merges it over columns 1 to 5
                ' and rows R to R+2.
                Call subXLSImprimeCelula(
                                        "DESPESAS INTRA-ORÇAMENTÁRIAS-RPPS",
                                        glfLinhaXLS,
                                        1,
                                        "C",
                                        glfFonteXLS, 0, "",
                                        0, 0, "C", 0, "", False, 0)


                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        1,
                                        glfLinhaXLS + 2,
                                        5, 0, False)

                ' Allocation headings in columns 6 and 7, each completed on the next row by
                ' INICIAL or ATUALIZADA.
                Call subXLSImprimeCelula(
                                        "DOTAÇÃO",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula(
                                        "DOTAÇÃO",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Liquidated caption in column 8, merged over columns 8 to 10 by the next call.
                Call subXLSImprimeCelula(
                                        "DESPESAS LIQUIDADAS",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        10, 0, False)           'H3 ATE J3
                ' Left edge of the merged caption on row R.
                Call subXLSPoeBordas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        10,
                                        XL_BORDAEXTERNA.xlBordaEsquerda,
                                        -4138,
                                        0,
                                        XL_BORDAINTERNA.xlBordaNenhuma,
                                        0, 0, 0, 0)

                ' Row R+1: sub-labels for columns 6 to 10.
                Call subXLSPulaLinha(1, glfLinhaXLS)  'PULA UMA LINHA

                Call subXLSImprimeCelula("INICIAL",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("ATUALIZADA",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("No Bimestre",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Slash-ended labels in columns 9 and 10, completed by the years written one row
                ' lower.
                Call subXLSImprimeCelula("Até o Bimestre/",
                                        glfLinhaXLS,
                                        9,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("Até o Bimestre/",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                ' Row R+2: the current year goes in column 9 and the prior year in column 10.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula(Year(glbDtMovimento),
                                        glfLinhaXLS,
                                        9,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula(Year(glbDtMovimento) - 1,
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                ' The cursor moves to R+3, ready for the -3 outline and for the data rows.
                Call subXLSPulaLinha(1, glfLinhaXLS) 'PULA UMA LINHA

                ' Frames rows glfLinhaXLS - 3 to glfLinhaXLS - 1 across columns 1 to 10.
                Call subXLSPoeBordas(
                                    glfLinhaXLS - 3,
                                                    1,
                                                                glfLinhaXLS - 1,
                                                                10,
                                                                XL_BORDAEXTERNA.xlBordaContorno,
                                                                -4138,
                                                                0,
                                                                XL_BORDAINTERNA.xlBordaVertical,
                                                                -4138,
                                                                0,
                                                                0, 0)

            Else                'Cabeçalho para o último bimestre

                ' Extended form: the title goes in column 1 and is merged over six rows, R to R+5,
                ' matching the -6 outline at the end.
                Call subXLSImprimeCelula(
                                        "DESPESAS INTRA-ORÇAMENTÁRIAS-RPPS",
                                        glfLinhaXLS,
                                        1,
                                        "C",
                                        glfFonteXLS, 0, "",
                                        0, 0, "C", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        1,
                                        glfLinhaXLS + 5,
                                        5, 0, False)
                ' The executed caption covers columns 8 to 12 on row R.
                Call subXLSImprimeCelula(
                                        "DESPESAS EXECUTADAS",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        12, 0, False)       'H AGRUPA ATE O L

                ' Left edge only, on the single merged caption cell of row R.
                Call subXLSPoeBordas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        12,
                                        XL_BORDAEXTERNA.xlBordaEsquerda,
                                        -4138,
                                        0,
                                        XL_BORDAINTERNA.xlBordaNenhuma,
                                        0, 0, 0, 0)

                ' Row R+1 splits columns 8 to 12 by year: three columns for the current year and
                ' two for the prior year.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula("Em " & Year(glbDtMovimento) & "",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        10,
                                        0,
                                        False)
                ' The subtraction happens before the & join, so this cell shows the prior year; it
                ' is merged over columns 11 and 12.
                Call subXLSImprimeCelula("Em " & Year(glbDtMovimento) - 1 & "",
                                        glfLinhaXLS,
                                        11,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(
                                        glfLinhaXLS,
                                        11,
                                        glfLinhaXLS,
                                        12,
                                        0,
                                        False)

                ' Left edge and vertical inner lines for row R+1, separating the two year groups.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                    8,
                                                    glfLinhaXLS,
                                                    12,
                                                    XL_BORDAEXTERNA.xlBordaEsquerda,
                                                    -4138,
                                                    0,
                                                    XL_BORDAINTERNA.xlBordaVertical,
                                                    -4138,
                                                    0,
                                                    0, 0)

                ' Row R+2: liquidated and inscribed measures within each year.
                Call subXLSPulaLinha(1, glfLinhaXLS)   'Pula uma linha
                Call subXLSImprimeCelula("DOTAÇÃO",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("DOTAÇÃO",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' The current-year LIQUIDADAS is merged over columns 8 and 9 because the row below
                ' splits it into two figures; the prior-year LIQUIDADAS in column 11 stays one
                ' column.
                Call subXLSImprimeCelula("LIQUIDADAS",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSAgrupaCelulas(glfLinhaXLS,
                                        8,
                                        glfLinhaXLS,
                                        9, 0, False)
                ' The stacked four-line label in columns 10 and 12 starts here and continues over
                ' rows R+3 to R+5.
                Call subXLSImprimeCelula("INSCRITAS EM",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("LIQUIDADAS",
                                        glfLinhaXLS,
                                        11,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("INSCRITAS EM",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Left edge of the merged 8 to 9 cell, followed on the same row by divider lines
                ' across columns 8 to 12.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                glfLinhaXLS,
                                                9,
                                                XL_BORDAEXTERNA.xlBordaEsquerda,
                                                -4138,
                                                0,
                                                XL_BORDAINTERNA.xlBordaNenhuma,
                                                0, 0, 0, 0)

                ' Inner verticals only over columns 8 to 12, so the columns stay separated without
                ' drawing a frame mid-header.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                glfLinhaXLS,
                                                12,
                                                XL_BORDAEXTERNA.xlBordaNenhuma,
                                                0,
                                                0,
                                                XL_BORDAINTERNA.xlBordaVertical,
                                                -4138,
                                                0,
                                                0, 0)

                ' Row R+3: bottom labels for columns 6 to 9 and 11, and the second line of the
                ' stacked labels.
                Call subXLSPulaLinha(1, glfLinhaXLS)   'Pula uma linha
                Call subXLSImprimeCelula("INICIAL",
                                        glfLinhaXLS,
                                        6,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("ATUALIZADA",
                                        glfLinhaXLS,
                                        7,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("No Bimestre",
                                        glfLinhaXLS,
                                        8,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' No trailing slash here, because the year comes from the "Em" row above.
                Call subXLSImprimeCelula("Até o Bimestre",
                                        glfLinhaXLS,
                                        9,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                Call subXLSImprimeCelula("RESTOS A",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("Até o Bimestre",
                                        glfLinhaXLS,
                                        11,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("RESTOS A",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

                ' Divider lines for row R+3; each row gets its own call because start row and end
                ' row are equal.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            12,
                                                            XL_BORDAEXTERNA.xlBordaNenhuma,
                                                            0,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

                ' Row R+4: the third line of the stacked labels in columns 10 and 12 only.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula("PAGAR NÃO",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("PAGAR NÃO",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Dividers for row R+4.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            12,
                                                            XL_BORDAEXTERNA.xlBordaNenhuma,
                                                            0,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

                ' Row R+5: the final line of the stacked labels.
                Call subXLSPulaLinha(1, glfLinhaXLS)
                Call subXLSImprimeCelula("PROCESSADOS",
                                        glfLinhaXLS,
                                        10,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                Call subXLSImprimeCelula("PROCESSADOS",
                                        glfLinhaXLS,
                                        12,
                                        "C",
                                        glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
                ' Dividers for row R+5, the last header row.
                Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            12,
                                                            XL_BORDAEXTERNA.xlBordaNenhuma,
                                                            0,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

                ' The cursor moves to R+6, six rows past the start, which the -6 outline below
                ' assumes.
                Call subXLSPulaLinha(1, glfLinhaXLS)  'PULA UMA LINHA

                ' Draws the outer box and vertical lines over rows glfLinhaXLS - 6 to glfLinhaXLS
                ' - 1, columns 1 to 12. With a start row of 20, the box covers rows 20 to 25.
                Call subXLSPoeBordas(
                                    glfLinhaXLS - 6,
                                                    1,
                                                                glfLinhaXLS - 1,
                                                                12,
                                                                XL_BORDAEXTERNA.xlBordaContorno,
                                                                -4138,
                                                                0,
                                                                XL_BORDAINTERNA.xlBordaVertical,
                                                                -4138,
                                                                0,
                                                                0, 0)


            End If

        ElseIf glfTipoCabecalho = 6 Then
            ' Layout 6 is three rows high. The title is split over rows R and R+1, each line
            ' merged separately over columns 1 to 5, and row R+2 gets a third merge with no text.
            ' The numeric columns follow the layout 1 pattern, and the block is closed by the -3
            ' outline.
            Call subXLSImprimeCelula(
                                     "APORTES DE RECURSOS PARA O REGIME PRÓPRIO DE",
                                    glfLinhaXLS,
                                    1,
                                    "C",
                                    glfFonteXLS,
                                    0, "",
                                    0, 0, "C", 0, "", False, 0)

            ' Merges the title over columns 1 to 5 on one row only, so the second title line can
            ' sit in its own merged cell below.
            Call subXLSAgrupaCelulas(
                                     glfLinhaXLS,
                                     1,
                                     glfLinhaXLS,
                                     5, 0, False)

            ' Forecast headings in columns 6 and 7, completed by INICIAL and ATUALIZADA on row
            ' R+1.
            Call subXLSImprimeCelula(
                                    "PREVISÃO",
                                    glfLinhaXLS,
                                    6,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula(
                                    "PREVISÃO",
                                    glfLinhaXLS,
                                    7,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' The realized caption in column 8 is merged over columns 8 to 10 and given a left
            ' edge, as in layout 1.
            Call subXLSImprimeCelula(
                                    "RECEITAS REALIZADAS",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            Call subXLSAgrupaCelulas(
                                     glfLinhaXLS,
                                     8,
                                     glfLinhaXLS,
                                     10, 0, False)           'H3 ATE J3

            Call subXLSPoeBordas(
                                    glfLinhaXLS,
                                                8,
                                                            glfLinhaXLS,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaEsquerda,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaNenhuma,
                                                            0, 0, 0, 0)

            ' Row R+1 holds both the second title line and the column sub-labels.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' The second title line is merged again over columns 1 to 5. Layout 1 instead uses a
            ' single merge covering all three rows.
            Call subXLSImprimeCelula(
                                    "PREVIDÊNCIA DO SERVIDOR",
                                    glfLinhaXLS,
                                    1,
                                    "C",
                                    glfFonteXLS,
                                    0, "",
                                    0, 0,
                                    "C", 0, "", False, 0)
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    1,
                                    glfLinhaXLS,
                                    5, 0, False)


            Call subXLSImprimeCelula("INICIAL",
                                    glfLinhaXLS,
                                    6,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("ATUALIZADA",
                                    glfLinhaXLS,
                                    7,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("No Bimestre",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ' Slash-ended labels in columns 9 and 10, completed by the year values on row R+2.
            Call subXLSImprimeCelula("Até o Bimestre/",
                                    glfLinhaXLS,
                                    9,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula("Até o Bimestre/",
                                    glfLinhaXLS,
                                    10,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            ' Row R+2: the year row.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Merges columns 1 to 5 on the year row although no text is written there, so that
            ' part of the row shows as one blank cell inside the outline.
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    1,
                                    glfLinhaXLS,
                                    5, 0, False)
            ' The current year of glbDtMovimento goes in column 9 and the prior year in column 10.
            Call subXLSImprimeCelula(Year(glbDtMovimento),
                                    glfLinhaXLS,
                                    9,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSImprimeCelula(Year(glbDtMovimento) - 1,
                                    glfLinhaXLS,
                                    10,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)

            ' The cursor moves to R+3, so the outline below reaches back exactly three rows.
            Call subXLSPulaLinha(1, glfLinhaXLS)

            ' Frames rows glfLinhaXLS - 3 to glfLinhaXLS - 1, columns 1 to 10, with inner
            ' verticals.
            Call subXLSPoeBordas(
                                glfLinhaXLS - 3,
                                                1,
                                                            glfLinhaXLS - 1,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaContorno,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

        ElseIf glfTipoCabecalho = 7 Then
            ' Layout 7 is a single header row. The title is merged over columns 1 to 7 and the
            ' forecast caption over columns 8 to 10, so the split comes two columns further right
            ' than in the other layouts.
            Call subXLSImprimeCelula(
                                    "RESERVA ORÇAMENTÁRIA DO RPPS",
                                    glfLinhaXLS,
                                    1,
                                    "C",
                                    glfFonteXLS,
                                    0, "",
                                    0, 0, "C", 0, "", False, 0)
            ' Merging through column 7 leaves only columns 8 to 10 for the caption, since the
            ' right edge stays at column 10.
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    1,
                                    glfLinhaXLS,
                                    7, 0, False)
            Call subXLSImprimeCelula(
                                    "PREVISÃO ORÇAMENTÁRIA",
                                    glfLinhaXLS,
                                    8,
                                    "C",
                                    glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            Call subXLSAgrupaCelulas(
                                    glfLinhaXLS,
                                    8,
                                    glfLinhaXLS,
                                    10, 0, False)

            ' The border is applied to the current row before the cursor moves, so, unlike the
            ' other branches, it needs no backward offset: it frames row R, columns 1 to 10, with
            ' a divider between the two merged cells.
            Call subXLSPoeBordas(
                                glfLinhaXLS,
                                                1,
                                                            glfLinhaXLS,
                                                            10,
                                                            XL_BORDAEXTERNA.xlBordaContorno,
                                                            -4138,
                                                            0,
                                                            XL_BORDAINTERNA.xlBordaVertical,
                                                            -4138,
                                                            0,
                                                            0, 0)

            ' The only cursor step in this branch leaves glfLinhaXLS on R+1, directly below the
            ' one-row header.
            Call subXLSPulaLinha(1, glfLinhaXLS) 'PULA UMA LINHA

        End If

    End Sub


End Class

' Writes a two-row column header into the spreadsheet being built, starting at the row held in
' glfLinhaXLS. The first row carries the grouping caption built from the ComboAgrup selections and
' a "Valores" band. The second row carries the year captions taken from glfdtAno1 to glfdtAno4,
' with "Total" in column locColunaFinal. Which columns receive text, borders and merges depends on
' three switches: the chkImprimirOrigemRecursos checkbox, whether glbIdModulo is empty, and
' locCheckouImprimeLDO together with the year typed in mskDtReferencia. glbRelatorioCancelado is
' checked between steps and can end the header early; when the header completes, glfLinhaXLS and
' locLinhaAtualXLS have both been moved past it.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VBRUN.CheckBoxConstants

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

#Region " PRIVATE SUB's "

    ''' <summary>
    ''' Builds the grouping caption first, then takes one of two layouts. The plain layout is used
    ''' when the origin-of-resources box is unchecked; the other layout adds an "Origem dos
    ''' Recursos" column. Every cell write and border call works on the shared row cursor
    ''' glfLinhaXLS, so callers must set it to the header's first row before calling. The caller
    ''' also needs locColunaFinal to hold the last column, because "Total" and the right edge of
    ''' every band depend on it.
    ''' </summary>
    Private Sub subImprimeCabecalho()

        ' Accumulates the captions of the chosen grouping levels joined by " / ". The result is
        ' the text of the header's first cell in every branch.
        Dim locTestaTexto As String
        ' Loop index over the nine ComboAgrup entries, 0 through 8.
        Dim locItemAgrup As Short

        ' Starting empty matters because the loop only appends, and nothing else resets the
        ' caption between calls.
        locTestaTexto = ""

        ' Walks all nine grouping combos in order, so the caption lists levels in the order they
        ' appear on the form. For example, with entries 0="A", 1="" and 2="B" and the rest empty,
        ' the result is "A / B".
        For locItemAgrup = 0 To 8
            ' Empty combos are skipped entirely, so gaps in the middle of the selection leave no
            ' doubled separators.
            If ComboAgrup(locItemAgrup).Text <> "" Then
                ' Only entry 0 is written without a separator. If entry 0 is empty and a later
                ' entry is filled, that later text still goes through the Else branch, so the
                ' caption then begins with " / ". For example, 0="" and 1="X" gives " / X".
                If locItemAgrup = 0 Then
                    locTestaTexto = ComboAgrup(locItemAgrup).Text
                Else
                    ' Later levels are appended with a " / " separator after whatever has already
                    ' been collected.
                    locTestaTexto = locTestaTexto & " / " & ComboAgrup(locItemAgrup).Text
                End If
            End If
        Next


        ' Chooses the layout. When the checkbox is unchecked (vbUnchecked from CheckBoxConstants),
        ' no origin-of-resources column is written. In that layout the grouping caption goes in
        ' the first header row and the values band starts at column 5 or later.
        If chkImprimirOrigemRecursos.Value = vbUnchecked Then

            ' An empty glbIdModulo selects the fixed four-year layout. There, the grouping
            ' occupies columns 1 to 4, and the years always fill columns 5 to 8 whatever year is
            ' in mskDtReferencia.
            If glbIdModulo = "" Then
                ' Writes the grouping caption into column 1 of the first header row, centred with
                ' the item style and a white background.
                supXLSImprimeCelula(locTestaTexto, glfLinhaXLS, 1, "C" _
                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                , SULibrary.enuIndiceCores.alBranco _
                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                ' Together with the next two calls, this draws one outer frame around columns 1 to
                ' 4 over both header rows. Column 1 gets every side but the right, columns 2 to 3
                ' get only top and bottom, and column 4 gets every side but the left. The three
                ' pieces therefore read as a single box.
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, SULibrary.XL_BORDAEXTERNA.xlBEXSemDireita, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' The middle columns take only top and bottom edges, so no vertical line appears
                ' inside the grouping box.
                supXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS + 1, 3, SULibrary.XL_BORDAEXTERNA.xlBEXSuperiorInferior, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' The closing piece on column 4 supplies the right edge of the box.
                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS + 1, 4, SULibrary.XL_BORDAEXTERNA.xlBEXSemEsquerda, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' Stops here if the report was cancelled, leaving only the grouping cell and its
                ' frame on the sheet. In that case neither glfLinhaXLS nor locLinhaAtualXLS is
                ' advanced.
                If glbRelatorioCancelado Then GoTo Fim

                ' Inside this branch glbIdModulo is empty, so the IIf always yields column 5.
                ' "Valores" is placed there on the first header row as the caption over the year
                ' columns.
                supXLSImprimeCelula("Valores", glfLinhaXLS, IIf(glbIdModulo = "", 5, 6), "C" _
                                 , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                 , SULibrary.enuIndiceCores.alBranco _
                                 , SULibrary.enuIndiceCores.alBranco, "C" _
                                 , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                ' Borders the "Valores" band on the first row from its start column through
                ' locColunaFinal. That span includes the "Total" column, which the first-row merge
                ' later joins into the same block.
                supXLSPoeBordas(glfLinhaXLS, IIf(glbIdModulo = "", 5, 6), glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' Moves the cursor to the second header row. All the later year captions, and the
                ' merges that refer back with glfLinhaXLS - 1, depend on this single step down.
                supXLSPulaLinha(1, glfLinhaXLS)

                ' Year captions begin here. With glbIdModulo empty they land in consecutive
                ' columns: glfdtAno1 in 5, glfdtAno2 in 6, glfdtAno3 in 7, glfdtAno4 in 8.
                supXLSImprimeCelula(glfdtAno1, glfLinhaXLS, IIf(glbIdModulo = "", 5, 6), "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, IIf(glbIdModulo = "", 5, 6), glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' The IIf gives 6 in this branch, placing the second year immediately right of the
                ' first.
                supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, IIf(glbIdModulo = "", 6, 7), "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, IIf(glbIdModulo = "", 6, 7), glfLinhaXLS, 3, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' The third year lands in column 7, since the IIf again sees an empty module id.
                supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, IIf(glbIdModulo = "", 7, 8), "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, IIf(glbIdModulo = "", 7, 8), glfLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' This inner check repeats the enclosing condition, so the fourth year is always
                ' written in this branch, in column 8.
                If glbIdModulo = "" Then
                    supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                        , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                        , SULibrary.enuIndiceCores.alBranco _
                                        , SULibrary.enuIndiceCores.alBranco, "C" _
                                        , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                    ' Borders from the last year column through locColunaFinal, so any columns
                    ' between the fourth year and "Total" are framed together on the second row.
                    supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)
                End If

            Else

                ' With a module id set, locCheckouImprimeLDO decides the layout. When it is True,
                ' the header starts at the reference year and lists it and every later year. When
                ' it is False, only the reference year is shown, in column 8.
                If locCheckouImprimeLDO = True Then

                    ' Matches the typed reference year against the four configured years by exact
                    ' text. If the text equals none of them, no case runs. In that situation this
                    ' branch writes neither the grouping caption nor "Valores" nor any year, and
                    ' the code falls through to the "Total" cell and the merges.
                    Select Case mskDtReferencia.Text
                        ' The reference is the first year, so all four years are shown and the
                        ' grouping box keeps its four-column width, as in the module-less layout.
                        Case glfdtAno1
                            supXLSImprimeCelula(locTestaTexto, glfLinhaXLS, 1, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            ' Draws the same three-piece frame over columns 1 to 4 as the
                            ' module-less layout.
                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, SULibrary.XL_BORDAEXTERNA.xlBEXSemDireita, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS + 1, 3, SULibrary.XL_BORDAEXTERNA.xlBEXSuperiorInferior, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS + 1, 4, SULibrary.XL_BORDAEXTERNA.xlBEXSemEsquerda, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            ' A cancellation here leaves the grouping caption and its frame
                            ' written, while the row cursor stays on the first header row.
                            If glbRelatorioCancelado Then GoTo Fim

                            supXLSImprimeCelula("Valores", glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            ' Moves down to the second header row before the year captions are
                            ' written, for the same reason as in the first branch.
                            supXLSPulaLinha(1, glfLinhaXLS)

                            ' Years follow in columns 5 to 8, starting with glfdtAno1.
                            supXLSImprimeCelula(glfdtAno1, glfLinhaXLS, 5, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 3, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            ' The fourth year closes the sequence in column 8; its border runs on
                            ' to locColunaFinal.
                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                        ' The reference is the second year, so the first year is dropped. The
                        ' grouping frame widens to cover columns 1 to 6, and the years shown begin
                        ' with glfdtAno2.
                        Case glfdtAno2
                            supXLSImprimeCelula(locTestaTexto, glfLinhaXLS, 1, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, SULibrary.XL_BORDAEXTERNA.xlBEXSemDireita, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            ' The top-and-bottom stretch now runs to column 5, one column wider
                            ' than the first-year case, so that the box absorbs the column the
                            ' first year used to occupy.
                            supXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS + 1, 5, SULibrary.XL_BORDAEXTERNA.xlBEXSuperiorInferior, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS + 1, 6, SULibrary.XL_BORDAEXTERNA.xlBEXSemEsquerda, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            If glbRelatorioCancelado Then GoTo Fim

                            supXLSImprimeCelula("Valores", glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPulaLinha(1, glfLinhaXLS)

                            ' Three years are written: glfdtAno2 in column 6, glfdtAno3 in 7 and
                            ' glfdtAno4 in 8. The last year therefore stays in column 8 whichever
                            ' reference year is chosen.
                            supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 3, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                        ' With the third year as reference, only glfdtAno3 and glfdtAno4 appear,
                        ' in columns 7 and 8. The grouping box keeps the same drawn width as in
                        ' the second-year case.
                        Case glfdtAno3
                            supXLSImprimeCelula(locTestaTexto, glfLinhaXLS, 1, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, SULibrary.XL_BORDAEXTERNA.xlBEXSemDireita, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            ' Same frame pieces as the second-year case: columns 1, 2 to 5, and 6.
                            supXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS + 1, 5, SULibrary.XL_BORDAEXTERNA.xlBEXSuperiorInferior, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS + 1, 6, SULibrary.XL_BORDAEXTERNA.xlBEXSemEsquerda, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            If glbRelatorioCancelado Then GoTo Fim

                            ' "Valores" sits in column 8 on the first row. Its border, together
                            ' with the first-row merge done later for this case, spans from column
                            ' 7 to locColunaFinal.
                            supXLSImprimeCelula("Valores", glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPulaLinha(1, glfLinhaXLS)

                            ' Only two year captions follow on the second row for this reference
                            ' year.
                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                        ' The reference is the last year, so the grouping box widens to columns 1
                        ' to 7 and the only year shown is glfdtAno4, in column 8.
                        Case glfdtAno4
                            supXLSImprimeCelula(locTestaTexto, glfLinhaXLS, 1, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, SULibrary.XL_BORDAEXTERNA.xlBEXSemDireita, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            ' The top-and-bottom stretch covers columns 2 to 6, the widest of the
                            ' four cases.
                            supXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS + 1, 6, SULibrary.XL_BORDAEXTERNA.xlBEXSuperiorInferior, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS + 1, 7, SULibrary.XL_BORDAEXTERNA.xlBEXSemEsquerda, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            If glbRelatorioCancelado Then GoTo Fim

                            ' "Valores" and its border both start at column 8, directly over the
                            ' single year column.
                            supXLSImprimeCelula("Valores", glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPulaLinha(1, glfLinhaXLS)

                            ' The lone year caption in this case; it is bordered through
                            ' locColunaFinal on the second row.
                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    End Select
                Else
                    ' Without the LDO switch the layout does not depend on the reference year. The
                    ' grouping box always spans columns 1 to 7, and one year column follows in
                    ' column 8.
                    supXLSImprimeCelula(locTestaTexto, glfLinhaXLS, 1, "C" _
                                        , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                        , SULibrary.enuIndiceCores.alBranco _
                                        , SULibrary.enuIndiceCores.alBranco, "C" _
                                        , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                    supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 1, SULibrary.XL_BORDAEXTERNA.xlBEXSemDireita, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    ' The middle stretch of the frame runs from column 2 to 6, with the closing
                    ' piece on column 7.
                    supXLSPoeBordas(glfLinhaXLS, 2, glfLinhaXLS + 1, 6, SULibrary.XL_BORDAEXTERNA.xlBEXSuperiorInferior, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS + 1, 7, SULibrary.XL_BORDAEXTERNA.xlBEXSemEsquerda, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    If glbRelatorioCancelado Then GoTo Fim

                    ' "Valores" goes over column 8, the single year column of this layout.
                    supXLSImprimeCelula("Valores", glfLinhaXLS, 8, "C" _
                                        , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                        , SULibrary.enuIndiceCores.alBranco _
                                        , SULibrary.enuIndiceCores.alBranco, "C" _
                                        , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                    supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    ' Moves to the second header row before the one year caption is written.
                    supXLSPulaLinha(1, glfLinhaXLS)

                    ' Only the caption text depends on the reference year here; the column is 8 in
                    ' every case. If mskDtReferencia matches no configured year, the cell stays
                    ' empty.
                    Select Case mskDtReferencia.Text
                        Case glfdtAno1
                            ' For example, with mskDtReferencia equal to glfdtAno1, column 8 reads
                            ' glfdtAno1. Columns 5 to 7 stay under the grouping box.
                            supXLSImprimeCelula(glfdtAno1, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                        Case glfdtAno2
                            supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                        Case glfdtAno3
                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                        Case glfdtAno4
                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                    End Select

                End If

                ' For both module layouts, frames the second-row stretch from column 9 to
                ' locColunaFinal. This block covers the columns after the last year up to and
                ' including "Total".
                supXLSPoeBordas(glfLinhaXLS, 9, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

            End If
            ' "Total" is written on the second header row in the last column. It runs for every
            ' path that did not stop early, including a reference year that matched no case.
            supXLSImprimeCelula("Total", glfLinhaXLS, locColunaFinal, "C" _
                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                , SULibrary.enuIndiceCores.alBranco _
                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

            ' The merges must match the frames drawn above. Each layout merges the grouping block
            ' across both header rows, and the first-row "Valores" band from its start column
            ' through locColunaFinal.
            If glbIdModulo = "" Then
                ' The IIf yields 4 in this branch, so the grouping block becomes columns 1 to 4
                ' over both rows. The rows are glfLinhaXLS - 1 and glfLinhaXLS, because the cursor
                ' now sits on the second row.
                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, IIf(glbIdModulo = "", 4, 5), 0, False)
                ' Merges the first-row band from column 5 through locColunaFinal, so the "Valores"
                ' caption spans every year column and the "Total" column.
                supXLSAgrupaCelulas(glfLinhaXLS - 1, IIf(glbIdModulo = "", 5, 6), glfLinhaXLS - 1, locColunaFinal, 0, False)

            Else
                ' The module layouts repeat the year-dependent choice so that the merged blocks
                ' line up with the frames drawn for the same reference year.
                If ((locCheckouImprimeLDO = True)) Then

                    ' As with the frames, an unmatched reference year means no merge is done in
                    ' this branch.
                    Select Case mskDtReferencia.Text
                        Case glfdtAno1
                            ' For the first year, the grouping block is columns 1 to 4 and the
                            ' band starts at column 5, matching the module-less layout.
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 4, 0, False)
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, locColunaFinal, 0, False)
                        Case glfdtAno2
                            ' For the second year the boundary moves one column right: grouping 1
                            ' to 5, band 6 to locColunaFinal.
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 5, 0, False)
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 6, glfLinhaXLS - 1, locColunaFinal, 0, False)
                        Case glfdtAno3
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 6, 0, False)
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, locColunaFinal, 0, False)
                        Case glfdtAno4
                            ' For the last year, grouping covers columns 1 to 7 and the band
                            ' starts at column 8. This equals the fixed non-LDO layout below.
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 7, 0, False)
                            supXLSAgrupaCelulas(glfLinhaXLS - 1, 8, glfLinhaXLS - 1, locColunaFinal, 0, False)
                    End Select

                Else
                    ' Without LDO the merge boundary is fixed at column 7/8, matching the single
                    ' year column in column 8.
                    supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 7, 0, False)
                    supXLSAgrupaCelulas(glfLinhaXLS - 1, 8, glfLinhaXLS - 1, locColunaFinal, 0, False)

                End If

            End If
            ' A cancellation noticed after the merges leaves the header complete but skips the
            ' cursor moves below.
            If glbRelatorioCancelado Then GoTo Fim
            ' Steps past the second header row, so the next output starts on the row below the
            ' header.
            supXLSPulaLinha(1, glfLinhaXLS)
            ' Advances the form's own row counter by 3. This counter is kept separately from
            ' glfLinhaXLS, which moved two rows during this method.
            locLinhaAtualXLS += 3

        Else
            ' Layout with the origin-of-resources column. The grouping caption is written one row
            ' lower than the other captions, at glfLinhaXLS + 1 in column 1, while the cursor
            ' itself stays on the first header row.
            supXLSImprimeCelula(locTestaTexto, glfLinhaXLS + 1, 1, "C" _
                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                , SULibrary.enuIndiceCores.alBranco _
                , SULibrary.enuIndiceCores.alBranco, "C" _
                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

            ' This cancellation check comes right after the grouping caption, so a cancel here
            ' leaves only that one cell and no frame.
            If glbRelatorioCancelado Then GoTo Fim

            ' With no module id, the layout is fixed: grouping in columns 1 to 3, "Origem dos
            ' Recursos" in column 4, years in columns 5 to 8, and "Total" in locColunaFinal.
            If glbIdModulo = "" Then

                ' Frames columns 1 to 3 across both header rows as one block, with every outer
                ' side in a single call.
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 3, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' The origin caption uses the year-caption style and is placed in the first header
                ' row. The later merge stretches it over both rows of column 4.
                supXLSImprimeCelula("Origem dos Recursos", glfLinhaXLS, 4, "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' "Valores" starts at column 5 on the first row.
                supXLSImprimeCelula("Valores", glfLinhaXLS, 5, "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' Merges the "Valores" band only up to locColunaFinal - 1, so "Total" keeps its
                ' own column on the first row at this point.
                supXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, locColunaFinal - 1, 0, False)

                ' Moves to the second header row, where the four year captions and "Total" are
                ' written.
                supXLSPulaLinha(1, glfLinhaXLS)

                ' In this layout each year gets a one-cell frame: glfdtAno1 in 5, glfdtAno2 in 6,
                ' glfdtAno3 in 7, glfdtAno4 in 8.
                supXLSImprimeCelula(glfdtAno1, glfLinhaXLS, 5, "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 5, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, 6, "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 6, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 7, "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 7, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                    , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                    , SULibrary.enuIndiceCores.alBranco _
                                    , SULibrary.enuIndiceCores.alBranco, "C" _
                                    , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                ' Draws one frame over both header rows from column 9 to locColunaFinal. It starts
                ' on the previous row, glfLinhaXLS - 1, because the cursor is now on the second
                ' row.
                supXLSPoeBordas(glfLinhaXLS - 1, 9, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

            Else
                ' With a module id and the LDO switch on, the origin column is pushed right
                ' according to the reference year. It sits in column 4 for the first year and in
                ' column 7 for the fourth.
                If ((locCheckouImprimeLDO = True)) Then

                    ' As elsewhere, a reference year that matches no configured year writes
                    ' nothing in this branch, apart from the "Total" cell and merges that follow.
                    Select Case mskDtReferencia.Text
                        Case glfdtAno1
                            ' For the first year, the grouping frame covers columns 1 to 3, the
                            ' same as the module-less layout.
                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 3, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Origem dos Recursos", glfLinhaXLS, 4, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 4, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Valores", glfLinhaXLS, 5, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            ' The "Valores" band is merged up to the column before "Total".
                            supXLSAgrupaCelulas(glfLinhaXLS, 5, glfLinhaXLS, locColunaFinal - 1, 0, False)

                            supXLSPulaLinha(1, glfLinhaXLS)

                            supXLSImprimeCelula(glfdtAno1, glfLinhaXLS, 5, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 5, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 6, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 7, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS - 1, 9, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)
                        ' For the second year, every block shifts one column right. Grouping
                        ' covers 1 to 4, origin 5, "Valores" from 6, and years glfdtAno2 to
                        ' glfdtAno4 in columns 6 to 8.
                        Case glfdtAno2
                            ' The grouping frame widens to column 4 to absorb the column the first
                            ' year would have used.
                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 4, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Origem dos Recursos", glfLinhaXLS, 5, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, 5, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Valores", glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, locColunaFinal - 1, 0, False)

                            supXLSPulaLinha(1, glfLinhaXLS)

                            supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 6, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 7, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS - 1, 9, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)
                        ' For the third year, grouping covers 1 to 5, origin sits in 6, and only
                        ' glfdtAno3 and glfdtAno4 are shown, in columns 7 and 8.
                        Case glfdtAno3
                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 5, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Origem dos Recursos", glfLinhaXLS, 6, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, 6, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Valores", glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSAgrupaCelulas(glfLinhaXLS, 7, glfLinhaXLS, locColunaFinal - 1, 0, False)

                            supXLSPulaLinha(1, glfLinhaXLS)
                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 7, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS - 1, 9, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)
                        ' For the fourth year, grouping covers 1 to 6, origin sits in 7, and
                        ' glfdtAno4 alone is shown, in column 8.
                        Case glfdtAno4
                            supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 6, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Origem dos Recursos", glfLinhaXLS, 7, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 7, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSImprimeCelula("Valores", glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal - 1, 0, False)

                            supXLSPulaLinha(1, glfLinhaXLS)

                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                            supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                            supXLSPoeBordas(glfLinhaXLS - 1, 9, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)
                    End Select
                Else
                    ' Without LDO the origin layout is fixed at its widest form: grouping 1 to 6,
                    ' origin 7, "Valores" and the one year column in 8.
                    supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS + 1, 6, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    supXLSImprimeCelula("Origem dos Recursos", glfLinhaXLS, 7, "C" _
                                        , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                        , SULibrary.enuIndiceCores.alBranco _
                                        , SULibrary.enuIndiceCores.alBranco, "C" _
                                        , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)

                    supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, 7, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    supXLSImprimeCelula("Valores", glfLinhaXLS, 8, "C" _
                                        , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                        , SULibrary.enuIndiceCores.alBranco _
                                        , SULibrary.enuIndiceCores.alBranco, "C" _
                                        , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                    supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)

                    ' Merges the "Valores" band from column 8 up to the column before "Total".
                    supXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, locColunaFinal - 1, 0, False)

                    ' Steps to the second row for the single year caption.
                    supXLSPulaLinha(1, glfLinhaXLS)

                    ' Column 8 receives whichever configured year equals mskDtReferencia. If none
                    ' matches, the cell is left empty but still framed by the call below.
                    Select Case mskDtReferencia.Text
                        Case glfdtAno1
                            supXLSImprimeCelula(glfdtAno1, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                        Case glfdtAno2
                            supXLSImprimeCelula(glfdtAno2, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                        Case glfdtAno3
                            supXLSImprimeCelula(glfdtAno3, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                        Case glfdtAno4
                            supXLSImprimeCelula(glfdtAno4, glfLinhaXLS, 8, "C" _
                                                , 10, SULibrary.XL_ESTILO.xlESTAnoInvestimento, "" _
                                                , SULibrary.enuIndiceCores.alBranco _
                                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
                    End Select

                    ' Frames the single year cell in column 8, whatever the Select Case wrote
                    ' there.
                    supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 8, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)
                End If
            End If

            ' "Total" goes on the second header row in the last column, for every origin-layout
            ' path that did not stop early.
            supXLSImprimeCelula("Total", glfLinhaXLS, locColunaFinal, "C" _
                                , 10, SULibrary.XL_ESTILO.xlESTITem, "" _
                                , SULibrary.enuIndiceCores.alBranco _
                                , SULibrary.enuIndiceCores.alBranco, "C" _
                                , SULibrary.XL_FORMATO.xFormatNenhum, "", False, 0)
            ' Gives the "Total" cell its own frame on the second row.
            supXLSPoeBordas(glfLinhaXLS, locColunaFinal, glfLinhaXLS, locColunaFinal, SULibrary.XL_BORDAEXTERNA.xlBEXTodas, 2, 0, SULibrary.XL_BORDAINTERNA.xlBINNenhuma, 2, 0, SULibrary.enuIndiceCores.alBranco, SULibrary.enuIndiceCores.alBranco)


            ' The merges mirror the frames. The grouping block and the origin column are each
            ' merged over both header rows, and the first-row band runs from its start through
            ' locColunaFinal.
            If glbIdModulo = "" Then
                ' With no module id, the grouping block is columns 1 to 3 over both rows.
                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 3, 0, False)
                supXLSAgrupaCelulas(glfLinhaXLS - 1, 4, glfLinhaXLS, 4, 0, False)
                ' The first-row band merge starts at column 6 and ends at locColunaFinal.
                supXLSAgrupaCelulas(glfLinhaXLS - 1, 6, glfLinhaXLS - 1, locColunaFinal, 0, False)
            Else
                ' With a module id and LDO, the three merges move right together, one column for
                ' each later reference year.
                If ((locCheckouImprimeLDO = True)) Then
                    If chkImprimirOrigemRecursos.Value = vbChecked Then
                        Select Case mskDtReferencia.Text
                            Case glfdtAno1
                                ' For the first year: grouping 1 to 3, origin 4, band from 5.
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 3, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 4, glfLinhaXLS, 4, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, locColunaFinal, 0, False)
                            Case glfdtAno2
                                ' For the second year: grouping 1 to 4, origin 5, band from 6.
                                ' These match the frames drawn for that case.
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 4, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 5, glfLinhaXLS, 5, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 6, glfLinhaXLS - 1, locColunaFinal, 0, False)
                            Case glfdtAno3
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 5, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 6, glfLinhaXLS, 6, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 7, glfLinhaXLS - 1, locColunaFinal, 0, False)
                            Case glfdtAno4
                                ' For the fourth year: grouping 1 to 6, origin 7, band from 8.
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 6, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 7, glfLinhaXLS, 7, 0, False)
                                supXLSAgrupaCelulas(glfLinhaXLS - 1, 8, glfLinhaXLS - 1, locColunaFinal, 0, False)
                        End Select
                    Else
                        ' Uses the first-year positions: grouping 1 to 3, origin 4, band from 5.
                        supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 3, 0, False)
                        supXLSAgrupaCelulas(glfLinhaXLS - 1, 4, glfLinhaXLS, 4, 0, False)
                        supXLSAgrupaCelulas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, locColunaFinal, 0, False)
                    End If
                Else
                    ' Without LDO the merges use the fixed widest positions, matching the frames
                    ' drawn in that branch: grouping 1 to 6, origin 7, band from 8.
                    supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS, 6, 0, False)
                    supXLSAgrupaCelulas(glfLinhaXLS - 1, 7, glfLinhaXLS, 7, 0, False)
                    supXLSAgrupaCelulas(glfLinhaXLS - 1, 8, glfLinhaXLS - 1, locColunaFinal, 0, False)
                End If
            End If
            ' A cancel noticed after the merges skips only the two cursor moves below.
            If glbRelatorioCancelado Then GoTo Fim
            ' Leaves glfLinhaXLS on the row after the header, ready for the data rows.
            supXLSPulaLinha(1, glfLinhaXLS)
            ' Advances the separate row counter by 3, as the other layout does.
            locLinhaAtualXLS += 3

        End If
' Target of every cancellation jump. Reaching it early leaves the cursors where the interrupted
' step left them.
Fim:
    End Sub

#End Region

End Class

' Writes the subfunction section of a spreadsheet report, one group at a time, onto the Excel row
' tracked by glfLinhaXLS. For groups 1, 2 and 3 it prints a group total row from the loc total
' fields. It then prints the detail rows of the already open snpAcumulado recordset whose
' cdPrograma falls in that group's code list. Any other group number first rebuilds snpAcumulado
' with a query of every program outside those lists, totals it through subTotalizaSubFuncao, and
' prints an "Outras Subfunções" total row. Each printed row is followed by PulaLinha and a
' page-break check that reprints the header.
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

#Region "Declaração de Variaveis e Funções"
    ''' <summary>
    ''' Takes a group number and prints its block: first a total row in the totals look, then detail
    ''' rows in the plain look. The row cursor glfLinhaXLS, the recordset snpAcumulado, the loc
    ''' totals and glbSQL are all shared with other members of the form, so call order matters. For
    ''' groups 1 to 3 the loc totals are printed as they stand on entry, so they must already hold
    ''' that group's sums. A group number other than 1, 2 or 3 replaces snpAcumulado, and the caller
    ''' sees the new recordset afterwards.
    ''' </summary>
    Private Sub subImprimeLinhasSubFuncao(parcdAgrupamento As Int16)

        ' Nothing at all is printed, not even the group total row, when the recordset is already
        ' at EOF. For the default branch this test looks at the recordset left over from earlier
        ' work, because the replacement query only runs further down. An exhausted old recordset
        ' therefore skips the "Outras Subfunções" block entirely.
        If Not snpAcumulado.EOF Then

            ' Reprints the page header before any row of this block if earlier output already
            ' moved to a new page, so the block never starts on a page without its header.
            If glbSaltouPagina Then
                subImprimeCabecalho()
            End If

            ' locFonteTotais picks the look of the total row. "1" gives XL_ESTILO.XL_Normal with
            ' font color XL_Color10, and anything else gives style value 0 with XL_Color1. It is
            ' reset to "0" before the detail rows, so detail rows always get the second look.
            Dim locFonteTotais As String = "0"
            ' Groups 1, 2, 3 and 9 switch the total row to the "1" look. For example,
            ' parcdAgrupamento = 9 gives "1" and the 004 row uses XL_Color10. parcdAgrupamento = 5
            ' keeps "0" but still runs the default branch below, so its 004 row comes out with
            ' style 0 and XL_Color1.
            If parcdAgrupamento = 1 Or parcdAgrupamento = 2 Or parcdAgrupamento = 3 Or parcdAgrupamento = 9 Then
                locFonteTotais = "1"
            End If

            ' First pass: the group total row. The columns are the same for every group: 1 code, 2
            ' label, 3 DotacaoInicial, 4 DotacaoAtualizada, 5 DespesaEmpenhada, 6
            ' DespesaLiquidada, 7 DespesaPaga, 8 next-year amount. Groups 1 and 2 always print
            ' this row, group 3 prints it only when some total is nonzero, and the default branch
            ' builds its own data first.
            Select Case parcdAgrupamento
                Case 1
                    ' Repeats the outer EOF test, so it never changes the outcome here. Group 1
                    ' prints its total row even when every loc total is zero, unlike group 3
                    ' below.
                    If Not snpAcumulado.EOF Then
                        'Imprime Código de Subfunções Administrativas (121, 122, 123, 124, 126, 128, 131)
                        supXLSImprimeCelula("001", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                            XL_FORMATO.XL_Texto, "000")
                        ' The group code in column 1 is written as text with the "000" format so
                        ' it keeps its leading zeros, and the label goes in column 2 as general
                        ' text. These text cells pass "E", while the numeric cells that follow
                        ' pass "D".
                        supXLSImprimeCelula("Subfunções Administrativas", glfLinhaXLS, 2, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                          XL_FORMATO.XL_Texto_Geral, "")
                        ' Draws the grid, outer and inner borders in XL_Block style, over the
                        ' current row from column 1 to glfNrColunaFinalXLS. Each later border call
                        ' on this row starts at its own value column and ends at the same final
                        ' column, so the whole row stays framed whichever cells hold values.
                        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'DotaçãoInicial
                        supXLSImprimeCelula(locvlDotacaoInicial, glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        ' Column 3 holds locvlDotacaoInicial. Every numeric cell of the total row
                        ' takes the look chosen by locFonteTotais and the XL_Numero format. The
                        ' value is passed as it stands, with no rounding in this method.
                        supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                     XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                     0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                     CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Dotação Atualizada
                        supXLSImprimeCelula(locvlDotacaoAtualizada, glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                            XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Empenhada
                        supXLSImprimeCelula(locvlDespesaEmpenhada, glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Liquidada
                        supXLSImprimeCelula(locvlDespesaLiquidada, glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Paga
                        supXLSImprimeCelula(locvlDespesaPaga, glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                         XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Orçada Ano Mais 1
                        supXLSImprimeCelula(locvlDespesaOrcadaAnoMais1, glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        ' Column 8 is the last value column. Its border call again spans to
                        ' glfNrColunaFinalXLS, the same limit used for every border on this row.
                        supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Pula Linha do EXCEL
                        PulaLinha(1)

                        ' PulaLinha(1) has just moved to the next row. If that move crossed a
                        ' page, the header is reprinted before the detail rows start on the new
                        ' page.
                        If glbSaltouPagina Then
                            subImprimeCabecalho()
                        End If

                    End If
                ' Group 2 uses the same eight-column layout as group 1; only the code "002" and
                ' the label differ. Like group 1 it has no zero-total test, so a group whose
                ' totals are all zero still gets its total row.
                Case 2
                    If Not snpAcumulado.EOF Then
                        'Imprime Código de Subfunções Vinculadas (301, 302, 303, 304, 305, 306) 
                        supXLSImprimeCelula("002", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                            XL_FORMATO.XL_Texto, "000")
                        supXLSImprimeCelula("Subfunções Vinculadas", glfLinhaXLS, 2, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                          XL_FORMATO.XL_Texto_Geral, "")
                        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'DotaçãoInicial
                        supXLSImprimeCelula(locvlDotacaoInicial, glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                          XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Dotação Atualizada
                        supXLSImprimeCelula(locvlDotacaoAtualizada, glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Empenhada
                        supXLSImprimeCelula(locvlDespesaEmpenhada, glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Liquidada
                        supXLSImprimeCelula(locvlDespesaLiquidada, glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                          XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Paga
                        supXLSImprimeCelula(locvlDespesaPaga, glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                         XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Orçada Ano Mais 1
                        supXLSImprimeCelula(locvlDespesaOrcadaAnoMais1, glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                        XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                        'Pula Linha do EXCEL
                        PulaLinha(1)

                        ' Same page check as in group 1, so the detail rows for codes 301 to 306
                        ' begin on a row that already has a header above it.
                        If glbSaltouPagina Then
                            subImprimeCabecalho()
                        End If

                    End If
                ' Group 3 is the only fixed group whose total row depends on the values of its
                ' totals.
                Case 3

                    ' The total row is skipped when all six loc totals are zero; any single
                    ' nonzero value, positive or negative, is enough to print it. For example,
                    ' DotacaoInicial 0, DespesaPaga -1.50 and the rest 0 still prints the 003 row.
                    ' Skipping the total row does not skip group 3's detail loop further down,
                    ' which runs whenever the recordset has rows.
                    If Not snpAcumulado.EOF And Not (locvlDotacaoInicial = 0 And locvlDotacaoAtualizada = 0 And locvlDespesaEmpenhada = 0 And _
                                                                locvlDespesaLiquidada = 0 And locvlDespesaLiquidada = 0 And locvlDespesaPaga = 0 And locvlDespesaOrcadaAnoMais1 = 0) Then

                        'Imprime Código de Subfunções Distintas Em IR - CP (271, 272, 273, 571, 572, 573, 841, 842, 843, 844)
                        supXLSImprimeCelula("003", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                            XL_FORMATO.XL_Texto, "000")
                        ' Group 3 prints code "003" with the label "Informações Complementares"
                        ' instead of a subfunction label. Its numeric columns are laid out the
                        ' same way as for groups 1 and 2.
                        supXLSImprimeCelula("Informações Complementares", glfLinhaXLS, 2, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                          XL_FORMATO.XL_Texto_Geral, "")
                        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'DotaçãoInicial
                        supXLSImprimeCelula(locvlDotacaoInicial, glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                          XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Dotação Atualizada
                        supXLSImprimeCelula(locvlDotacaoAtualizada, glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Empenhada
                        supXLSImprimeCelula(locvlDespesaEmpenhada, glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                          XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Liquidada
                        supXLSImprimeCelula(locvlDespesaLiquidada, glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                         XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Paga
                        supXLSImprimeCelula(locvlDespesaPaga, glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                         XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Orçada Ano Mais 1
                        supXLSImprimeCelula(locvlDespesaOrcadaAnoMais1, glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                        XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        ' Moves to the next Excel row after the group 3 total row; without this
                        ' step the first detail row would be written over the totals.
                        PulaLinha(1)

                        If glbSaltouPagina Then
                            subImprimeCabecalho()
                        End If
                    End If

                ' Any group number other than 1, 2 or 3 lands here, including 9. This branch
                ' builds its own recordset of programs outside every fixed code list and puts it
                ' in snpAcumulado before printing the 004 total row.
                Case Else

                    ' The temporary table named by glfNomeTabTemp is created first and filled by
                    ' subCarregaTabelaTempProximo. The query below joins it on cdSubfuncao and
                    ' reads its vlInicial as DespesaProximoExercicio, so the table has to exist
                    ' before the query runs.
                    If funCriaTabelaTemp(True) Then
                        subCarregaTabelaTempProximo(True, True, True)
                    Else
                        ' On failure only a message is shown. Execution still goes on to build and
                        ' run the query that names the temporary table, and if that query cannot
                        ' be opened the method ends at the recordset check.
                        supSMsgBox("Ocorreu um erro ao criar tabela temporária!", vbOKOnly + vbInformation)
                    End If

                    ' glbSQL is a shared global string, so it is rebuilt from scratch here and
                    ' overwrites any text left by earlier queries. The SELECT returns one row per
                    ' cdPrograma and T.vlInicial pair, with six money columns.
                    glbSQL = "SELECT   "
                    glbSQL += " D.cdPrograma,"
                    ' DotacaoInicial sums only the vlOrcado of month 1, whatever month range the
                    ' user chose. With a range of 3 to 6, a month-1 row still adds its vlOrcado
                    ' here while being left out of every other column.
                    glbSQL += " SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL += " vlOrcado "
                    glbSQL += "    )  ELSE 0 END ) AS DotacaoInicial, "
                    ' The month limits come from the masked text boxes through Val, which reads
                    ' the leading digits and gives 0 for text without digits. For example, "03"
                    ' and "06" produce BETWEEN 3 AND 6, and both ends are inclusive.
                    glbSQL += " SUM ( CASE WHEN A.dtMesMovimento BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    ' DotacaoAtualizada adds budget, supplements, and special and extraordinary
                    ' credits, then subtracts reductions, for months in range. For example,
                    ' vlOrcado 100, vlSuplementado 20, vlCreditoEspecial 5, vlCreditoExtraord 0
                    ' and vlReducao 10 give 115.
                    glbSQL += " vlOrcado + "
                    glbSQL += " vlSuplementado + "
                    glbSQL += " vlCreditoEspecial + "
                    glbSQL += " vlCreditoExtraord - "
                    glbSQL += " vlReducao  "
                    glbSQL += "    )  ELSE 0 END ) AS DotacaoAtualizada , "
                    ' DespesaEmpenhada nets commitments against their annulments in the range, so
                    ' vlEmpenhado 50 with vlAnulado 8 contributes 42. A month with more annulled
                    ' than committed contributes a negative amount.
                    glbSQL += " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    glbSQL += " A.vlEmpenhado - "
                    glbSQL += " vlAnulado "
                    glbSQL += "    )  ELSE 0 END ) AS DespesaEmpenhada, "
                    ' DespesaLiquidada and DespesaPaga sum A.vlLiquidado and A.vlPago over the
                    ' same inclusive month range as the other columns.
                    glbSQL += " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    glbSQL += " A.vlLiquidado "
                    glbSQL += "    )  ELSE 0 END ) AS DespesaLiquidada, "
                    glbSQL += " SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    glbSQL += " A.vlPago"
                    glbSQL += "    )  ELSE 0 END ) AS DespesaPaga , "
                    ' DespesaProximoExercicio is the temp table's vlInicial, or 0 when the LEFT
                    ' JOIN found no row there and left T null. It is not summed, so it is taken
                    ' once per result row rather than once per month.
                    glbSQL += " CASE WHEN NOT "
                    glbSQL += " T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END"
                    glbSQL += "   AS DespesaProximoExercicio "
                    ' SaldoDespesa rows carry the monthly amounts. Despesa supplies cdPrograma by
                    ' matching both cdDespesa and cdUnidadeGestora, so the same expense code in
                    ' different managing units is kept apart.
                    glbSQL += " FROM SaldoDespesa A"
                    glbSQL += " LEFT JOIN Despesa D ON (A.cdDespesa = D.cdDespesa AND A.cdUnidadeGestora = D.cdUnidadeGestora)"
                    ' Together with the WHERE below, this RIGHT JOIN limits the result to expenses
                    ' listed in RelLRFGastosSaude with idTipo = 2.
                    glbSQL += " RIGHT JOIN RelLRFGastosSaude B ON (A.cdDespesa = B.cdReduzido And B.idTipo = 2)"
                    ' The temp table is joined on the program code against its cdSubfuncao column.
                    ' Its name is concatenated from glfNomeTabTemp, the same table created just
                    ' above.
                    glbSQL += " LEFT JOIN " & glfNomeTabTemp & " T ON (D.cdPrograma = T.cdSubfuncao)"
                    ' These equalities need non-null values from both A and D, so they turn the
                    ' outer joins above into a strict match. RelLRFGastosSaude rows without saldo
                    ' data, and saldo rows without a Despesa record, are removed.
                    glbSQL += " WHERE D.cdDespesa = A.cdDespesa"
                    glbSQL += " AND D.cdUnidadeGestora = A.cdUnidadeGestora"
                    ' The excluded codes are exactly the union of the three fixed lists used by
                    ' groups 1, 2 and 3 in the detail loops below. A code is therefore either in
                    ' one of those lists or can appear here, never both. A code added to one of
                    ' those Case lists must also be added here to stay out of the 004 block.
                    glbSQL += " AND D.cdPrograma not in (121, 122, 123, 124, 126, 128, 131, 301, 302, 303, 304,305, 306, 271, 272, 273, 571, 572, 573, 841, 842, 843, 844 )"
                    ' T.vlInicial has to appear in GROUP BY because it is selected without an
                    ' aggregate. If the temp table held two different vlInicial values for one
                    ' code, that code would come out as two rows.
                    glbSQL += " GROUP BY D.cdPrograma, T.vlInicial "
                    ' HAVING drops programs with nothing to show. A group is kept when
                    ' DotacaoInicial or DespesaProximoExercicio is above zero, or when any of the
                    ' range sums is nonzero. A program whose only movement is a DespesaPaga of -3
                    ' is kept. One whose only amount is a month-1 vlOrcado of -5, with the range
                    ' set to 3 to 6, is dropped.
                    glbSQL += " HAVING (SUM ( CASE WHEN A.dtMesMovimento = 1 THEN ("
                    glbSQL += " vlOrcado "
                    glbSQL += "    )  ELSE 0 END )  > 0) "
                    ' Each HAVING term repeats its SELECT expression with the same month limits. A
                    ' change to a formula in the SELECT must be repeated here, or the row filter
                    ' and the printed values would disagree.
                    glbSQL += " OR (SUM ( CASE WHEN A.dtMesMovimento BETWEEN  " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    glbSQL += " vlOrcado + "
                    glbSQL += " vlSuplementado + "
                    glbSQL += " vlCreditoEspecial + "
                    glbSQL += " vlCreditoExtraord - "
                    glbSQL += " vlReducao  "
                    glbSQL += "    )  ELSE 0 END )  <> 0)"
                    glbSQL += " OR (SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    glbSQL += " A.vlEmpenhado - "
                    glbSQL += " vlAnulado "
                    glbSQL += "    )  ELSE 0 END ) <> 0)  "
                    glbSQL += " OR (SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    glbSQL += " A.vlLiquidado "
                    glbSQL += "    )  ELSE 0 END )  <> 0) "
                    glbSQL += " OR (SUM ( CASE WHEN A.dtMesMovimento  BETWEEN " & Val(mskDtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & " THEN ("
                    glbSQL += " A.vlPago"
                    glbSQL += "    )  ELSE 0 END )  <> 0) "
                    ' The next-year test repeats the CASE from the SELECT because HAVING does not
                    ' use the column alias. Only a positive value keeps the row by itself.
                    glbSQL += " OR ( CASE WHEN NOT "
                    glbSQL += " T.vlInicial IS NULL THEN T.vlInicial ELSE 0 END"
                    glbSQL += " > 0 )  "
                    ' Rows come sorted by cdPrograma, so the 004 detail lines are printed in
                    ' ascending code order.
                    glbSQL += " ORDER BY "
                    glbSQL += " D.cdPrograma "

                    ' Opens the query as a forward-only recordset into snpAcumulado, replacing
                    ' whatever it held. If opening fails, the mouse pointer is set back to the
                    ' default and the method leaves at once, skipping the 004 rows and the final
                    ' page check.
                    If Not supCreateRecordset(glbSQL, TipoRecordset.snpForwardOnly, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpUpdatable00, glbPlataforma, snpAcumulado) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' An empty result prints nothing for this block. Otherwise
                    ' subTotalizaSubFuncao(9) is called before the 004 row is written, so the loc
                    ' totals it leaves are the ones printed on that row.
                    If Not snpAcumulado.EOF Then
                        'Totaliza  SUBFUNÇÕES NÃO IDENTIFICADAS
                        subTotalizaSubFuncao(9)

                        'Imprime Código de Outras Subfunções 
                        supXLSImprimeCelula("004", glfLinhaXLS, 1, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                           XL_FORMATO.XL_Texto, "000")
                        ' The 004 row uses the label "Outras Subfunções" and the same eight-column
                        ' layout as the fixed groups. Its totals get the "1" look only when the
                        ' group number is 9.
                        supXLSImprimeCelula("Outras Subfunções", glfLinhaXLS, 2, "E", 0, XL_ESTILO.XL_Normal, "", enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color10, "S",
                                         XL_FORMATO.XL_Texto_Geral, "")
                        ' Frames the whole 004 row from column 1 to glfNrColunaFinalXLS before its
                        ' values are written, just as for the fixed groups.
                        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'DotaçãoInicial
                        supXLSImprimeCelula(locvlDotacaoInicial, glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                          XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Dotação Atualizada
                        supXLSImprimeCelula(locvlDotacaoAtualizada, glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Empenhada
                        supXLSImprimeCelula(locvlDespesaEmpenhada, glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                          XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Liquidada
                        supXLSImprimeCelula(locvlDespesaLiquidada, glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                         XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Paga
                        supXLSImprimeCelula(locvlDespesaPaga, glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                         XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Orçada Ano Mais 1
                        supXLSImprimeCelula(locvlDespesaOrcadaAnoMais1, glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                        XL_FORMATO.XL_Numero)
                        ' After the last column of the 004 row, PulaLinha below moves on, so the
                        ' group 9 detail loop starts on a fresh row.
                        supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                        'Pula Linha do EXCEL
                        PulaLinha(1)

                        If glbSaltouPagina Then
                            subImprimeCabecalho()
                        End If

                    End If
            End Select

            ' From here on every cell is written in the detail look, style 0 with XL_Color1, so
            ' detail lines stand apart from the group total row printed above.
            locFonteTotais = "0"
            ' Rewinds to the first record, so each detail loop scans the whole recordset wherever
            ' earlier reads left the cursor. On an empty recordset the rewind is skipped.
            If Not snpAcumulado.EOF Then snpAcumulado.MoveFirst()
            ' Second pass: the detail rows. Groups 1, 2 and 3 scan every record but print only
            ' codes in their own list, while group 9 prints every record of the query built above.
            ' Any other number matches no case, so it gets the 004 total row but no detail lines.
            Select Case parcdAgrupamento
                Case 1 'Imprime  SUBFUNÇÕES ADMINISTRATTIVAS
                    ' The loop reads all records even though only some codes qualify, so lines
                    ' come out in recordset order, not in the order of the Case list.
                    Do While Not snpAcumulado.EOF
                        Select Case snpAcumulado("cdPrograma").Value
                            ' Only the seven codes 121, 122, 123, 124, 126, 128 and 131 produce a
                            ' line; a record with code 301, for example, is passed over here and
                            ' left for group 2.
                            Case 121, 122, 123, 124, 126, 128, 131
                                'Imprime Código da Subfunção
                                supXLSImprimeCelula(snpAcumulado("cdPrograma"), glfLinhaXLS, 1, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Texto_Geral)
                                'Imprime Nome da Subfunção
                                supXLSImprimeCelula(funBuscaPrograma(snpAcumulado("cdPrograma").Value, False, False), glfLinhaXLS, 2, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Texto_Geral)

                                ' Detail rows frame columns 1 to 6 here, a fixed limit rather than
                                ' glfNrColunaFinalXLS. The per-column border calls that follow
                                ' then cover from each value column to the final column. The name
                                ' in column 2 comes from funBuscaPrograma with the record's
                                ' cdPrograma.
                                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6,
                                              XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                              0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                              CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                                'Imprime DotaçãoInicial
                                supXLSImprimeCelula(snpAcumulado("DotacaoInicial"), glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                ' Detail values are read straight from the recordset fields
                                ' DotacaoInicial, DotacaoAtualizada, DespesaEmpenhada,
                                ' DespesaLiquidada, DespesaPaga and DespesaProximoExercicio, in
                                ' columns 3 to 8. The recordset must therefore expose fields with
                                ' exactly these names.
                                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                             XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                             0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                             CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Dotação Atualizada
                                supXLSImprimeCelula(snpAcumulado("DotacaoAtualizada"), glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Empenhada
                                supXLSImprimeCelula(snpAcumulado("DespesaEmpenhada"), glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Liquidada
                                supXLSImprimeCelula(snpAcumulado("DespesaLiquidada"), glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Paga
                                supXLSImprimeCelula(snpAcumulado("DespesaPaga"), glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)
                                supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                        XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                        0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                        CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Despesa Orçada Ano Mais 1
                                supXLSImprimeCelula(snpAcumulado("DespesaProximoExercicio"), glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                ' DespesaProximoExercicio fills column 8, the same position as
                                ' locvlDespesaOrcadaAnoMais1 on the total row.
                                supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                                'Pula Linha do EXCEL
                                PulaLinha(1)

                                ' Checked after every detail line, so a page break in the middle
                                ' of a group puts the header above the next line.
                                If glbSaltouPagina Then
                                    subImprimeCabecalho()
                                End If
                        End Select
                        ' MoveNext runs for every record, printed or not, so a record outside the
                        ' list never stops the scan.
                        snpAcumulado.MoveNext()
                        ' Leaves the loop right after the last record; the Do While test would end
                        ' it at the same point.
                        If snpAcumulado.EOF Then Exit Do

                    Loop
                ' Group 2 repeats the group 1 loop with its own list of six codes, 301 to 306.
                Case 2 'Imprime SUBFUNÇÕES Vinculadas
                    Do While Not snpAcumulado.EOF
                        Select Case snpAcumulado("cdPrograma").Value
                            ' Records whose code is not one of 301 to 306 are skipped without
                            ' output but still advance the cursor below.
                            Case 301, 302, 303, 304, 305, 306
                                'Imprime Código da Subfunção
                                supXLSImprimeCelula(snpAcumulado("cdPrograma"), glfLinhaXLS, 1, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Texto_Geral)
                                'Imprime Nome da Subfunção Vinculada
                                supXLSImprimeCelula(funBuscaPrograma(snpAcumulado("cdPrograma").Value, False, False), glfLinhaXLS, 2, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Texto_Geral)

                                ' Uses the same fixed border from column 1 to 6 as group 1, so
                                ' detail lines of both groups are framed alike.
                                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6,
                                              XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                              0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                              CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                                'Imprime DotaçãoInicial
                                supXLSImprimeCelula(snpAcumulado("DotacaoInicial"), glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                             XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                             0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                             CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Dotação Atualizada
                                supXLSImprimeCelula(snpAcumulado("DotacaoAtualizada"), glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Empenhada
                                supXLSImprimeCelula(snpAcumulado("DespesaEmpenhada"), glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Liquidada
                                supXLSImprimeCelula(snpAcumulado("DespesaLiquidada"), glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Paga
                                supXLSImprimeCelula(snpAcumulado("DespesaPaga"), glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)
                                supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                        XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                        0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                        CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Despesa Orçada Ano Mais 1
                                supXLSImprimeCelula(snpAcumulado("DespesaProximoExercicio"), glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                                'Pula Linha do EXCEL
                                PulaLinha(1)

                                If glbSaltouPagina Then
                                    subImprimeCabecalho()
                                End If
                        End Select
                        snpAcumulado.MoveNext()
                        If snpAcumulado.EOF Then Exit Do

                    Loop
                ' Group 3 scans the same way with its ten codes. This loop runs even when the 003
                ' total row was left out because all its totals were zero.
                Case 3 'Imprime  SUBFUNÇÕES distintas Em IR - CP
                    Do While Not snpAcumulado.EOF
                        Select Case snpAcumulado("cdPrograma").Value
                            ' These ten codes match the third block of the exclusion list in the
                            ' default query, which keeps them out of the 004 block.
                            Case 271, 272, 273, 571, 572, 573, 841, 842, 843, 844
                                'Imprime Código da Subfunção
                                supXLSImprimeCelula(snpAcumulado("cdPrograma"), glfLinhaXLS, 1, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Texto_Geral)
                                'Imprime Nome da Subfunção
                                supXLSImprimeCelula(funBuscaPrograma(snpAcumulado("cdPrograma").Value, False, False), glfLinhaXLS, 2, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Texto_Geral)

                                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6,
                                              XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                              0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                              CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                                'Imprime Dotação Inicial
                                supXLSImprimeCelula(snpAcumulado("DotacaoInicial"), glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                             XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                             0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                             CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Dotação Atualizada
                                supXLSImprimeCelula(snpAcumulado("DotacaoAtualizada"), glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Empenhada
                                supXLSImprimeCelula(snpAcumulado("DespesaEmpenhada"), glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Liquidada
                                supXLSImprimeCelula(snpAcumulado("DespesaLiquidada"), glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Imprime Despesa Paga
                                supXLSImprimeCelula(snpAcumulado("DespesaPaga"), glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)
                                supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                        XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                        0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                        CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                                'Despesa Orçada Ano Mais 1
                                supXLSImprimeCelula(snpAcumulado("DespesaProximoExercicio"), glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                                   XL_FORMATO.XL_Numero)

                                supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                            XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                            0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                            CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                                'Pula Linha do EXCEL
                                PulaLinha(1)

                                If glbSaltouPagina Then
                                    subImprimeCabecalho()
                                End If
                        End Select
                        snpAcumulado.MoveNext()
                        If snpAcumulado.EOF Then Exit Do

                    Loop
                ' Group 9 has no code filter because the query that built this recordset already
                ' excluded every fixed code, so each record is printed. With three programs
                ' returned, three detail lines follow the 004 row.
                Case 9 'Imprime SUBFUNÇÕES NÃO IDENTIFICADAS
                    Do While Not snpAcumulado.EOF
                        'Imprime Código da Subfunção
                        supXLSImprimeCelula(snpAcumulado("cdPrograma"), glfLinhaXLS, 1, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Texto_Geral)
                        'Imprime Nome da Subfunção
                        supXLSImprimeCelula(funBuscaPrograma(snpAcumulado("cdPrograma").Value, False, False), glfLinhaXLS, 2, "E", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Texto_Geral)

                        ' Column 2 again takes its name from funBuscaPrograma, which is called
                        ' once per printed line.
                        supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6,
                                      XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                      0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                      CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                        'Imprime DotaçãoInicial
                        supXLSImprimeCelula(snpAcumulado("DotacaoInicial"), glfLinhaXLS, 3, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        ' The numeric cells of group 9 also use the detail look, because
                        ' locFonteTotais was reset before this loop even though it was "1" for the
                        ' 004 row.
                        supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                     XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                     0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                     CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Imprime Dotação Atualizada
                        supXLSImprimeCelula(snpAcumulado("DotacaoAtualizada"), glfLinhaXLS, 4, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Imprime Despesa Empenhada
                        supXLSImprimeCelula(snpAcumulado("DespesaEmpenhada"), glfLinhaXLS, 5, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Imprime Despesa Liquidada
                        supXLSImprimeCelula(snpAcumulado("DespesaLiquidada"), glfLinhaXLS, 6, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Imprime Despesa Paga
                        supXLSImprimeCelula(snpAcumulado("DespesaPaga"), glfLinhaXLS, 7, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)
                        supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)
                        'Despesa Orçada Ano Mais 1
                        supXLSImprimeCelula(snpAcumulado("DespesaProximoExercicio"), glfLinhaXLS, 8, "D", 0, If(locFonteTotais = "1", XL_ESTILO.XL_Normal, CType(0, XL_ESTILO)), "", enuIndiceCores.SEM_COR, If(locFonteTotais = "1", XL_FontColorIndex.XL_Color10, XL_FontColorIndex.XL_Color1), "S",
                                           XL_FORMATO.XL_Numero)

                        supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, CShort(glfNrColunaFinalXLS),
                                    XL_BORDAEXTERNA.XL_Grade, CShort(XL_ESTILO.XL_Block),
                                    0, XL_BORDAINTERNA.XL_GradeInterna, CShort(XL_ESTILO.XL_Block),
                                    CShort(0), enuIndiceCores.SEM_COR, XL_FontColorIndex.XL_Color1)

                        'Pula Linha do EXCEL
                        PulaLinha(1)

                        ' Same page check as in the other loops, run after every line of the
                        ' group.
                        If glbSaltouPagina Then
                            subImprimeCabecalho()
                        End If
                        ' Advances to the next program; the EOF test then exits after the last
                        ' one.
                        snpAcumulado.MoveNext()
                        If snpAcumulado.EOF Then Exit Do

                    Loop

            End Select
            ' A last page check after the whole block, so whatever the caller prints next starts
            ' under a header when the final line ended a page.
            If glbSaltouPagina Then
                subImprimeCabecalho()
            End If

        End If

    End Sub

#End Region

End Class

' Builds the revenue part of a financial-plan table in the worksheet: a title, a three-row header,
' then one row per revenue line with a label and four money values. Every row is written at the
' shared row cursor glfLinhaXLS and then closed with subXLSPulaLinha, so each row's borders are
' drawn afterwards at glfLinhaXLS - 1. Each value comes from funRetornaValorCalculado, which gets
' the cDadosReceita container, a field name and a comma-separated list of codes, and the result is
' divided by glfValor and printed with glfMascaraXLS. Parent rows repeat the code lists of the
' rows below them, so the lists must be kept in step.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Prints the whole table from the current cursor downwards and leaves glfLinhaXLS one blank
    ''' row below the grand total. The order inside each row matters: a cell is printed at
    ''' glfLinhaXLS, the merge that follows uses that same row, and only then does the cursor move
    ''' on. Moving a skip in front of a merge would merge cells on the wrong row. The width is fixed
    ''' at 13 columns: the label uses columns 1 to 5 and the values use four two-column pairs, 6–7,
    ''' 8–9, 10–11 and 12–13.
    ''' </summary>
    Private Sub sub2017_PF_ImprimeQuadroReceita(ByVal cDadosReceita As SULibrary.clsContainer)
        ' Starts a new page at the cursor, so the table begins on its own page and does not
        ' continue below whatever was printed earlier.
        subXLSNovaPagina(glfLinhaXLS)
        ' Title row. The merge on the next line spans columns 1 to 13, the same width that every
        ' later row fills.
        subXLSImprimeCelula("PLANO FINANCEIRO", glfLinhaXLS, 1, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, False)
        ' Gives the merged title an outer border only. The range is one merged cell, so it has no
        ' internal lines.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, xlBordaExternaNormal, -4138, 0, xlBordaInternaNenhuma, 0, 0, 0, 0)
        ' Moves to the first header row. Every skip in this method moves the cursor, which is why
        ' the later border calls count backwards from glfLinhaXLS.
        subXLSPulaLinha(1, glfLinhaXLS)
        ' First of three header rows. The merge on the next line reaches glfLinhaXLS + 2, so this
        ' caption fills columns 1–5 on all three header rows, and the next two header rows print
        ' nothing in those columns.
        subXLSImprimeCelula("RECEITAS PREVIDENCIÁRIAS - RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "C", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 5, 0, False)
        ' Blank cells over the two forecast pairs on the first header row. Their captions come on
        ' the second row, so this row stays empty above them while the merges still match the
        ' two-column value layout.
        subXLSImprimeCelula(" ", glfLinhaXLS, 6, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        subXLSImprimeCelula(" ", glfLinhaXLS, 8, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' Shared caption over both realized pairs, columns 10–13. It is boxed on its own so it
        ' reads as one heading over the current-year and prior-year figures.
        subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 10, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13, 0, False)
        ' Outer border around columns 10–13 of this row only. The frame for the whole header is
        ' drawn after the third header row.
        subXLSPoeBordas(glfLinhaXLS, 10, glfLinhaXLS, 13, xlBordaExternaNormal, -4138, 0, xlBordaInternaNenhuma, 0, 0, 0, 0)

        ' Second header row, with one caption per value pair. Each caption is merged across two
        ' columns to line up with the value cells below it.
        subXLSPulaLinha(1, glfLinhaXLS)
        ' Caption for the pair that vlReceitaPrevistaInicial fills in every data row.
        subXLSImprimeCelula("PREVISÃO INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        ' Caption for the pair that vlReceitaPrevistaAtualizada fills in every data row.
        subXLSImprimeCelula("PREVISÃO ATUALIZADA", glfLinhaXLS, 8, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' Both realized pairs carry the same caption. Only the year on the third header row tells
        ' them apart.
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 12, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        ' Third header row: empty merged cells over the forecast pairs and the years over the
        ' realized pairs.
        subXLSPulaLinha(1, glfLinhaXLS)
        ' Empty strings here, not the single spaces used on the first header row. Both keep the
        ' merge and the cell layout consistent under the captions.
        subXLSImprimeCelula("", glfLinhaXLS, 6, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        subXLSImprimeCelula("", glfLinhaXLS, 8, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' Columns 10–11 are headed with the year of glbDtMovimento and are filled from
        ' vlReceitaArrecadadaLiquidaTotal. If Year returns N, this cell shows N.
        subXLSImprimeCelula(Year(glbDtMovimento), glfLinhaXLS, 10, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        ' Columns 12–13 are headed with the same year minus one and are filled from
        ' vlRealizadoAnterior. With N as above, this cell shows N - 1.
        subXLSImprimeCelula(Year(glbDtMovimento) - 1, glfLinhaXLS, 12, "C", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        ' Moves past the third header row so that the next border call can reach back over the
        ' three header rows.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' The cursor is now one row below the header, so glfLinhaXLS - 3 through glfLinhaXLS - 1
        ' are exactly the three header rows. A double outer frame encloses the header block and
        ' fine internal lines divide its cells. Adding or removing a header row means changing the
        ' 3 here.
        subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 13, xlBordaExternaDupla, -4138, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Top-level row for current revenues. Its label starts in column 1, while lower levels
        ' start in column 2, 3 or 4. Every label is merged up to column 5, so values always begin
        ' at column 6.
        subXLSImprimeCelula("RECEITAS CORRENTES (VIII)", glfLinhaXLS, 1, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)
        ' This list joins the lists of the group rows below it: segurados 135–137 and 139–141,
        ' patronais 144–146, 148–150 and 151, patrimonial 153–155, serviços 156 and outras
        ' 158–159. A code added to a group without also being added here makes this row disagree
        ' with its groups.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159")
        ' glfVlCalculo is one shared variable that each fetch overwrites, so each print must
        ' follow its own fetch directly. The division scales the figure: with glfValor at 1000, a
        ' fetched 2500000 prints as 2500 in the glfMascaraXLS format.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        ' Merges the value into columns 6–7, under the second-row caption for the initial
        ' forecast.
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        ' Same code list, next field. Each row fetches its four fields in a fixed order that
        ' matches the header pairs: initial forecast, updated forecast, realized in the current
        ' year, realized in the prior year.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' vlReceitaArrecadadaLiquidaTotal fills the pair headed by the current year.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        ' vlRealizadoAnterior fills the pair headed by the previous year.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        ' Moves to the next row before the border call. That call reaches the row just written
        ' through glfLinhaXLS - 1.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Fine internal lines across columns 5 to 13 of the row just written, with no outer line.
        ' The same call follows each data row, so the dividers between value pairs are built up
        ' one row at a time.
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Group row, indented to start in column 2 and merged to column 5.
        subXLSImprimeCelula("Receita de Contribuições dos Segurados", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' The list 135,136,137,139,140,141 joins the Civil subgroup (135–137) and the Militar
        ' subgroup (139–141) printed below.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "135,136,137,139,140,141")
        ' The scaling and the two-column merge are the same as in the top-level row. Only the code
        ' list differs from row to row.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "135,136,137,139,140,141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "135,136,137,139,140,141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "135,136,137,139,140,141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        ' Each data row ends with the same skip-then-border pair. A new row copied from any block
        ' needs both calls to get its dividers.
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Subgroup row, indented to column 3 and merged across columns 3–5.
        subXLSImprimeCelula("Civil", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' The list 135,136,137 joins the three leaf rows that follow: Ativo 135, Inativo 136 and
        ' Pensionista 137.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "135,136,137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "135,136,137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "135,136,137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "135,136,137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Leaf row, indented to column 4 and merged across columns 4–5. This is the deepest indent
        ' level the table uses.
        subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' A single-code list. Code 135 appears here and in each ancestor row above it: the Civil,
        ' segurados, current-revenue and grand-total lists.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "135")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        ' The four fetches differ only in field name, so the row shows code 135 across initial
        ' forecast, updated forecast, current realized and prior realized.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "135")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "135")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "135")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' The Inativo leaf under Civil repeats the Ativo block with only the label and the code
        ' changed to 136.
        subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Code 136 also appears in the Civil, segurados, current-revenue and grand-total lists.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "136")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "136")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "136")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "136")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' The Pensionista leaf under Civil uses code 137, the last code of the Civil range.
        subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Code 137 closes the 135–137 range that the Civil subgroup row repeats.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "137")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' The Militar subgroup mirrors Civil, with codes 139–141 in place of 135–137. Code 138 is
        ' not listed in any row of this table.
        subXLSImprimeCelula("Militar", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' The list 139,140,141 joins the three Militar leaf rows below.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "139,140,141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "139,140,141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "139,140,141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "139,140,141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Ativo leaf under Militar. The label is the same as the Civil leaf, so only the code,
        ' 139, and the position tell them apart.
        subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 139.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "139")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "139")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "139")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "139")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Inativo leaf under Militar, with code 140.
        subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 140.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "140")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "140")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "140")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "140")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Pensionista leaf under Militar, with code 141, which closes the segurados group.
        subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 141.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "141")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        ' The border for the Pensionista row above. The next row starts a new group back at column
        ' 2.
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Second group under current revenues. Its children are Civil (144–146), Militar (148–150)
        ' and a single-code row for 151 printed at column 3, after the Militar leaves.
        subXLSImprimeCelula("Receita de Contribuições Patronais", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' The list 144,145,146,148,149,150,151 must match the union of those children. Codes 142,
        ' 143 and 147 are not listed here or anywhere else in the table.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "144,145,146,148,149,150,151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "144,145,146,148,149,150,151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "144,145,146,148,149,150,151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "144,145,146,148,149,150,151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Civil subgroup of the patronais group. It has the same layout as the segurados Civil
        ' row, over codes 144–146.
        subXLSImprimeCelula("Civil", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' The list 144,145,146 joins the three leaves below.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "144,145,146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "144,145,146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "144,145,146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "144,145,146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Ativo leaf, with code 144.
        subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 144.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "144")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "144")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "144")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "144")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Inativo leaf, with code 145.
        subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 145.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "145")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "145")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "145")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "145")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Pensionista leaf, with code 146.
        subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 146.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "146")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Militar subgroup of the patronais group, over codes 148–150.
        subXLSImprimeCelula("Militar", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' The list 148,149,150 joins the three leaves below.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "148,149,150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "148,149,150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "148,149,150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "148,149,150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Ativo leaf, with code 148.
        subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 148.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "148")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "148")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "148")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "148")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Inativo leaf, with code 149.
        subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 149.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "149")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "149")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "149")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "149")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Pensionista leaf, with code 150.
        subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)
        ' Single code 150.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "150")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' A row at the subgroup indent, column 3, with no leaves of its own. Its single code, 151,
        ' goes straight into the patronais list and the current-revenue list.
        subXLSImprimeCelula("Em Regime de Parcelamento de Débitos", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' Single code 151.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "151")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Patrimonial group at column 2. Its list 153,154,155 joins the three column-3 rows below.
        ' Code 152 is not listed in any row.
        subXLSImprimeCelula("Receita Patrimonial", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' Group list 153,154,155.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "153,154,155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "153,154,155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "153,154,155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "153,154,155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Column-3 row with single code 153.
        subXLSImprimeCelula("Receitas Imobiliárias", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' Single code 153.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "153")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "153")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "153")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "153")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Column-3 row with single code 154.
        subXLSImprimeCelula("Receitas de Valores Mobiliários", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' Single code 154.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "154")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "154")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "154")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "154")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Column-3 row with single code 155.
        subXLSImprimeCelula("Outras Receitas Patrimoniais", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' Single code 155.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "155")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' A group-level row at column 2 with no children. Its single code, 156, enters the
        ' current-revenue list directly. Code 157 is not listed in any row.
        subXLSImprimeCelula("Receita de Serviços", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' Single code 156.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "156")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "156")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "156")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "156")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Group at column 2 whose list 158,159 joins the two column-3 rows that follow. It is the
        ' last group counted under current revenues.
        subXLSImprimeCelula("Outras Receitas Correntes", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' Group list 158,159.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "158,159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "158,159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "158,159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "158,159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Column-3 row with single code 158.
        subXLSImprimeCelula("Compensação Previdenciária do RGPS para o RPPS", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' Single code 158.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "158")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "158")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "158")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "158")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Column-3 row with single code 159, the last code in the current-revenue list.
        subXLSImprimeCelula("Demais Receitas Correntes", glfLinhaXLS, 3, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)
        ' Single code 159.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "159")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Second top-level row, at column 1, for capital revenues. Its codes, 161–163, are kept
        ' out of the current-revenue list, so the two top-level rows share no code. Code 160 is
        ' not listed in any row.
        subXLSImprimeCelula("RECEITAS DE CAPITAL (IX)", glfLinhaXLS, 1, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)
        ' The list 161,162,163 joins the three column-2 rows below it.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "161,162,163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "161,162,163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "161,162,163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "161,162,163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' First capital row at column 2, with single code 161. The capital rows have no deeper
        ' levels.
        subXLSImprimeCelula("Alienação de Bens, Direitos e Ativos", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' Single code 161.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "161")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "161")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "161")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "161")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Capital row with single code 162.
        subXLSImprimeCelula("Amortização de Empréstimos", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' Single code 162.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "162")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "162")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "162")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "162")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Capital row with single code 163, the last code the table uses.
        subXLSImprimeCelula("Outras Receitas de Capital", glfLinhaXLS, 2, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)
        ' Single code 163.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gcNENHUM, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        subXLSPulaLinha(1, glfLinhaXLS)

        ' The border for the last capital row. The total row that follows gets a different frame
        ' after a two-row skip.
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, xlBordaExternaNenhuma, 0, 0, xlBordaInternaFina, -4138, 0, 0, 0)

        ' Grand-total row. It passes gc15 in the same argument position as the title and header
        ' cells, where data rows pass gcNENHUM.
        subXLSImprimeCelula("TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS (X)=(VIII+IX)", glfLinhaXLS, 1, "E", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", xlFormatoNenhum, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)
        ' The label reads X = VIII + IX, and the code list is built the same way: the full
        ' current-revenue list joined with ",161,162,163". The leading comma on the second piece
        ' keeps 159 and 161 apart; without it the string would read "159161". If the function adds
        ' its listed codes, current-revenue 900 and capital 100 for a field give 1000 here.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaInicial", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159" & _
                    ",161,162,163")
        ' The value cells on this row also pass gc15, so the total figures match the styling of
        ' its label.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        ' The same joined list with the updated-forecast field. Each of the four fetches must
        ' carry the full list, or the total will not match the two top-level rows.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaPrevistaAtualizada", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159" & _
                    ",161,162,163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' The current-year realized total uses the same joined list.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlReceitaArrecadadaLiquidaTotal", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159" & _
                    ",161,162,163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        ' The prior-year realized total uses the same joined list.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, _
                    "vlRealizadoAnterior", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159" & _
                    ",161,162,163")
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, xlEstiloNenhum, "", gcNENHUM, gc15, "", glfMascaraXLS, "", False, 0)
        subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)

        ' Skips two rows instead of one, leaving a blank row below the table. Because of this, the
        ' border call reaches back two rows to find the total row.
        subXLSPulaLinha(2, glfLinhaXLS)

        ' Double outer frame with fine internal lines around the total row across all 13 columns.
        ' It matches the frame drawn around the header block.
        subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS - 2, 13, xlBordaExternaDupla, -4138, 0, xlBordaInternaFina, -4138, 0, 0, 0)

    End Sub

End Class

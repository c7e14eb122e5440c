' Prints the pension plan block of a spreadsheet report: a title band, a three-row column header,
' and one row per revenue line with four money columns, ending in a grand total row. The method
' writes at a shared row cursor, glfLinhaXLS. After each row it advances the cursor and then
' borders the row it just left. Each figure is requested from funRetornaValorCalculado using a
' field name and a comma-separated code list, held briefly in the shared glfVlCalculo, scaled by
' glfValor, and printed with glfMascaraXLS. Parent rows pass the union of their children's code
' lists, so the hierarchy depends on keeping those lists consistent.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports CP.clsContabil
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Expects glfLinhaXLS to point at the first free sheet row and glfValor, glfFonteXLS and
    ''' glfMascaraXLS to be set by the caller, because every row reads them. cDadosReceita is only
    ''' passed through to funRetornaValorCalculado. The method moves the cursor forward 39 rows: 1
    ''' title row, 3 header rows, 33 data rows at one step each, and 2 steps after the totals row.
    ''' So a call that starts at row 10 returns with the cursor at 49, and the next block can start
    ''' there.
    ''' </summary>
    Private Sub sub2017_PP_ImprimeQuadroReceita(cDadosReceita As clsContainer)

        'IMPRIME PLANO PREVIDENCIÁRIO
        Call subXLSImprimeCelula("PLANO PREVIDENCIÁRIO", glfLinhaXLS, 1, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        ' The title row is merged across columns 1 to 13. Column 13 is the right edge that every
        ' header row, data row and border in this table stops at, so widening the table means
        ' changing 13 everywhere in this method.
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 13, 0, False)
        ' Only the title band gets this outer border. The header rows below get their own borders
        ' in one call after all three are written.
        Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlAmbasBordasFinas)
        ' Moves the shared cursor to the next row. Each later call reads glfLinhaXLS again, so the
        ' header starts directly below the title.
        Call subXLSPulaLinha(1, glfLinhaXLS)

        ' The caption for the label column is written on the first of the three header rows. The
        ' merge below then stretches it down over the other two.
        Call subXLSImprimeCelula("RECEITAS PREVIDENCIÁRIAS - RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho, "C")
        ' This merge runs from glfLinhaXLS to glfLinhaXLS + 2 across columns 1 to 5, so it covers
        ' the label column for the whole header. The next two header rows therefore write only
        ' from column 6 onward. A cell written in columns 1 to 5 there would fall inside this
        ' merge.
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 5, 0, False)

        ' Columns 6-7 and 8-9 get a blank text with the same font and color arguments as the other
        ' header cells. This keeps the first header band uniform above the forecast captions that
        ' come on the next row.
        Call subXLSImprimeCelula(" ", glfLinhaXLS, 6, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        ' This second placeholder pair, columns 8-9, matches the first. Each money column in this
        ' table is a merged pair of sheet columns, and the pairs used here are the same ones used
        ' on every data row.
        Call subXLSImprimeCelula(" ", glfLinhaXLS, 8, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' The realized-revenue caption spans columns 10 to 13, which covers both realized columns.
        ' Those two columns get separate captions on the rows below.
        Call subXLSImprimeCelula("RECEITAS REALIZADAS", glfLinhaXLS, 10, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 13, 0, False)
        ' An outer border on this band alone separates the realized group from the two forecast
        ' columns beside it on the first header row.
        Call subXLSPoeBordas(glfLinhaXLS, 10, glfLinhaXLS, 13, XL_BORDAEXTERNA.xlAmbasBordasFinas)
        ' Moves the cursor to the second header row.
        Call subXLSPulaLinha(1, glfLinhaXLS)

        ' The second header row names the two forecast columns. Further down, the Inicial field
        ' fills columns 6-7 and the Atualizada field fills columns 8-9, so these captions and the
        ' values stay matched only while the field-to-column mapping on the data rows is
        ' unchanged.
        Call subXLSImprimeCelula("PREVISÃO INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        Call subXLSImprimeCelula("PREVISÃO ATUALIZADA", glfLinhaXLS, 8, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' Both realized columns carry the same caption here. What tells them apart is the year
        ' printed beneath each one on the third header row.
        Call subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        ' This caption heads columns 12-13. On the data rows those columns are filled from
        ' vlRealizadoAnterior.
        Call subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 12, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        ' Moves the cursor to the third header row.
        Call subXLSPulaLinha(1, glfLinhaXLS)

        ' Empty strings under the forecast columns keep the third header row filled with the same
        ' font and color across columns 6 to 9. Above them, the year captions appear only under
        ' the realized columns.
        Call subXLSImprimeCelula("", glfLinhaXLS, 6, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)
        Call subXLSImprimeCelula("", glfLinhaXLS, 8, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)
        ' Takes the year of the global movement date. If glbDtMovimento falls in 2017, columns
        ' 10-11 show 2017 and columns 12-13 show 2016. With Option Strict Off, the numeric year is
        ' passed to the cell writer without an explicit conversion.
        Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento), glfLinhaXLS, 10, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)
        ' The previous-year heading sits over the column that data rows fill from
        ' vlRealizadoAnterior. The current-year heading sits over vlReceitaArrecadadaLiquidaTotal.
        Call subXLSImprimeCelula(Year(VariaveisGlobais.glbDtMovimento) - 1, glfLinhaXLS, 12, "C", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        ' After this step the cursor is one row below the third header row. The border call that
        ' follows depends on that.
        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' Offsets -3 to -1 reach back over the three header rows just written. If the title went
        ' on row 10, the headers are rows 11 to 13, the cursor is at 14, and the border covers 11
        ' to 13 across columns 1 to 13, with vertical outer lines and thin horizontal inner lines.
        Call subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlBordaFinaVertical, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' This is the first data row. Section rows such as (I), (II) and the total start in column
        ' 1. Group rows start in column 2, subgroup rows in column 3, and leaf rows in column 4.
        ' The label merge always ends at column 5, so the indentation comes only from the starting
        ' column.
        Call subXLSImprimeCelula("RECEITAS CORRENTES (I)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)

        ' The result goes into the shared glfVlCalculo, and the very next call prints it. Each
        ' calculate-then-print pair must stay adjacent, because a calculation inserted between
        ' them would overwrite the figure. The list for (I) joins every code used by the group
        ' rows from the insured contributions through the other current revenues.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49")
        ' Every figure is divided by glfValor and formatted with glfMascaraXLS. For example, a
        ' computed 2,500,000 with glfValor at 1,000 prints as 2,500. All value cells in the table
        ' use the same divisor, so the caller sets the scale of the whole block.
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        ' The same code list is used for the updated forecast, in columns 8-9. On every row the
        ' four fields map to fixed columns: Inicial to 6, Atualizada to 8, ArrecadadaLiquidaTotal
        ' to 10, and RealizadoAnterior to 12.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        ' The net collected total goes under the current-year heading, columns 10-11.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year realized field goes under the previous-year heading, columns 12-13. It is
        ' the last of the four figures for the row.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        ' Moves the cursor past the finished row. The border call below addresses that row as
        ' glfLinhaXLS - 1.
        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' Only the row just written is bordered, with thin horizontal inner lines over columns 5
        ' to 13 and no outer border. Every data row down to the last one under (II) repeats this
        ' same pattern.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Group row for insured contributions. Its list "24,25,26,28,29,30" is exactly the Civil
        ' list (24,25,26) joined with the Militar list (28,29,30), both of which appear below.
        Call subXLSImprimeCelula("Receita de Contribuições dos Segurados", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Same six codes as the group label above. The field name is the only argument that
        ' changes across the row's four calls.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "24,25,26,28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "24,25,26,28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        ' The collected total for the six insured-contribution codes. A code added to a Civil or
        ' Militar leaf must also be added here, and to the (I) and total lists, to keep the parent
        ' figures consistent with their children.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "24,25,26,28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "24,25,26,28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        ' Advances past the insured-contributions row before it is bordered.
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Civil subgroup row at column 3. Its three codes are split one per leaf row below: 24, 25
        ' and 26.
        Call subXLSImprimeCelula("Civil", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' The list "24,25,26" is the union of the three Civil leaf rows that follow.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "24,25,26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "24,25,26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "24,25,26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for the Civil subgroup closes the row before the cursor moves.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "24,25,26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' First leaf under insured Civil, at column 4 and merged only to column 5, using the
        ' single code 24. The same label text returns under Militar and under employer
        ' contributions, so rows are told apart by code and position, not by label.
        Call subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' A single-code list. Leaf rows pass one code each, which makes them the finest level of
        ' detail this table prints.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "24")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "24")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        ' The collected total for code 24 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "24")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "24")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Inactive leaf for insured Civil contributions, code 25.
        Call subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 25 is also included in the Civil, insured-group, (I) and total lists.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "25")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "25")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "25")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for code 25, columns 12-13.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "25")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Pensioner leaf for insured Civil contributions, code 26. It is the last of the three
        ' codes that make up the Civil subgroup above.
        Call subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 26 is the third member of "24,25,26".
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for code 26.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "26")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Militar subgroup for insured contributions, using codes 28, 29 and 30. Code 27, between
        ' the two subgroups, is not requested anywhere in this method.
        Call subXLSImprimeCelula("Militar", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' The list "28,29,30" is the union of the three Militar leaf rows below.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for the Militar subgroup.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "28,29,30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Active leaf under Militar, code 28. Its label matches the Civil active row above, so
        ' only the code separates the two.
        Call subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 28 alone. The Militar subgroup, the insured-contributions group, (I) and the total
        ' each include it again.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "28")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "28")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "28")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "28")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Inactive leaf under Militar, code 29.
        Call subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 29 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "29")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "29")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "29")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for code 29.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "29")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Pensioner leaf under Militar, code 30. It closes the insured-contributions group.
        Call subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 30 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "30")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Employer-contributions group. Its list "33,34,35,37,38,39,40" is the Civil subgroup
        ' (33,34,35), the Militar subgroup (37,38,39) and the installment row (40). Codes 31 and
        ' 32 are not requested by this method.
        Call subXLSImprimeCelula("Receita de Contribuições Patronais", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Seven codes make up the employer-contributions figure. Changing any child list means
        ' changing this list too.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "33,34,35,37,38,39,40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "33,34,35,37,38,39,40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "33,34,35,37,38,39,40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for the employer-contributions group.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "33,34,35,37,38,39,40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Civil subgroup for employer contributions, codes 33 to 35. It mirrors the insured Civil
        ' block but with a different code range.
        Call subXLSImprimeCelula("Civil", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Union of the three Civil leaf rows that follow.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "33,34,35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "33,34,35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "33,34,35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "33,34,35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Active leaf for employer Civil contributions, code 33.
        Call subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 33 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "33")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "33")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "33")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "33")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Inactive leaf for employer Civil contributions, code 34.
        Call subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 34 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "34")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "34")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "34")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "34")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Pensioner leaf for employer Civil contributions, code 35.
        Call subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 35 alone. It completes "33,34,35".
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "35")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Militar subgroup for employer contributions, codes 37 to 39. Code 36 falls between the
        ' two subgroups and is not requested here.
        Call subXLSImprimeCelula("Militar", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Union of the three Militar leaf rows below.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "37,38,39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "37,38,39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "37,38,39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "37,38,39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Active leaf for employer Militar contributions, code 37.
        Call subXLSImprimeCelula("Ativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 37 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "37")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "37")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "37")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "37")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Inactive leaf for employer Militar contributions, code 38.
        Call subXLSImprimeCelula("Inativo", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 38 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "38")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "38")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "38")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "38")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Pensioner leaf for employer Militar contributions, code 39.
        Call subXLSImprimeCelula("Pensionista", glfLinhaXLS, 4, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5, 0, False)

        ' Code 39 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "39")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' The installment row sits at subgroup level (column 3) with the single code 40 and no
        ' child rows. Its value counts in the employer-contributions group but not in either Civil
        ' or Militar subgroup.
        Call subXLSImprimeCelula("Em Regime de Parcelamento de Débitos", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Code 40 alone. It is the last member of the employer-contributions list.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for code 40.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "40")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Patrimonial revenue group. Its codes 42, 43 and 44 are split one per subgroup row below.
        ' Code 41 is not requested by this method.
        Call subXLSImprimeCelula("Receita Patrimonial", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Union of the three patrimonial subgroup rows that follow.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "42,43,44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "42,43,44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "42,43,44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "42,43,44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Real-estate revenue subgroup, code 42. It has no leaf rows, so it is the finest level
        ' for this code.
        Call subXLSImprimeCelula("Receitas Imobiliárias", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Code 42 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "42")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "42")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "42")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "42")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Securities revenue subgroup, code 43.
        Call subXLSImprimeCelula("Receitas de Valores Mobiliários", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Code 43 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "43")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "43")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "43")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "43")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Other patrimonial revenue subgroup, code 44. It completes "42,43,44".
        Call subXLSImprimeCelula("Outras Receitas Patrimoniais", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Code 44 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "44")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' The services row is at group level (column 2) but has the single code 45 and no
        ' children. Its value feeds (I) and the total directly.
        Call subXLSImprimeCelula("Receita de Serviços", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Code 45 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "45")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "45")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "45")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "45")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Another childless group row, for code 46. Like services, it contributes one code to (I)
        ' and the total.
        Call subXLSImprimeCelula("Receita de Aporte Periódico de Valores Predefinidos", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Code 46 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "46")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "46")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "46")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "46")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Other current revenues group. Its list "48,49" is the union of the two subgroup rows
        ' below. Code 47 is not requested.
        Call subXLSImprimeCelula("Outras Receitas Correntes", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Two codes, one for each child row.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "48,49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "48,49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "48,49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "48,49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Social security compensation subgroup, code 48.
        Call subXLSImprimeCelula("Compensação Previdenciária do RGPS para o RPPS", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Code 48 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "48")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "48")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "48")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "48")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Remaining current revenues subgroup, code 49. It is the last row counted in (I).
        Call subXLSImprimeCelula("Demais Receitas Correntes", glfLinhaXLS, 3, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5, 0, False)

        ' Code 49 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for code 49. The next row begins the capital section.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "49")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Section (II) starts again at column 1, like (I). Its list "51,52,53" does not overlap
        ' the (I) list. Code 50 is not requested.
        Call subXLSImprimeCelula("RECEITAS DE CAPITAL (II)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)

        ' Union of the three capital group rows below.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "51,52,53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "51,52,53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "51,52,53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for section (II).
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "51,52,53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Asset disposal group row, code 51.
        Call subXLSImprimeCelula("Alienação de Bens, Direitos e Ativos", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Code 51 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "51")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "51")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "51")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "51")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Loan amortization group row, code 52.
        Call subXLSImprimeCelula("Amortização de Empréstimos", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Code 52 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "52")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "52")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "52")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "52")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' Other capital revenues group row, code 53. It is the last data row before the total.
        Call subXLSImprimeCelula("Outras Receitas de Capital", glfLinhaXLS, 2, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5, 0, False)

        ' Code 53 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year value for code 53. After this row the only thing left is the grand total.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' The last data-row border. It follows the same columns 5 to 13 pattern as every row
        ' above.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, 13, XL_BORDAEXTERNA.xlSemBordas, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

        ' The total row label uses the same AzulMarinho color as the header. Its "(III)=(I+II)"
        ' wording matches the code list below, which is the (I) list followed by 51, 52 and 53.
        Call subXLSImprimeCelula("TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS (III)=(I+II)", glfLinhaXLS, 1, "E", glfFonteXLS, , , , enuIndiceCores.AzulMarinho)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, False)

        ' Twenty-three codes: the 20 from (I) plus the 3 from (II). The total is requested
        ' directly from these codes rather than built from the two printed section figures, so any
        ' edit to either section list must be repeated here.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53")
        ' Unlike the data rows, which pass no color, the total row's value cells pass AzulMarinho
        ' in the color position, matching the label.
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 6, "D", glfFonteXLS, , , , enuIndiceCores.AzulMarinho, , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 8, "D", glfFonteXLS, , , , enuIndiceCores.AzulMarinho, , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9, 0, False)

        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 10, "D", glfFonteXLS, , , , enuIndiceCores.AzulMarinho, , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11, 0, False)

        ' The prior-year grand total, the last figure the method prints.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "24,25,26,28,29,30,33,34,35,37,38,39,40,42,43,44,45,46,48,49,51,52,53")
        Call subXLSImprimeCelula((glfVlCalculo / glfValor), glfLinhaXLS, 12, "D", glfFonteXLS, , , , enuIndiceCores.AzulMarinho, , glfMascaraXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13, 0, False)
        ' Skips two rows instead of one, which leaves a blank row under the table. The cursor ends
        ' one row further on than a data row would leave it.
        Call subXLSPulaLinha(2, glfLinhaXLS)
        ' Because of the two-row skip, glfLinhaXLS - 2 reaches the totals row. Its border spans
        ' columns 1 to 13 with vertical outer lines, unlike data rows, which start at column 5
        ' with no outer lines.
        Call subXLSPoeBordas(glfLinhaXLS - 2, 1, glfLinhaXLS - 2, 13, XL_BORDAEXTERNA.xlBordaFinaVertical, , , XL_BORDAINTERNA.xlBordaFinaHorizontal)

    End Sub
End Class

' Writes the pension-fund expense block of a bimonthly fiscal report annex into the current Excel
' sheet, followed by its total row and the pension result row. A single routine prints three
' header rows, a fixed tree of expense rows, a grand total and a receipts-minus-expenses result.
' It moves down the sheet through the shared row cursor glfLinhaXLS, which each subXLSPulaLinha
' call advances. Every figure comes from funRetornaValorCalculado, which is given a data
' container, a field name and a list of codes, and is then divided by glfValor and formatted with
' glfMascaraXLS. When glfDtMesFinal is 12, two more columns (12 and 13) are added, and
' iDuplaColuna widens every border to match.
Imports SULibrary
Imports CP.Geral
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Prints the block starting at the row held in glfLinhaXLS and leaves the cursor two rows
    ''' below the result row. Expense figures are read from cDadosDespesa. cDadosReceita is read
    ''' only for the final result row. The class fields glfDtMesFinal, glfValor, glfMascaraXLS,
    ''' glfFonteXLS and glfLinhaXLS must already be set, because the layout and every printed number
    ''' depend on them.
    ''' </summary>
    Private Sub sub2017_PF_ImprimeQuadroDespesa(ByVal cDadosReceita As clsContainer, ByVal cDadosDespesa As clsContainer)
        ' Last sheet column the block uses. Every border call takes this as its right edge, so the
        ' grid always matches the number of value columns printed.
        Dim iDuplaColuna As Short

        ' A final month of 12 adds the two "not processed" columns 12 and 13, so the grid runs to
        ' 13. Any other month stops the grid at column 11, the liquidated prior-year column.
        If glfDtMesFinal = 12 Then
            iDuplaColuna = 13
        Else
            iDuplaColuna = 11
        End If

        'Imprime o quadro
        subXLSImprimeCelula("DESPESAS PREVIDENCIÁRIAS - RPPS", glfLinhaXLS, 1, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25, "C")
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS + 2, 5)

        ' Both columns 6 and 7 carry the same top caption; the second header row then tells them
        ' apart as initial and updated.
        subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSImprimeCelula("DOTAÇÃO", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)

        ' The committed caption covers two columns (8 and 9), which the year row later splits into
        ' current and prior year. The dash-dot outline sets the pair apart inside the header.
        subXLSImprimeCelula("DESPESAS EMPENHADAS", glfLinhaXLS, 8, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
        subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 9, XL_BORDAEXTERNA.XL_BORDAEXTERNA_TRACOPONTO)

        ' Same two-column layout as the committed caption, here for columns 10 and 11.
        subXLSImprimeCelula("DESPESAS LIQUIDADAS", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSAgrupaCelulas(glfLinhaXLS, 10, glfLinhaXLS, 11)
        subXLSPoeBordas(glfLinhaXLS, 10, glfLinhaXLS, 11, XL_BORDAEXTERNA.XL_BORDAEXTERNA_TRACOPONTO)

        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula("INSCRITAS EM RESTOS A", glfLinhaXLS, 12, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
        End If

        ' Moves to the second header row. Every later call that uses glfLinhaXLS now targets this
        ' new row.
        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSImprimeCelula("INICIAL", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSImprimeCelula("ATUALIZADA", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)

        ' Columns 8 to 11 all get the same "up to the bimester" subtitle; the years on the next
        ' row tell current from prior.
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 8, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 9, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)

        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSImprimeCelula("Até o Bimestre", glfLinhaXLS, 11, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)

        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula("PAGAR NÃO PROCESSADOS", glfLinhaXLS, 12, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
            subXLSPoeBordas(glfLinhaXLS, 12, glfLinhaXLS, 13, XL_BORDAEXTERNA.XL_BORDAEXTERNA_TRACOPONTO)

            subXLSAgrupaCelulas(glfLinhaXLS, 12, glfLinhaXLS, 13)
        End If

        ' Moves to the third header row, which holds the years.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Columns 6 and 7 get a blank shaded cell, so the shading stays unbroken where the
        ' appropriation columns have no year.
        subXLSImprimeCelula(" ", glfLinhaXLS, 6, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSImprimeCelula(" ", glfLinhaXLS, 7, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)

        ' The year comes from the movement date: column 8 shows year Y and column 9 shows Y - 1.
        ' Columns 10 and 11 follow the same pattern below.
        subXLSImprimeCelula(VariaveisGlobais.glbDtMovimento.Year, glfLinhaXLS, 8, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSImprimeCelula(VariaveisGlobais.glbDtMovimento.Year - 1, glfLinhaXLS, 9, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)

        subXLSImprimeCelula(VariaveisGlobais.glbDtMovimento.Year, glfLinhaXLS, 10, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        subXLSImprimeCelula(VariaveisGlobais.glbDtMovimento.Year - 1, glfLinhaXLS, 11, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)

        If glfDtMesFinal = 12 Then
            ' In the December layout, columns 12 and 13 show "Em Y" and "Em Y-1". The parentheses
            ' make the subtraction happen before the string is joined, so a movement year Y prints
            ' Y-1 as a number, not Y followed by "-1".
            subXLSImprimeCelula("Em " & VariaveisGlobais.glbDtMovimento.Year, glfLinhaXLS, 12, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
            subXLSImprimeCelula("Em " & (VariaveisGlobais.glbDtMovimento.Year - 1), glfLinhaXLS, 13, "C", glfFonteXLS, XL_ESTILO.XL_ESTILO_NONE, , Nothing, enuIndiceCores.Cinza25)
        End If

        ' Moves past the header. From here on the cursor points at the first data row, so
        ' glfLinhaXLS - 3 to glfLinhaXLS - 1 are the three header rows.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Draws one outer border round all three header rows, from column 1 to iDuplaColuna, with
        ' vertical lines between columns. It has to come after the cursor moves, because it counts
        ' back from the new row.
        subXLSPoeBordas(glfLinhaXLS - 3, 1, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SIMPLES, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' Top-level rows start their label in column 1, subgroups in column 2 and leaf rows in
        ' column 3. Each label is merged through column 5, so columns 6 onward always hold values.
        subXLSImprimeCelula("ADMINISTRAÇÃO (XI)", glfLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' The administration total passes both codes 175 and 176. Its two child rows below pass
        ' 175 and 176 one at a time, so the parent and its children read the same code set.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "175,176")
        ' Every value is divided by glfValor before printing: with glfValor set to 1000, a figure
        ' of 2,500,000 appears as 2,500. glfValor must not be zero.
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        ' Each row reads the same fixed field order: initial, updated, committed current,
        ' committed prior, liquidated current, liquidated prior. These go to columns 6 to 11 in
        ' that order.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "175,176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "175,176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "175,176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "175,176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "175,176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        ' The "not processed" fields are read and printed only in the December layout, which keeps
        ' the row as wide as the header built above.
        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "175,176")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "175,176")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        ' The cursor moves before the row's borders are drawn, so the next call uses glfLinhaXLS -
        ' 1 to reach the row just filled.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Adds vertical dividers from column 5 to the last column on the finished row, with no
        ' outer border. The same cursor-then-border pattern follows every data row below.
        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' Subgroup label, indented to column 2 and merged through column 5.
        subXLSImprimeCelula("Despesas Correntes", glfLinhaXLS, 2, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        ' The current-expense row passes code 175 alone.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "175")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "175")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "175")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "175")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "175")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "175")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "175")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "175")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        subXLSImprimeCelula("Despesas de Capital", glfLinhaXLS, 2, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        ' The capital-expense row passes code 176 alone; together with row 175 it makes up the
        ' administration row above.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "176")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "176")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "176")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' The pension group passes codes 179, 180, 181 and 187. These are the civil-benefit codes
        ' plus the other-expenses code used further down, not the military rows, which are never
        ' read.
        subXLSImprimeCelula("PREVIDÊNCIA (XII)", glfLinhaXLS, 1, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "179,180,181,187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "179,180,181,187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        subXLSImprimeCelula("Benefícios - Civil", glfLinhaXLS, 2, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        ' Civil benefits pass 179, 180 and 181, which are the three leaf rows that follow.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "179,180,181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "179,180,181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "179,180,181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "179,180,181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "179,180,181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "179,180,181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "179,180,181")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "179,180,181")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' Leaf row, indented to column 3; it passes code 179.
        subXLSImprimeCelula("Aposentadorias", glfLinhaXLS, 3, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "179")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "179")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "179")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "179")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "179")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "179")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "179")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "179")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' Civil pension leaf, passing code 180. It has the same label as the military pension row
        ' further down, but that row prints no data.
        subXLSImprimeCelula("Pensões", glfLinhaXLS, 3, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "180")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "180")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "180")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "180")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "180")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "180")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "180")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "180")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' Civil leaf for other benefits, passing code 181.
        subXLSImprimeCelula("Outros Benefícios Previdenciários", glfLinhaXLS, 3, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "181")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "181")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "181")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' The military subgroup and its three leaves read no data from either container. They
        ' print the same default value in every value column.
        subXLSImprimeCelula("Benefícios - Militar", glfLinhaXLS, 2, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 5)

        glfVlCalculo = Nothing
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        subXLSImprimeCelula("Reformas", glfLinhaXLS, 3, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        subXLSImprimeCelula("Pensões", glfLinhaXLS, 3, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        subXLSImprimeCelula("Outros Benefícios Previdenciários", glfLinhaXLS, 3, "E")
        subXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, 5)

        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' Subgroup label in column 2. Unlike the other label calls there is no merge call here, so
        ' only column 2 holds the text.
        subXLSImprimeCelula("Outras Despesas Previdenciárias", glfLinhaXLS, 2, "E")

        ' Passes code 187, the same code that the pension group total includes.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        ' Leaf row with the same code 187 and the same fields as its parent, so both rows show the
        ' same figures. Like its parent, it has no merge call.
        subXLSImprimeCelula("Compensação Previdenciária do RPPS para o RGPS", glfLinhaXLS, 3, "E")

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)

        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)

            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        subXLSPulaLinha(1, glfLinhaXLS)

        subXLSPoeBordas(glfLinhaXLS - 1, 5, glfLinhaXLS - 1, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)

        subXLSImprimeCelula("Demais Despesas Previdenciárias", glfLinhaXLS, 3, "E")

        glfVlCalculo = Nothing
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , , , glfMascaraXLS)
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , , , glfMascaraXLS)

        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , , , glfMascaraXLS)
        End If

        ' On the last detail row the borders are drawn before the cursor moves, so they use
        ' glfLinhaXLS itself and not glfLinhaXLS - 1.
        subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)
        ' A dash-dot outline across the full width of the last detail row separates the detail
        ' rows from the total that follows.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_TRACOPONTO)
        ' Moves to the total row with a one-row step, so the total sits right under the details
        ' with no gap.
        subXLSPulaLinha(1, glfLinhaXLS)


        'Imprime o quadro
        subXLSImprimeCelula("TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (XIII)=(XI+XII)", glfLinhaXLS, 1, "E", , , , , enuIndiceCores.Cinza25)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' The grand total passes the union of both groups' codes: 175, 176, 179, 180, 181 and 187.
        ' It is not added up from the printed rows, so it depends only on the container data.
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "175,176,179,180,181,187")
        ' The total cells pass the shading argument that the detail rows leave out, so the whole
        ' row keeps one fill.
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        ' The December-only columns of the total use the same union of codes as columns 6 to 11.
        If glfDtMesFinal = 12 Then
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAtual", "175,176,179,180,181,187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 12, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
            glfVlCalculo = funRetornaValorCalculado(cDadosDespesa, "vlNaoProcessadoAnterior", "175,176,179,180,181,187")
            subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 13, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        End If

        ' A dash-dot outline goes round the total row, with vertical dividers from column 5 to the
        ' last column, the same as on the detail rows.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_TRACOPONTO)
        subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)
        ' Skips two rows, which leaves one blank row between the total and the result row.
        subXLSPulaLinha(2, glfLinhaXLS)

        'Imprime o quadro
        subXLSImprimeCelula("RESULTADO PREVIDENCIÁRIO (XIV)=(X-XIII)", glfLinhaXLS, 1, "E", , , , , enuIndiceCores.Cinza25)
        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5)

        ' Receipts are read for a fixed list of codes. The initial revenue forecast minus the
        ' initial appropriation over the grand-total codes gives column 6.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaInicial", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159,161,162,163")
        ' The subtraction uses the same six codes as the total row above, so this column is the
        ' receipt figure minus what the total row shows in column 6 before scaling. For example,
        ' receipts of 1,000 and expenses of 800 give 200.
        glfVlCalculo -= funRetornaValorCalculado(cDadosDespesa, "vlDotacaoInicial", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 6, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)

        ' Column 7 pairs the updated revenue forecast with the updated appropriation.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaPrevistaAtualizada", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159,161,162,163")
        glfVlCalculo -= funRetornaValorCalculado(cDadosDespesa, "vlDotacaoAtualizada", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 7, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)

        ' Column 8 takes net collected receipts minus committed expenses for the current year.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159,161,162,163")
        glfVlCalculo -= funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAtual", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 8, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)

        ' Column 9 pairs the prior-year realized receipts with prior-year committed expenses.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159,161,162,163")
        glfVlCalculo -= funRetornaValorCalculado(cDadosDespesa, "vlDespesasEmpenhadasAnterior", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 9, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)

        ' Column 10 reads the same net collected receipts as column 8 but subtracts liquidated
        ' expenses. With receipts of 1,000, committed 800 and liquidated 750, columns 8 and 10
        ' show 200 and 250.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlReceitaArrecadadaLiquidaTotal", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159,161,162,163")
        glfVlCalculo -= funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAtual", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 10, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)

        ' Column 11 subtracts prior-year liquidated expenses from the same prior-year receipts
        ' used in column 9.
        glfVlCalculo = funRetornaValorCalculado(cDadosReceita, "vlRealizadoAnterior", "135,136,137,139,140,141,144,145,146,148,149,150,151,153,154,155,156,158,159,161,162,163")
        glfVlCalculo -= funRetornaValorCalculado(cDadosDespesa, "vlDespesasLiquidadasAnterior", "175,176,179,180,181,187")
        subXLSImprimeCelula(glfVlCalculo / CDec(glfValor), glfLinhaXLS, 11, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)

        ' No result is worked out for the "not processed" columns. Blank shaded cells are written
        ' there in the December layout so the fill and dividers still reach column 13.
        If glfDtMesFinal = 12 Then
            subXLSImprimeCelula(" ", glfLinhaXLS, 12, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
            subXLSImprimeCelula(" ", glfLinhaXLS, 13, "D", , , , , enuIndiceCores.Cinza25, , glfMascaraXLS)
        End If

        ' A plain outer border here, not the dash-dot one used on the total row, with vertical
        ' dividers from column 5 to the last column.
        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SIMPLES)
        subXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, iDuplaColuna, XL_BORDAEXTERNA.XL_BORDAEXTERNA_SEMBORDA, , , XL_BORDAINTERNA.XL_BORDAINTERNA_VERTICAL)
        ' Leaves the cursor two rows below the result row, so whatever is printed next starts
        ' after one blank row.
        subXLSPulaLinha(2, glfLinhaXLS)

    End Sub

End Class

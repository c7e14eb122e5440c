' Writes the headers, totals, detail rows and closing comments of a fiscal report annex in two
' outputs: a fixed-width text report built with supMontaLinha/supImprimeLinha, and a spreadsheet
' filled cell by cell through the subXLS routines. The methods share module-level state instead of
' parameters. glfLinhaXLS is the current spreadsheet row, and each routine advances it with
' subXLSPulaLinha after filling a row, so rows must be written in order. glfReceitaDespesa (1
' revenue, 2 expense) and whether glfDtMesFinal is 12 choose the column layout, and every amount
' is divided by glfMilhares before it is written.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO06

    ''' <summary>
    ''' Builds the text-report header: a title block printed only after a page break, then an
    ''' optional unit line and the column captions for revenue or expense.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        ' The title block is repeated only when the print library has just started a new page, so
        ' calling this mid-page adds only the unit line and column captions.
        If SULibrary.modSUPRINT.glbSaltouPagina Then

            'Primeira linha do cabeçalho
            Call supMontaLinha(glfLinha, "Orçamentos Fiscal e da Seguridade Social", glfIdDespesasPrimariasCorrentes, "E", 31)
            Call supImprimeLinha(glfLinha)
            'Segunda Linha do cabeçalho - Periodo Janeiro a Dezembro
            If Val(glfDtMesInicial) = Val(glfDtMesFinal) Then
                ' When the initial and final months match, a single month and year are shown.
                ' Otherwise the range runs from January and names the last two months as the
                ' bimestre; a final month of 4 gives a bimestre of months 3 and 4.
                Call supMontaLinha(glfLinha, UCase(Trim(funMesExtenso(Val(glfDtMesFinal)))) & "/" & Year(glbDtMovimento), glfIdContribuicoes, "E", 31)
            Else
                Call supMontaLinha(glfLinha, "JANEIRO a " & UCase(Trim(funMesExtenso(Val(glfDtMesFinal)))) & "/" & Year(glbDtMovimento) & " - Bimestre " & Trim(funMesExtenso(Val(glfDtMesFinal - 1))) & "-" & Trim(funMesExtenso(Val(glfDtMesFinal))), glfIdContribuicoes, "E", 31)
            End If

            Call supImprimeLinha(glfLinha)
            Call supImprimeLinha(glfLinha)
            Call supImprimeLinha(glfLinha)

            'Duas Ultimas Linhas
            Call supMontaLinha(glfLinha, "LRF, Art.53, inciso III - Anexo VI", glfIdDespesasDeCapital, "E", 1)

            ' Imprimir R$ ou R$ Milhares
            If glfChkMilharesValue = 1 Then
                ' The unit caption is placed at a different column in each branch so its right
                ' edge lines up whichever text is used.
                Call supMontaLinha(glfLinha, "R$ Milhares", 11, "E", 122)
            Else
                Call supMontaLinha(glfLinha, "R$", 2, "E", 131)
            End If

            Call supImprimeLinha(glfLinha)

        End If

        ' Exibição da unidade gestora e seu nome quando necessário
        If Val(glfCdUG) <> 9999 Then
            ' Any unit code other than 9999 gets a line with the unit's name; 9999 skips it.
            Call supMontaLinha(glfLinha, "Unidade Gestora: ", 17, "E", 1)
            Call supMontaLinha(glfLinha, glfDsUG, glfIdDespesasPrimariasCorrentes, "E", 19)
            Call supImprimeLinha(glfLinha)
        End If

        'Comeca imprimir caixa DESPESA/Previstas ou Peridodo/Anterior

        If glfReceitaDespesa = 1 Then
            ' Only values 1 and 2 of glfReceitaDespesa print column captions; any other value
            ' leaves the header without them.
            Call supMontaLinha(glfLinha, "PREVISÃO  ----------------------- RECEITAS REALIZADAS -----------------------", 77, "E", 56)
            Call supImprimeLinha(glfLinha)
            Call supMontaLinha(glfLinha, "RECEITAS FISCAIS                        ATUALIZADA            No Bimestre", 73, "E", 14)
            Call supMontaLinha(glfLinha, "Até o Bimestre/" & Year(glbDtMovimento), 19, "E", 91)
            ' The last caption compares with the same period of the year before the movement
            ' date's year.
            Call supMontaLinha(glfLinha, "Até o Bimestre/" & Year(glbDtMovimento) - 1, 19, "E", 113)
            Call supImprimeLinha(glfLinha)
        ElseIf glfReceitaDespesa = 2 Then
            Call supMontaLinha(glfLinha, "DOTACÃO  ----------------------- DESPESAS LIQUIDADAS -----------------------", 76, "E", 57)
            Call supImprimeLinha(glfLinha)
            Call supMontaLinha(glfLinha, "DESPESAS FISCAIS                        ATUALIZADA            No Bimestre", 73, "E", 14)
            Call supMontaLinha(glfLinha, "Até o Bimestre/" & Year(glbDtMovimento), 19, "E", 91)
            Call supMontaLinha(glfLinha, "Até o Bimestre/" & Year(glbDtMovimento) - 1, 19, "E", 113)
            Call supImprimeLinha(glfLinha)
        End If

    End Sub
    ''' <summary>
    ''' Writes up to three footer comment lines into the spreadsheet after glfNrSaltoLinhas blank
    ''' rows, unless the footer flag is "N".
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim idxDsComentario As Short

        If glfIdImprimeRodape <> "N" Then

            'Verifica se todas as linhas de comentario estao zeradas ou nao
            If Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "" Then
                ' When all three comments are blank, the method leaves before skipping any rows,
                ' so no empty gap is added to the sheet.
                Exit Sub
            End If

            Dim lngTamComent As Short
            Dim intLinhas As Short

            lngTamComent = VB6Methods.Len6(RTrim(glfDsComentario1))
            lngTamComent = If(lngTamComent > VB6Methods.Len6(RTrim(glfDsComentario2)), lngTamComent, VB6Methods.Len6(RTrim(glfDsComentario2)))
            lngTamComent = If(lngTamComent > VB6Methods.Len6(RTrim(glfDsComentario3)), lngTamComent, VB6Methods.Len6(RTrim(glfDsComentario3)))

            intLinhas = ((6 - Int(lngTamComent / 20)) * 10) + 1

            ' Blank separator rows come before the comments; a count of zero or less adds none.
            For idxDsComentario = 1 To glfNrSaltoLinhas
                Call subXLSPulaLinha(1, glfLinhaXLS)
            Next

            If Trim(glfDsComentario1) <> "" Then
                ' Each non-blank comment fills column 1, is merged across columns 1 to 7 and takes
                ' its own row. Blank comments are skipped without leaving an empty row.
                Call subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", 8)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                Call subXLSPulaLinha(1, glfLinhaXLS)
            End If

            If Trim(glfDsComentario2) <> "" Then
                Call subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", 8)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                Call subXLSPulaLinha(1, glfLinhaXLS)
            End If

            If Trim(glfDsComentario3) <> "" Then
                Call subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", 8)
                Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7)
                Call subXLSPulaLinha(1, glfLinhaXLS)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the total primary expense row in the older layout: budgeted amount in column 4,
    ''' bimester amount in column 5, then current and prior periods.
    ''' </summary>
    Private Sub ImprimeTotalDespesa()

        Call subXLSImprimeCelula("DESPESA PRIMÁRIA TOTAL(XVIII)=(X+XV+XVI+XVII)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
        Call subXLSImprimeCelula(glfVlTotalDespesaOrcada / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfVlTotalDespesaBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        ' In December the unprocessed amounts are added into the period totals, and each sum fills
        ' a pair of merged columns (6–7 and 8–9). In other months the current period goes in
        ' column 6 and the prior one in column 7.
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula((glfVlTotalDespesaPeriodo + glfVlTotalNaoProcAtu) / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
            Call subXLSImprimeCelula((glfVlTotalDespesaAnterior + glfVlTotalNaoProcAnt) / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
        Else
            Call subXLSImprimeCelula((glfVlTotalDespesaPeriodo) / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            If Val(glfDtMesFinal) = 12 Then
                Call subXLSImprimeCelula(glfVlTotalNaoProcAtu / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlTotalDespesaAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subXLSImprimeCelula(glfVlTotalNaoProcAnt / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Else
                Call subXLSImprimeCelula(glfVlTotalDespesaAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            End If
        End If

        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' The row is advanced first, so the border is drawn on glfLinhaXLS - 1, the row just
        ' written. It is 9 columns wide in December and 7 otherwise.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 9, 7), XL_BORDAEXTERNA.xlGrossa, -4138, 0, XL_BORDAINTERNA.xlDiagonalDireita, -4138)

    End Sub
    ''' <summary>
    ''' Writes the total expense row in the 2015 layout, with committed and settled amounts for the
    ''' current and prior period in columns 5 to 8.
    ''' </summary>
    Private Sub ImprimeTotalDespesa2015()

        Call subXLSImprimeCelula("DESPESA PRIMÁRIA TOTAL(XVIII)=(X+XV+XVI+XVII)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
        Call subXLSImprimeCelula(glfVlTotalDespesaOrcada / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfVlTotalDespesaEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfVlTotalDespesaEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfVlTotalDespesaLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        Call subXLSImprimeCelula(glfVlTotalDespesaLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        ' Only December adds the unprocessed amounts, in column 9 and in the column numbered by
        ' glfIdPessoalEncargosSociais, with diagonal borders from column 3 across them.
        If Val(glfDtMesFinal) = 12 Then
            Call subXLSImprimeCelula(glfVlTotalNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            Call subXLSImprimeCelula(glfVlTotalNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, glfIdPessoalEncargosSociais, , , , XL_BORDAINTERNA.xlDiagonalDireita, -4138)
        End If

        Call subXLSPulaLinha(1, glfLinhaXLS)
        ' The outer border's last column follows the same December rule as the cells, so it covers
        ' exactly the columns that were filled.
        Call subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, glfIdPessoalEncargosSociais, 8), XL_BORDAEXTERNA.xlGrossa, -4138, 0, XL_BORDAINTERNA.xlDiagonalDireita, -4138)

    End Sub
    ''' <summary>
    ''' Writes the total primary revenue row. There are four amount columns only for years before
    ''' 2015 when glfGeracaoRelatorio is set, and three columns otherwise.
    ''' </summary>
    Private Sub ImprimeTotalReceita()

        'Total da Receita

        Call subXLSImprimeCelula("RECEITA PRIMÁRIA TOTAL(VII)=(I+VI)", glfLinhaXLS, 1, "E", glfFonteXLS)
        Call subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)

        If glbExercicio < 2015 And glfGeracaoRelatorio Then

            Call subXLSImprimeCelula(glfVlTotalReceitaPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlTotalReceitaBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlTotalReceitaPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlTotalReceitaAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            ' Unlike the expense totals, the border is drawn before the row advances, so it
            ' targets glfLinhaXLS itself.
            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 7, XL_BORDAEXTERNA.xlGrossa, -4138, 0, XL_BORDAINTERNA.xlDiagonalDireita, -4138)

        Else

            Call subXLSImprimeCelula(glfVlTotalReceitaPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlTotalReceitaPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subXLSImprimeCelula(glfVlTotalReceitaAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            ' The three-column layout has no bimester amount, so period and prior values move into
            ' columns 5 and 6.
            Call subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6, XL_BORDAEXTERNA.xlGrossa, -4138, 0, XL_BORDAINTERNA.xlDiagonalDireita, -4138)

        End If
        Call subXLSPulaLinha(1, glfLinhaXLS)

    End Sub
    ''' <summary>
    ''' Writes one detail row in the 2015 layout, then starts a new page with a fresh header when
    ''' the next rows would not fit.
    ''' </summary>
    Private Sub ImprimeDetalheXLS2015()

        'Imprimir valor previsto
        Call subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        'verifica se e receita ou despesa

        If glfReceitaDespesa = 2 Then

            'Imprimir valor empenhado Periodo
            Call subXLSImprimeCelula(glfvlEmpenhadoPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            'Imprimir valor empenhado Anterior
            Call subXLSImprimeCelula(glfvlEmpenhadoAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            'Imprimir valor lliquidado Periodo
            Call subXLSImprimeCelula(glfvlLiquidadoPeriodo / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            'Imprimir valor Liquidado Anterior
            Call subXLSImprimeCelula(glfvlLiquidadoAnterior / glfMilhares, glfLinhaXLS, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            ' Before December the diagonal border covers columns 3 to 8. In December the branch
            ' below draws one wider border instead, so the two never both apply.
            If Val(glfDtMesFinal) < 12 Then
                Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 8, , , , XL_BORDAINTERNA.xlDiagonalDireita, -4138)
            End If

        End If
        ' Revenue rows get their period and prior amounts in columns 5 and 6. December expense
        ' rows get the unprocessed amounts. Expense rows in other months get nothing more here.
        If glfReceitaDespesa = 2 And Val(glfDtMesFinal) = 12 Then

            'Imprimir valor Não Processado Atual
            Call subXLSImprimeCelula(glfVlNaoProcAtu / glfMilhares, glfLinhaXLS, 9, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            'Imprimir valor Não Processado Anterior
            Call subXLSImprimeCelula(glfVlNaoProcAnt / glfMilhares, glfLinhaXLS, glfIdPessoalEncargosSociais, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, glfIdPessoalEncargosSociais, , , , XL_BORDAINTERNA.xlDiagonalDireita, -4138)

        ElseIf glfReceitaDespesa = 1 Then
            Call subXLSImprimeCelula(glfVlPeriodo / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            'Imprimir valor Anterior
            Call subXLSImprimeCelula(glfVlAnterior / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            Call subXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 6, , , , XL_BORDAINTERNA.xlDiagonalDireita, -4138)
        End If

        Call subXLSPulaLinha(1, glfLinhaXLS)

        ' Both values are page indexes: the current row and the row three ahead are each divided
        ' by the rows per page and truncated. With 50 rows per page, row 48 gives 0 and 51 gives
        ' 1.
        glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
        glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)

        ' Any nonzero difference counts as True, so a page break and a new spreadsheet header
        ' happen whenever the next three rows would cross into another page. Row 40 with 50 rows
        ' per page gives 0 and 0, so no break.
        If glfLinhaProxXLS - glfLinhaAtualXLS Then
            Call subXLSNovaPagina(glfLinhaXLS)
            Call ImprimeCabecalhoXLS2015()
        End If

    End Sub
End Class

' Adds three sections to an Excel summary report. Each section runs another report class (Anexo
' 02, 09 or 03), reads totals from it, and writes a title row and value rows, with merges and
' borders, at the shared row cursor locLinXLS. Each section moves that cursor down with
' subXLSPulaLinha, so the sheet layout follows the order in which the functions are called. Values
' are divided by the shared locMilhares field and formatted with the shared locMascara field.
' glbExercicio chooses the layout: before 2015 there are two value columns (4–5 and 6–7); from
' 2015 on there is one merged column (4–7).
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUPRINT


Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Writes the expenses by function/subfunction block. It returns -1 on every path and does not
    ''' check glbRelatorioCancelado, unlike the other two sections here.
    ''' </summary>
    Private Function funFuncaoSubfuncao() As Short

        Dim clsRREOAnexo02 As CP.clsSICONFI_RREO_ANEXO02
        clsRREOAnexo02 = New clsSICONFI_RREO_ANEXO02

        Dim locDespesaEmpbimestre As Decimal
        Dim locDespesaLiqBimestre As Decimal

        ' Anexo 02 is generated for the period from glfDtMesInicial to glfDtMesFinal, and its
        ' totals are used only from 2015 onward. The pre-2015 branches print the class fields
        ' locTotalEmpenhadoBim, locTotalEmpenhadoAno, locTotalLiquidadoBim and
        ' locTotalLiquidadoAno instead, and this method only reads those fields.
        clsRREOAnexo02.GerarRelatorio(glfCdRelatorio, 9999, "", glfDtMesInicial, glfDtMesFinal, "", 0, "", False, Nothing, Nothing)

        locDespesaEmpbimestre = clsRREOAnexo02.ObterValorTotalDespesaEmpenhadaAteBimestre
        locDespesaLiqBimestre = clsRREOAnexo02.ObterValorTotalDespesaLiquidadaAteBimestre

        ' Borders are drawn on the row the cursor is on before it advances, so they fall on the
        ' last row written before this block starts.
        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, , 0, 0)

        subXLSPulaLinha(1, locLinXLS)
        subXLSImprimeCelula("DESPESAS POR FUNÇÃO/SUBFUNÇÃO", locLinXLS, 1, "C", 8, XL_ESTILO.XLNENHUM, , , enuIndiceCores.XLCinza)
        subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

        ' Before 2015 the header has separate "No bimestre" and "Até o bimestre" columns, each
        ' merged over two cells. From 2015 the caption goes into column 6 and columns 4–7 are
        ' merged into one value area.
        If glbExercicio < 2015 Then
            subXLSImprimeCelula("No bimestre", locLinXLS, 4, "C", 8)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
            subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8)
            subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
        Else
            subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, , , , enuIndiceCores.XLCinza)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
        End If

        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138)

        subXLSPulaLinha(1, locLinXLS)
        subXLSImprimeCelula("Despesas Empenhadas", locLinXLS, 1, "E", 8, , , , , , , , , , "170")

        If glbExercicio < 2015 Then
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
            ' Dividing by locMilhares scales each amount for display. For example, if locMilhares
            ' is 1000, a total of 2,500,000 prints as 2500 under locMascara.
            subXLSImprimeCelula(locTotalEmpenhadoBim / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.value, locMascara)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
            subXLSImprimeCelula(locTotalEmpenhadoAno / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
            subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
        Else
            ' From 2015 the committed amount comes from Anexo 02's cumulative total and is written
            ' into column 6 before columns 4–7 are merged.
            subXLSImprimeCelula(locDespesaEmpbimestre / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
        End If

        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7)

        subXLSPulaLinha(1, locLinXLS)

        ' VB.Val turns the final month text into a number, so "06" gives 6 and takes this branch,
        ' which writes a single liquidated row. Only month 12, with a movement year after 2006,
        ' reaches the Else branch, where the year-end breakdown is written. Because this is Or and
        ' not OrElse, both conditions are always evaluated.
        If VB.Val(glfDtMesFinal) < 12 Or GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento.Year <= 2006 Then

            subXLSImprimeCelula("Despesas Liquidadas", locLinXLS, 1, "E", 8, , , , , , , , , , "180")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

            If glbExercicio < 2015 Then

                subXLSImprimeCelula(locTotalLiquidadoBim / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
                subXLSImprimeCelula(locTotalLiquidadoAno / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            Else
                subXLSImprimeCelula(locDespesaLiqBimestre / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

            End If

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138)

            subXLSPulaLinha(1, locLinXLS)
        Else
            ' Up to 2016, the year-end layout first prints "Despesas Executadas" as liquidated
            ' plus unprocessed payables. For example, 800 + 200 shows 1000 before scaling. The
            ' next rows show the two parts indented from column 2. From 2017 only a "Despesas
            ' Liquidadas" row is printed.
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("Despesas Executadas", locLinXLS, 1, "E", 8)
                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

                If glbExercicio < 2015 Then

                    subXLSImprimeCelula(locTotalLiquidadoBim / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                    subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
                    subXLSImprimeCelula((locTotalLiquidadoAno + locTotalNaoProcessado) / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                    subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

                Else
                    ' This row exists only for 2015 and 2016, because the enclosing condition is
                    ' glbExercicio <= 2016 and this branch needs 2015 or later. It adds the last
                    ' argument "130" that the pre-2015 call does not pass.
                    subXLSImprimeCelula((locTotalLiquidadoAno + locTotalNaoProcessado) / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara, , , "130")
                    subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                End If

                ' In the breakdown rows, borders start at column 3, not column 1, so the indented
                ' sub-rows are framed apart from the label column.
                supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7)

                subXLSPulaLinha(1, locLinXLS)
            End If


            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("Liquidadas", locLinXLS, 2, "E", 8, , , , , , , , , , "190")

            Else
                subXLSImprimeCelula("Despesas Liquidadas", locLinXLS, 1, "E", 8, , , , , , , , , , "180")
                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

            End If

            ' This merge runs in both branches. From 2017 it applies to cells that were already
            ' merged across 1–3 just above.
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)


            If glbExercicio < 2015 Then
                subXLSImprimeCelula(locTotalLiquidadoBim / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
                subXLSImprimeCelula(locTotalLiquidadoAno / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else
                ' From 2015 the liquidated value is Anexo 02's cumulative total, while earlier
                ' years use the class fields. So the same row label can show different sources
                ' depending on glbExercicio.
                subXLSImprimeCelula(locDespesaLiqBimestre / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
            End If

            supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7)

            subXLSPulaLinha(1, locLinXLS)

            ' The unprocessed payables sub-row appears only up to 2016, matching the "Despesas
            ' Executadas" total that it helps make up.
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("Inscritas em Restos a Pagar Não Processados", locLinXLS, 2, "E", 8, , , , , , , , , , "200")
                subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3)

                If glbExercicio < 2015 Then
                    subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
                    subXLSImprimeCelula(locTotalNaoProcessado / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                    subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
                Else
                    subXLSImprimeCelula(locTotalNaoProcessado / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                    subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
                End If

                supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7)

                subXLSPulaLinha(1, locLinXLS)
            End If

            ' This closing border is drawn only at the end of the year-end branch. The single-row
            ' branch draws its own border before advancing.
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138, , 0, 0)


        End If

        funFuncaoSubfuncao = -1

    End Function

    ''' <summary>
    ''' Writes the credit operations versus capital expenditure block. It returns 0 if the report
    ''' was cancelled and -1 once the rows are written. Anexo 09 is still generated and its values
    ''' read even when the report is cancelled; only the output is skipped.
    ''' </summary>
    Private Function funOperacaoCredito() As Short

        Dim locReceitasOperCreditoNaoRealizado As Decimal
        Dim locReceitasOperCreditoAteBim As Decimal
        Dim locDespesaCapEmpNaoRealizado As Decimal
        Dim locDespesaCapEmpAteBim As Decimal

        Dim clsRREOAnexo09 As CP.clsSICONFI_RREO_ANEXO09
        clsRREOAnexo09 = New clsSICONFI_RREO_ANEXO09

        funOperacaoCredito = 0

        ' The containers must be built before GerarRelatorio, because clsReceitasAnexo09 and
        ' clsDespesasAnexo09 are passed to it and filled with the data that the Obter* getters
        ' below read.
        subMontaContainer_RREO_Anexo09()

        clsRREOAnexo09.GerarRelatorio(glfDtMesFinal, "CONSOLIDADO", 9999, False, 587, False, clsReceitasAnexo09, clsDespesasAnexo09, 0, "", "", "", "", Nothing)

        locReceitasOperCreditoNaoRealizado = clsRREOAnexo09.ObterValorReceitasOperacoesCreditoNaoRealizado
        locReceitasOperCreditoAteBim = clsRREOAnexo09.ObterValorReceitasOperacoesCreditoAteBim

        locDespesaCapEmpNaoRealizado = clsRREOAnexo09.ObterValorDespesaCapitalLiquidaNaoRealizado
        locDespesaCapEmpAteBim = clsRREOAnexo09.ObterValorDespesaCapitalLiquidaAteBim


        ' The cancel flag is checked only after Anexo 09 has run, so a cancellation raised during
        ' that generation also suppresses this block.
        If Not glbRelatorioCancelado Then

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, , 0, 0)

            subXLSPulaLinha(1, locLinXLS)
            subXLSImprimeCelula("RECEITAS DE OPERAÇÕES DE CRÉDITO E DESPESAS DE CAPITAL", locLinXLS, 1, "C", glfFonteDiferente, , , , enuIndiceCores.XLCinza)
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

            subXLSImprimeCelula("Valor apurado até o bimestre", locLinXLS, 4, "C", 8, , , , enuIndiceCores.XLCinza)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)

            ' The caption for the second column depends on the movement date's year, not on
            ' glbExercicio. From 2010 it reads "Saldo Não Realizado"; earlier years read "Saldo a
            ' realizar".
            If GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento.Year >= 2010 Then
                subXLSImprimeCelula("Saldo Não Realizado", locLinXLS, 6, "C", 8, , , , enuIndiceCores.XLCinza)
            Else
                subXLSImprimeCelula("Saldo a realizar", locLinXLS, 6, "C", 8, , , , enuIndiceCores.XLCinza)
            End If

            subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138)

            subXLSPulaLinha(1, locLinXLS)
            subXLSImprimeCelula("Receitas de Operações de Crédito", locLinXLS, 1, "E", 8, , , , , , , , , , "700")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
            subXLSImprimeCelula(locReceitasOperCreditoAteBim / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.value, locMascara)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
            subXLSImprimeCelula(locReceitasOperCreditoNaoRealizado / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
            subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 4, -4138)

            subXLSPulaLinha(1, locLinXLS)
            subXLSImprimeCelula("Despesa de Capital Líquida", locLinXLS, 1, "E", 8, , , , , , , , , , "710")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
            subXLSImprimeCelula(locDespesaCapEmpAteBim / locMilhares, locLinXLS, 4, "D", 8, , , , , , XL_FORMATO.value, locMascara)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5)
            subXLSImprimeCelula(locDespesaCapEmpNaoRealizado / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
            subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            ' The last row uses subXLSPoeBordas with the internal border option, instead of the
            ' supXLSPoeBordas calls used on the earlier rows of this block.
            subXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, , , , XL_BORDAINTERNA.value)
            subXLSPulaLinha(1, locLinXLS)

            funOperacaoCredito = -1

        End If
    End Function

    ''' <summary>
    ''' Writes the net current revenue (RCL) block from Anexo 03. It returns 0 if the report was
    ''' cancelled, otherwise -1.
    ''' </summary>
    Private Function funReceitaCorrenteLiquida() As Short

        Dim clsRREOAnexo03 As CP.clsSICONFI_RREO_ANEXO03
        clsRREOAnexo03 = New clsSICONFI_RREO_ANEXO03

        Dim locValorAteBim As Decimal = 0
        Dim locTotalReceitaRclV As Decimal = 0
        Dim locTotalReceitaRclVII As Decimal = 0

        funReceitaCorrenteLiquida = 0

        subMontaContainer_RREO_Anexo03()
        ' Both the Anexo 03 containers and the RCL divergence container are set up first, because
        ' all three are passed to the report call below and filled by it.
        subInicializaContainerDivergenciaRCL()

        ' From 2018 the _2018 generator is used and receives glfGeracaoRelatorio. Earlier years
        ' call GerarRelatorio with False in that position.
        If glbExercicio >= 2018 Then
            clsRREOAnexo03.GerarRelatorio_2018(587, 9999, "CONSOLIDADO", glfDtMesFinal, 0, "", glfUGRPPS, "", 0, glfGeracaoRelatorio, clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, clsDivergenciasRCL)
        Else
            clsRREOAnexo03.GerarRelatorio(587, 9999, "CONSOLIDADO", glfDtMesFinal, 0, "", glfUGRPPS, "", 0, False, clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, clsDivergenciasRCL)
        End If

        locValorAteBim = clsRREOAnexo03.ObterValorReceitaAteBimestre

        If Not glbRelatorioCancelado Then

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, , 0, 0)

            subXLSPulaLinha(1, locLinXLS)
            subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL", locLinXLS, 1, "C", 8, , , , enuIndiceCores.XLCinza)

            ' Before 2015 the label spans columns 1–5 and the value spans 6–7. Later years use a
            ' 1–3 label and a merged 4–7 value area, matching the other two blocks.
            If glbExercicio < 2015 Then
                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 5)
                subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, , , , enuIndiceCores.XLCinza)
                subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)

            Else
                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)
                ' The "Até o bimestre" caption appears only from 2017. For 2015 and 2016 a single
                ' blank is written so that the header cell still gets the gray fill.
                If glbExercicio >= 2017 Then
                    subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, , , , enuIndiceCores.XLCinza)
                Else
                    subXLSImprimeCelula(" ", locLinXLS, 6, "C", 8, , , , enuIndiceCores.XLCinza)
                End If


                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
            End If
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138)

            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Receita Corrente Líquida", locLinXLS, 1, "E", 8, , , , , , , , , , "210")

            If glbExercicio < 2015 Then
                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 5)
                subXLSImprimeCelula(locValorAteBim / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7)
            Else
                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

                subXLSImprimeCelula(locValorAteBim / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)
            End If

            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138)

            subXLSPulaLinha(1, locLinXLS)

            ' From 2020 two adjusted RCL rows follow the main value: the total for debt limits and
            ' the total for personnel expense limits. Both are read from the Anexo 03 instance
            ' that was already generated, so no second run is needed.
            If glbExercicio > 2019 Then 'ajustes RCL 19/08/21
                locTotalReceitaRclV = clsRREOAnexo03.ObterTotalReceita_RCL_V
                locTotalReceitaRclVII = clsRREOAnexo03.ObterTotalReceita_RCL_VII

                subXLSImprimeCelula("Receita Corrente Líquida Ajustada para Cálculo dos Limites de Endividamento", locLinXLS, 1, "E", 8, , , , , , , , , , "220")

                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

                subXLSImprimeCelula(locTotalReceitaRclV / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138)

                subXLSPulaLinha(1, locLinXLS)

                subXLSImprimeCelula("Receita Corrente Líquida Ajustada para Cálculo dos Limites da Despesa com Pessoal", locLinXLS, 1, "E", 8, , , , , , , , , , "230")

                subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3)

                subXLSImprimeCelula(locTotalReceitaRclVII / locMilhares, locLinXLS, 6, "D", 8, , , , , , XL_FORMATO.value, locMascara)
                subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7)

                supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8, -4138)

                subXLSPulaLinha(1, locLinXLS)
            End If

            ' -1 is set only inside the not-cancelled branch, so callers can tell a written block
            ' from a cancelled one.
            funReceitaCorrenteLiquida = -1

        End If
    End Function

End Class

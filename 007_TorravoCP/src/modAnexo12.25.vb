' Builds the worksheet table of unprocessed amounts left to pay, one line per expense category,
' followed by an optional intra-budget line and a grand total line. The routine works through
' module-level state: loccdCategoria and the parallel loc*Executivo arrays supply each line's
' amounts, locLinhaXLS is the write cursor that the subXLS* helpers advance, and locValor scales
' every printed amount. The two group heading rows are written first with only their labels, and
' their totals are filled in after the loop. When XML generation is active, the same group totals
' are also stored in glfCRestos.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports SULibrary.TipoCollection
Imports System.Math

Partial Public Module modAnexo12

    ''' <summary>
    ''' Writes the header through CabecalhoNaoProcessados, then the category lines and subtotals.
    ''' Every printed amount is divided by locValor, so locValor must be nonzero or the Decimal
    ''' division throws.
    ''' </summary>
    Private Sub ImprimeRPNaoProcessados()

        ' Becomes True once the "Despesas de Capital (II)" heading has been written, so that
        ' heading appears only once per call.
        Dim locAdicionaLinha As Boolean
        ' Row of the "Despesas Correntes (I)" heading. Its amount cells stay blank until the
        ' totals step near the end.
        Dim locLinhaIIIXLS As Integer
        ' Row of the "Despesas de Capital (II)" heading, filled the same way. It keeps its default
        ' of 0 when no category above 33 occurs.
        Dim locLinhaIVXLS As Integer
        Dim locContadorAux As Integer
        'Ini 147629
        Dim locGrupoRestosProcessados(9) As Decimal
        Dim locGrupoRestosNaoProcessados(9) As Decimal
        Dim locGrupoGeral As Decimal
        ' Balance of the intra-budget line, computed by the same formula as column 9 of the
        ' category lines.
        Dim locAntBruto As Decimal
        'fim 147629
        Dim locDespesasCorrentes As String = ""
        Dim locJurosEncargos As String = ""
        Dim locOutrasDespesasCorrentes As String = ""
        Dim locInvestimentos As String = ""
        Dim locInversaoFinanceira As String = ""
        Dim locAmortizacao As String = ""
        Dim locLabelLinha As String = ""

        'Ini145781
        locTotalExecutivo(1) = 0
        ' locTotalExecutivo is module-level and so keeps its values between calls, which is why
        ' every slot from 1 to 9 is zeroed here before summing. Slot 0 of the arrays is never
        ' used.
        locGrupoRestosProcessados(1) = 0
        locGrupoRestosNaoProcessados(1) = 0
        locTotalExecutivo(2) = 0
        locGrupoRestosProcessados(2) = 0
        locGrupoRestosNaoProcessados(2) = 0
        locTotalExecutivo(3) = 0
        locGrupoRestosProcessados(3) = 0
        locGrupoRestosNaoProcessados(3) = 0
        locTotalExecutivo(4) = 0
        locGrupoRestosProcessados(4) = 0
        locGrupoRestosNaoProcessados(4) = 0
        locTotalExecutivo(5) = 0
        locGrupoRestosProcessados(5) = 0
        locGrupoRestosNaoProcessados(5) = 0
        locTotalExecutivo(6) = 0
        locGrupoRestosProcessados(6) = 0
        locGrupoRestosNaoProcessados(6) = 0
        locTotalExecutivo(7) = 0
        locGrupoRestosProcessados(7) = 0
        locGrupoRestosNaoProcessados(7) = 0
        locTotalExecutivo(8) = 0
        locGrupoRestosProcessados(8) = 0
        locGrupoRestosNaoProcessados(8) = 0
        locTotalExecutivo(9) = 0
        locGrupoRestosProcessados(9) = 0
        locGrupoRestosNaoProcessados(9) = 0
        ' Last column of the table. The heading and total borders span columns 1 through this
        ' value.
        locnrColunaFinal = 9
        'Fim145781

        CabecalhoNaoProcessados()

        ' Chooses the XML table tag. Whether unprocessed amounts get their own table or share one
        ' with processed amounts depends on glfSeparaQuadrosRestosProcENaoProc.
        If glfSeparaQuadrosRestosProcENaoProc Then
            glfQuadroXML = enumQuadrosAnexo12.ExecucaoDeRestosAPagarNaoProcessados
        Else
            glfQuadroXML = enumQuadrosAnexo12.ExecucaoRestosAPagarNaoProcessadosEProcessados
        End If

        ' Label of group I, written before any category line. Its amounts are written into this
        ' row later, through locLinhaIIIXLS.
        subXLSImprimeCelula("Despesas Correntes (I)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0)

        locLinhaIIIXLS = locLinhaXLS

        ' Merges columns 1–3 so the label occupies the description area. Amount columns start at
        ' 4.
        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        ' Borders are drawn on the current row before the cursor moves, so they frame the heading
        ' row itself.
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, locnrColunaFinal, XL_BORDAEXTERNA.Continua, 2, 0, XL_BORDAINTERNA.Continua, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

        ' Moves the cursor to the next row, where the first category line will go.
        subXLSPulaLinha(1, locLinhaXLS)

        'Fim - 99416 - 99416

        locAdicionaLinha = False

        ' Scans every slot of the category arrays. A slot whose category is 0 or below is empty
        ' and produces neither a line nor totals.
        For locContador = 1 To 60
            If loccdCategoria(locContador) > 0 Then

                'Ini 99416 - 99416
                If loccdCategoria(locContador) > 33 And locAdicionaLinha = False Then
                    ' The capital heading is inserted just before the first category above 33.
                    ' This relies on the categories arriving in ascending order. A category of 33
                    ' or below that came later would be printed under this heading, although it
                    ' would still be summed into group I.
                    subXLSImprimeCelula("Despesas de Capital (II)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0)

                    locLinhaIVXLS = locLinhaXLS

                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

                    subXLSPulaLinha(1, locLinhaXLS)
                    ' The cursor has already moved on, so the border is applied to the heading row
                    ' at locLinhaXLS - 1.
                    subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, locnrColunaFinal, XL_BORDAEXTERNA.Continua, 2, 0, XL_BORDAINTERNA.Continua, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

                    locAdicionaLinha = True
                End If
                'Fim - 99416 - 99416

                If glfRetornaNivelNoSQL Then
                    ' With glfRetornaNivelNoSQL set, the label cells hold fixed key strings
                    ' instead of the Portuguese descriptions.
                    locDespesasCorrentes = "NaoProcesPessoalEncarSociais"
                    locJurosEncargos = "NaoProcesJurosEncarDividas"
                    locOutrasDespesasCorrentes = "NaoProcesOutrasDespCorrentes"
                    locInvestimentos = "NaoProcesInvestimentos"
                    locInversaoFinanceira = "NaoProcesInverFinanceira"
                    locAmortizacao = "NaoProcesAmortizaDivida"
                Else
                    locDespesasCorrentes = "Pessoal e Encargos Sociais"
                    locJurosEncargos = "Juros e Encargos da Dívida"
                    locOutrasDespesasCorrentes = "Outras Despesas Correntes"
                    locInvestimentos = "Investimentos"
                    locInversaoFinanceira = "Inversões Financeiras"
                    locAmortizacao = "Amortização da Dívida"
                End If

                ' Only categories 31, 32, 33, 44, 45 and 46 get a label. Any other positive
                ' category still prints its amounts and counts toward the grand total, but it has
                ' a blank description.
                Select Case loccdCategoria(locContador)
                    Case 31
                        subXLSImprimeCelula(locDespesasCorrentes, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 2)
                    Case 32
                        subXLSImprimeCelula(locJurosEncargos, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 2)
                    Case 33
                        subXLSImprimeCelula(locOutrasDespesasCorrentes, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 2)
                    Case 44
                        subXLSImprimeCelula(locInvestimentos, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 2)
                    Case 45
                        subXLSImprimeCelula(locInversaoFinanceira, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 2)
                    Case 46
                        subXLSImprimeCelula(locAmortizacao, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 2)
                End Select

                'Ini 99416 - 99416
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

                ' Column layout of a category line: 4 inscribed in earlier years, 5 inscribed, 6
                ' liquidated, 7 paid, 8 cancelled, and 9 the balance.
                subXLSImprimeCelula(locVlInscrAntExecutivo(locContador) / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(locVlInscrExecutivo(locContador) / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(locvlLiquidadoExecutivo(locContador) / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(locVlProcPagExecutivoNProc(locContador) / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula(locVlCancelExecutivo(locContador) / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
                'fim 99416 - 99416

                'Ini 149133
                If glbExercicio = 2017 Or glbExercicio = 2018 Then
                    ' For exercises 2017 and 2018, the balance subtracts the liquidated amount
                    ' instead of the paid amount. Example: earlier 100, inscribed 50, liquidated
                    ' 30, paid 20, cancelled 10 gives 100+50-30-10 = 110 here, and 120 in the
                    ' other branch.
                    subXLSImprimeCelula((locVlInscrAntExecutivo(locContador) + locVlInscrExecutivo(locContador) - locvlLiquidadoExecutivo(locContador) - locVlCancelExecutivo(locContador)) / locValor, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
                Else
                    ' Balance for all other exercises: earlier plus inscribed, minus paid and
                    ' cancelled.
                    subXLSImprimeCelula((locVlInscrAntExecutivo(locContador) + locVlInscrExecutivo(locContador) - locVlProcPagExecutivoNProc(locContador) - locVlCancelExecutivo(locContador)) / locValor, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
                End If

                'Linha totalizadora (AC e RC) - somadas no último nivel (Natureza de Despesa)
                subXLSPulaLinha(1, locLinhaXLS)
                ' The line was already advanced past, so the border goes on the row just written,
                ' columns 1 to 9.
                subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 9, XL_BORDAEXTERNA.Continua, 2, 0, XL_BORDAINTERNA.Continua, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)
                'Fim - 99416 - 99416


                If loccdCategoria(locContador) = 31 Or loccdCategoria(locContador) = 32 Or loccdCategoria(locContador) = 33 Then
                    locGrupoRestosProcessados(1) += locVlExercAntExecutivo(locContador)
                    locGrupoRestosProcessados(2) += locVlExercRefExecutivo(locContador)
                    locGrupoRestosProcessados(3) += locVlCancelProcExecutivo(locContador)
                    locGrupoRestosProcessados(4) += locVlProcPagExecutivo(locContador)
                    locGrupoRestosProcessados(5) += locVlInscrExecutivo(locContador)
                    locGrupoRestosProcessados(6) += locVlCancelExecutivo(locContador)
                    locGrupoRestosProcessados(7) += locVlProcPagExecutivoNProc(locContador)
                    locGrupoRestosProcessados(8) += locVlInscrAntExecutivo(locContador)
                    locGrupoRestosProcessados(9) += locvlLiquidadoExecutivo(locContador)

                End If

                ' Categories 44–46 feed the group II subtotal that is later written into the row
                ' at locLinhaIVXLS.
                If loccdCategoria(locContador) = 44 Or loccdCategoria(locContador) = 45 Or loccdCategoria(locContador) = 46 Then
                    locGrupoRestosNaoProcessados(1) += locVlExercAntExecutivo(locContador)
                    locGrupoRestosNaoProcessados(2) += locVlExercRefExecutivo(locContador)
                    locGrupoRestosNaoProcessados(3) += locVlCancelProcExecutivo(locContador)
                    locGrupoRestosNaoProcessados(4) += locVlProcPagExecutivo(locContador)
                    locGrupoRestosNaoProcessados(5) += locVlInscrExecutivo(locContador)
                    locGrupoRestosNaoProcessados(6) += locVlCancelExecutivo(locContador)
                    locGrupoRestosNaoProcessados(7) += locVlProcPagExecutivoNProc(locContador)
                    locGrupoRestosNaoProcessados(8) += locVlInscrAntExecutivo(locContador)
                    locGrupoRestosNaoProcessados(9) += locvlLiquidadoExecutivo(locContador)

                End If

                locTotalExecutivo(1) += locVlExercAntExecutivo(locContador)
                locTotalExecutivo(2) += locVlExercRefExecutivo(locContador)
                locTotalExecutivo(3) += locVlCancelProcExecutivo(locContador)
                locTotalExecutivo(4) += locVlProcPagExecutivo(locContador)
                locTotalExecutivo(5) += locVlInscrExecutivo(locContador)
                locTotalExecutivo(6) += locVlCancelExecutivo(locContador)
                locTotalExecutivo(7) += locVlProcPagExecutivoNProc(locContador)
                locTotalExecutivo(8) += locVlInscrAntExecutivo(locContador)
                locTotalExecutivo(9) += locvlLiquidadoExecutivo(locContador)

            End If

        Next

        'intraorçamentária
        'Ini 146331
        Dim llSomaPagoNaoProc As Decimal
        'Fim 146331

        If glfFormaApresentarIntra = 1 And glfDespesaIntraRestosNProc.Count > 0 Then

            ' The intra-budget line appears only when glfFormaApresentarIntra is 1 and the intra
            ' collection has rows. Its amounts go into the grand total but not into either group.
            subXLSImprimeCelula("Despesas (Intraorçamentárias) (III)", locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0)

            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

            ' Movement dates before 2008 print 0 in column 4 and add nothing to slot 8.
            If Year(glbDtMovimento) >= 2008 Then
                ' Sums rows issued before the year preceding the movement date. Example: a
                ' movement date in 2020 builds the filter "dtAnoEmissao < 2019".
                subXLSImprimeCelula(glfDespesaIntraRestosNProc.SumWhere("InscrNaoProcAnt", "dtAnoEmissao < " & (Year(glbDtMovimento) - 1)) / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
                locTotalExecutivo(8) += glfDespesaIntraRestosNProc.SumWhere("InscrNaoProcAnt", "dtAnoEmissao < " & (Year(glbDtMovimento) - 1))
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            End If

            ' Inscribed amount: only rows issued exactly in the year before the movement date, for
            ' example 2019 for a 2020 movement date.
            subXLSImprimeCelula(glfDespesaIntraRestosNProc.SumWhere("InscrNaoProc", "dtAnoEmissao = " & (Year(glbDtMovimento) - 1)) / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            locTotalExecutivo(5) += glfDespesaIntraRestosNProc.SumWhere("InscrNaoProc", "dtanoemissao = " & (Year(glbDtMovimento) - 1))

            ' The "1=1" filter matches every row, so this is the plain column sum.
            subXLSImprimeCelula(glfDespesaIntraRestosNProc.SumWhere("vlLiquidado", "1=1") / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            locTotalExecutivo(9) += glfDespesaIntraRestosNProc.SumWhere("vlLiquidado", "1=1")

            'Ini 146331
            llSomaPagoNaoProc = glfDespesaIntraRestosNProc.SumWhere("PagoNaoProc", "PagoNaoProc > 0")

            ' Retained amounts count only for rows with nothing paid, so a row is never counted
            ' both as paid and as retained.
            llSomaPagoNaoProc += glfDespesaIntraRestosNProc.SumWhere("RetidoNaoProc", "PagoNaoProc = 0 AND RetidoNaoProc > 0")

            subXLSImprimeCelula(llSomaPagoNaoProc / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            ' Paid for the intra line goes into slot 7, matching column 7 of the category lines.
            locTotalExecutivo(7) += llSomaPagoNaoProc

            subXLSImprimeCelula(glfDespesaIntraRestosNProc.SumWhere("CanceladoNaoProc", "1=1") / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            ' The intra line contributes to slots 8, 5, 9, 7 and 6 of the total, so its values
            ' appear in the grand total line.
            locTotalExecutivo(6) += glfDespesaIntraRestosNProc.SumWhere("CanceladoNaoProc", "1=1")

            'Linha totalizadora (Intra)
            If glbExercicio = 2017 Or glbExercicio = 2018 Then
                ' Uses the same 2017/2018 rule as the category lines: the liquidated amount is
                ' subtracted instead of the paid amount.
                locAntBruto = glfDespesaIntraRestosNProc.SumWhere("InscrNaoProcAnt", "dtAnoEmissao < " & (Year(glbDtMovimento) - 1)) +
                              glfDespesaIntraRestosNProc.SumWhere("InscrNaoProc", "dtanoemissao = " & (Year(glbDtMovimento) - 1)) -
                              glfDespesaIntraRestosNProc.SumWhere("vlLiquidado", "1=1") -
                              glfDespesaIntraRestosNProc.SumWhere("CanceladoNaoProc", "1=1")
            Else
                ' Otherwise the paid figure computed above, including retained-only rows, is
                ' subtracted.
                locAntBruto = glfDespesaIntraRestosNProc.SumWhere("InscrNaoProcAnt", "dtAnoEmissao < " & (Year(glbDtMovimento) - 1)) +
                              glfDespesaIntraRestosNProc.SumWhere("InscrNaoProc", "dtanoemissao = " & (Year(glbDtMovimento) - 1)) -
                              llSomaPagoNaoProc - glfDespesaIntraRestosNProc.SumWhere("CanceladoNaoProc", "1=1")
            End If

            subXLSImprimeCelula(locAntBruto / locValor, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

            ' Unlike the category lines, the border is drawn on the current row before advancing.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.Continua, 2, 0, XL_BORDAINTERNA.Continua, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

            subXLSPulaLinha(1, locLinhaXLS)

        End If

        ' The total line label depends on glfRetornaNivelNoSQL and on how intra-budget amounts are
        ' shown.
        If glfRetornaNivelNoSQL Then
            locLabelLinha = "TotalExecuRSPNaoProcessado"
        Else
            ' With forms 2 and 3, no separate intra line is numbered here, so the total is I + II.
            ' Form 1 adds line III.
            If glfFormaApresentarIntra = 3 Or glfFormaApresentarIntra = 2 Then
                locLabelLinha = "TOTAL (III) = (I + II)"
            Else
                locLabelLinha = "TOTAL (IV) = (I + II + III)"
            End If
        End If

        ' The cursor now sits on the total line. The group heading rows above are filled from
        ' their saved row numbers.
        subXLSImprimeCelula(locLabelLinha, locLinhaXLS, 1, "E", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", XL_FORMATO.Geral, "", False, 0)

        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3, 0, False)

        subXLSImprimeCelula(locGrupoRestosProcessados(8) / locValor, locLinhaIIIXLS, 4, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(locGrupoRestosNaoProcessados(8) / locValor, locLinhaIVXLS, 4, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        ' Grand total for inscriptions from earlier years, including the intra line when present.
        subXLSImprimeCelula(locTotalExecutivo(8) / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        'Ini 99416
        subXLSImprimeCelula(locGrupoRestosProcessados(5) / locValor, locLinhaIIIXLS, 5, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(locGrupoRestosNaoProcessados(5) / locValor, locLinhaIVXLS, 5, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        ' Column 5 of the total row: inscribed amount, intra included.
        subXLSImprimeCelula(locTotalExecutivo(5) / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
        'Fim 99416

        subXLSImprimeCelula(locGrupoRestosProcessados(9) / locValor, locLinhaIIIXLS, 6, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(locGrupoRestosNaoProcessados(9) / locValor, locLinhaIVXLS, 6, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        ' Column 6: liquidated amount, slot 9.
        subXLSImprimeCelula(locTotalExecutivo(9) / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(locGrupoRestosProcessados(7) / locValor, locLinhaIIIXLS, 7, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(locGrupoRestosNaoProcessados(7) / locValor, locLinhaIVXLS, 7, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        ' Column 7: paid amount, slot 7.
        subXLSImprimeCelula(locTotalExecutivo(7) / locValor, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(locGrupoRestosProcessados(6) / locValor, locLinhaIIIXLS, 8, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula(locGrupoRestosNaoProcessados(6) / locValor, locLinhaIVXLS, 8, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        ' Column 8: cancelled amount, slot 6.
        subXLSImprimeCelula(locTotalExecutivo(6) / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)

        '149133
        If glbExercicio = 2017 Or glbExercicio = 2018 Then
            ' The group and total balances follow the same 2017/2018 rule as the individual lines,
            ' so each balance column agrees with the lines above it.
            subXLSImprimeCelula((locGrupoRestosProcessados(8) + locGrupoRestosProcessados(5) - locGrupoRestosProcessados(9) - locGrupoRestosProcessados(6)) / locValor, locLinhaIIIXLS, 9, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula((locGrupoRestosNaoProcessados(8) + locGrupoRestosNaoProcessados(5) - locGrupoRestosNaoProcessados(9) - locGrupoRestosNaoProcessados(6)) / locValor, locLinhaIVXLS, 9, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula((locTotalExecutivo(8) + locTotalExecutivo(5) - locTotalExecutivo(9) - locTotalExecutivo(6)) / locValor, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
        Else
            ' Other exercises subtract paid (slot 7) instead of liquidated (slot 9).
            subXLSImprimeCelula((locGrupoRestosProcessados(8) + locGrupoRestosProcessados(5) - locGrupoRestosProcessados(7) - locGrupoRestosProcessados(6)) / locValor, locLinhaIIIXLS, 9, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula((locGrupoRestosNaoProcessados(8) + locGrupoRestosNaoProcessados(5) - locGrupoRestosNaoProcessados(7) - locGrupoRestosNaoProcessados(6)) / locValor, locLinhaIVXLS, 9, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
            subXLSImprimeCelula((locTotalExecutivo(8) + locTotalExecutivo(5) - locTotalExecutivo(7) - locTotalExecutivo(6)) / locValor, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.Negrito, "", enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma, "", locMascaraXLS, "", False, 0)
        End If

        ' In XML mode, the group totals are also stored unscaled, without division by locValor.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then

            glfCRestos.Index = 1
            glfCRestos.Field(3).AsCurrency = locGrupoRestosProcessados(8)
            glfCRestos.Field(4).AsCurrency = locGrupoRestosProcessados(5)

            glfCRestos.Field(5).AsCurrency = locGrupoRestosProcessados(9)
            glfCRestos.Field(6).AsCurrency = locGrupoRestosProcessados(7)
            glfCRestos.Field(7).AsCurrency = locGrupoRestosProcessados(6)
            ' Field 8 is the balance, always computed with paid (slot 7), whatever the exercise
            ' year.
            glfCRestos.Field(8).AsCurrency = (locGrupoRestosProcessados(8) + locGrupoRestosProcessados(5) - locGrupoRestosProcessados(7) - locGrupoRestosProcessados(6))

            ' Record 5 receives the group II totals in the same field layout.
            glfCRestos.Index = 5
            glfCRestos.Field(3).AsCurrency = locGrupoRestosNaoProcessados(8)
            glfCRestos.Field(4).AsCurrency = locGrupoRestosNaoProcessados(5)

            glfCRestos.Field(5).AsCurrency = locGrupoRestosNaoProcessados(9)
            glfCRestos.Field(6).AsCurrency = locGrupoRestosNaoProcessados(7)
            glfCRestos.Field(7).AsCurrency = locGrupoRestosNaoProcessados(6)
            glfCRestos.Field(8).AsCurrency = (locGrupoRestosNaoProcessados(8) + locGrupoRestosNaoProcessados(5) - locGrupoRestosNaoProcessados(7) - locGrupoRestosNaoProcessados(6))

            ' Leaves glfCRestos positioned on its last record after the writes.
            glfCRestos.MoveLast()

        End If

        ' Moves past the total line, so the border below targets locLinhaXLS - 1.
        subXLSPulaLinha(1, locLinhaXLS)

        ' Double outer border marks the grand total line and closes the table.
        subXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, locnrColunaFinal, XL_BORDAEXTERNA.Dupla, 2, 0, XL_BORDAINTERNA.Continua, 2, 0, enuIndiceCores.Nenhuma, enuIndiceCores.Nenhuma)

    End Sub

End Module

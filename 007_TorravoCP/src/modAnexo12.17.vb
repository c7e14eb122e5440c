' Builds the Anexo 12 spreadsheet as one long pass that writes cells row by row through the shared
' cursor locLinhaXLS. It runs in this order: revenue detail rows, intra-budget and subtotal rows,
' credit-operation rows, deficit and total rows, prior-year balance rows, then the expense,
' reserve, amortization, restos and closing-text sections. Module-level totals (locTotal*,
' locVl*Intra*) link the revenue and expense parts, and the deficit/total rows depend on every
' earlier revenue row having been added in. glfQuadroXML is switched before each section so later
' writes are tagged with the right quadro. Cancellation jumps to the shared footer at L_3000, and
' any exception ends in a message box.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12

    ''' <summary>
    ''' parInstituicao is passed to TotalizaReceitaDespesa and ImprimeDespesaXLS. When it equals 1,
    ''' the footer also closes snpReceitaIndireta.
    ''' </summary>
    Private Sub ImprimeRelatorio2016(ByVal parInstituicao As Short)
        ' Holds the label for the next row. When glfRetornaNivelNoSQL is set, labels are fixed
        ' keys such as "OpCredIntMobiliaria" instead of display text, so both forms must be kept
        ' in step when a row is added or renamed.
        Dim locTexto As String = ""

        Try
            ' Amount printed on the TOTAL row: the already scaled vlSubTotal_III plus vlDeficit_IV
            ' divided by locValor. It is reused for the TOTAL row's balance column.
            Dim locAutaliacao As Decimal
            ' Both are read from RelLRFSuperavit before the credit-operation rows. From 2010 (by
            ' the movement date) they include credit-reopening amounts as well as superavit.
            Dim locVlSuperavit As Decimal
            Dim locVlPrevisaoSuperavit As Decimal
            Dim locVlPrevisao As Decimal
            ' These four, together with locPrevisaoInicialExerAnt and locVlReaberturaExerAnt, are
            ' handed to subCalculaValorSuperavitReabertura before the prior-year balance rows.
            ' Before 2018, some of them are overwritten again from a second RelLRFSuperavit query.
            Dim locVlSuperavitExercicioAnterior As Decimal
            Dim locVlReabertura As Decimal
            Dim locVlSuperavitPrevisto As Decimal
            Dim locVlReabCredAdicional As Decimal
            Dim locPrevisaoInicialExerAnt As Decimal
            Dim locVlReaberturaExerAnt As Decimal

            ' True only for eDemonstraForaReceita. It is passed only to the TCE_ES revenue
            ' generator; every other intra decision below reads glfFormaApresentarIntra directly.
            Dim FormaApresentacaoIntra As Boolean

            ' Font size handed to every cell write in this method through locFonteXLS.
            locFonteXLS = 8
            locTemIntra = False

            locCancelado = 0

            VBLibrary.VB6Methods.CDate6("01/" & Month(CDate(glfDataInicial)) & "/" & glbExercicio)
            fugRetornaUltimoDiaMes(CDate("01/" & Month(CDate(glfDataFinal)) & "/" & glbExercicio))

            FormaApresentacaoIntra = glfFormaApresentarIntra = enumAnexosIntraForaReceita.eDemonstraForaReceita

            ' The three A/B/C values are filled only for screen or container generation, on the
            ' TOTAL row. For any other generation type they stay zero from here.
            locValorDeficitSuperavitA = 0
            locValorDeficitSuperavitB = 0
            locValorDeficitSuperavitC = 0

            ' TotalizaReceitaDespesa runs before any row is written. The subtotal, deficit and
            ' expense rows below read module-level totals such as locTotalPrevisaoAno and
            ' locVlPrevisaoIntraAno, which this method only adds to and never resets.
            subCabecalhoPrincipal()
            ImprimeCabecalhoXLS()
            TotalizaReceitaDespesa(parInstituicao)

            ' glfQuadroXML tags the section being written. It changes to the prior-year quadro, to
            ' none, back to revenue, to expense, and to none again as the report moves on, so a
            ' new row must be placed where the right value is active.
            glfQuadroXML = enumQuadrosAnexo12.eQuadroReceita

            ' Page adjustment is applied here, before any rows, and once more at the end just
            ' before the final page setup.
            subAjustaPagina2016()

            ' The TCE_ES model builds its revenue list from the start and end months and the UG
            ' code wrapped in parentheses. Every other model copies snpReceita into a fresh
            ' container, cleared by DeleteAll before loading.
            If glfModelo = enumAnexo12Modelo.Anexo12_TCE_ES Then
                glfReceita = TCE_ES_funGeraDetalhamentoReceitas(Month(CDate(glfDataInicial)), Month(CDate(glfDataFinal)),
                                                                  "(" & glfCdUG & ")",
                                                                  FormaApresentacaoIntra)
            Else
                glfReceita = New SULibrary.clsContainer
                glfReceita.DeleteAll()
                glfReceita.LoadFromRecordset(snpReceita)
            End If
            ' Indirect revenues get their own container only when the flag is set. The second loop
            ' below and the combined row helper rely on it existing in that case.
            If locPossuiReceitasIndiretas Then
                glfReceitaIndireta = New SULibrary.clsContainer
                glfReceitaIndireta.DeleteAll()
                glfReceitaIndireta.LoadFromRecordset(snpReceitaIndireta)
            End If

            ' One pass per revenue row. The four row accumulators are zeroed before each helper
            ' call so no amount from the previous row reaches this row's cells. The loop body
            ' itself never moves glfReceita, so reaching EOF depends on the row helpers it calls.
            glfReceita.MoveFirst()
            Do Until glfReceita.EOF
                ' A cancel request jumps straight to L_3000. That skips every remaining section
                ' but still writes the intra footnote and runs page finalization.
                If glbRelatorioCancelado Then GoTo L_3000

                subVerificaNovaPagina()
                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                ' With indirect revenues, each direct row is printed by the combined helper.
                ' Otherwise the plain helper is used.
                If locPossuiReceitasIndiretas Then
                    subReceitaEReceitaIndireta()
                Else
                    subReceita()
                End If
                ' Column layout used throughout: 4 initial forecast, 5 updated forecast, 6
                ' bimester collected. With glfPercentual, 7 is bimester %, 8 year collected, 9
                ' year % and 10 balance, with borders reaching 11. Without it, 7 is the balance
                ' and borders reach 8.
                If glfPercentual Then
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlSemBordaExterna, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                Else
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlSemBordaExterna, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                End If

                ' Moves to the next row after the current one has been written and bordered.
                subXLSPulaLinha(1, locLinhaXLS)
            Loop
            ' Fim das Receitas

            If locPossuiReceitasIndiretas Then
                ' Imprime as receitas Indiretas
                Do Until glfReceitaIndireta.EOF
                    ' Same cancel check as the direct loop, so a cancel during indirect rows also
                    ' lands on the footer.
                    If glbRelatorioCancelado Then GoTo L_3000

                    subVerificaNovaPagina()
                    locVlPrevisaoIni = 0
                    locVlPrevisaoAno = 0
                    locVlArrecadadoBim = 0
                    locVlArrecadadoAno = 0
                    ' para fazer o calculo na imprssão do percentual
                    locVlCalculo = 0

                    ' The order matters. The level position and sum are set first, then the
                    ' description, merge, values, percentage and balance are written from those
                    ' sums, and only then does the cursor move to the next record and row.
                    SubPosicaoImpressaoDosNiveis(glfReceitaIndireta)
                    subSomaValorReceita(glfReceitaIndireta)
                    subImprimeDescricaoReceita(glfReceitaIndireta)
                    ' The merge start follows the row's indent level. For example, locColuna 1
                    ' merges columns 1–3, locColuna 2 merges 2–3, and any other value leaves just
                    ' column 3.
                    subXLSAgrupaCelulas(locLinhaXLS, If(locColuna = 1, 1, If(locColuna = 2, 2, 3)), locLinhaXLS, 3)
                    subImprimeValorReceita()
                    subImprimePercentualReceita()
                    subImprimeSaldoReceita()
                    glfReceitaIndireta.MoveNext()
                    subXLSPulaLinha(1, locLinhaXLS)
                Loop

                ' The borders use locLinhaXLS - 1 because the loop has already moved past the last
                ' indirect row. That row is re-bordered and the next, still empty row gets its
                ' left border.
                If locPossuiReceitasIndiretas Then
                    If glfPercentual Then
                        subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlSemBordaExterna, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    Else
                        subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlSemBordaExterna, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    End If
                End If
            End If

            ' If the cursor stands at row 9 here, the header is emitted again before the intra and
            ' subtotal rows. The same check is repeated before the subtotal.
            If locLinhaXLS = 9 Then
                ImprimeCabecalhoXLS()
            End If

            ' locColuna 1 marks a top-level row. Every If(locColuna = 1, xlBordaExterna,
            ' xlSemBordaExterna) below then picks the outer border, while levels 2 and 3 print
            ' without it.
            locColuna = 1

            ' All the remaining sections run only when no cancel arrived. A cancel raised inside a
            ' row loop has already jumped past this block.
            If glbRelatorioCancelado = False Then
                ' The TCE_ES model skips the page-break check before the intra row.
                If glfModelo <> enumAnexo12Modelo.Anexo12_TCE_ES Then
                    subVerificaNovaPagina()
                End If

                ' The intra row is printed only when intra amounts are included in the revenue
                ' list. With eDemonstraForaReceita there is no row here, but the amounts still
                ' enter the totals below.
                If glfFormaApresentarIntra = enumAnexosIntraForaReceita.eIncluiIntra Then

                    subXLSImprimeCelula("Receitas (Intraorçamentárias)" & funCalculaIndice(), locLinhaXLS, 1, "E",
                                        locFonteXLS, xlBordaExterna)

                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                    ' Amount cells are divided by locValor, while percentages are taken from the
                    ' unscaled values. With locValor 1000, 2,500,000 prints as 2500, but 500,000
                    ' of 2,000,000 still prints as 25.
                    subXLSImprimeCelula(locVlPrevisaoIntraIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSImprimeCelula(locVlPrevisaoIntraAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSImprimeCelula(locVlArrecadadoIntraBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    If glfPercentual Then
                        locPercen = 0
                        ' A zero updated forecast leaves the percentage at 0 rather than dividing
                        ' by zero. For example, 30,000 collected against 120,000 forecast gives
                        ' 25.
                        If locVlPrevisaoIntraAno <> 0 Then locPercen = (locVlArrecadadoIntraBim / locVlPrevisaoIntraAno) * 100
                        subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS,
                                            If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , 3)

                        locPercen = 0
                        If locVlPrevisaoIntraAno <> 0 Then locPercen = (locVlArrecadadoIntraAno / locVlPrevisaoIntraAno) *
                                                                       100

                        subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS,
                                            If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , 3)

                        ' Cells carry explicit columns, so column 8 can be written after column 9
                        ' without effect on the layout.
                        subXLSImprimeCelula(locVlArrecadadoIntraAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                            If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                        ' The balance is year collected minus updated forecast, negative when
                        ' collection falls short. For example, 90,000 - 120,000 prints -30,000
                        ' before scaling.
                        subXLSImprimeCelula((locVlArrecadadoIntraAno - locVlPrevisaoIntraAno) / locValor, locLinhaXLS, 10,
                                            "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), ,
                                            , , , locMascaraXLS)

                        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlSemBordaExterna, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                        subXLSPulaLinha(1, locLinhaXLS)
                    Else
                        ' Without percentages, column 7 holds bimester collected minus the updated
                        ' year forecast.
                        subXLSImprimeCelula((locVlArrecadadoIntraBim - locVlPrevisaoIntraAno) / locValor, locLinhaXLS, 7,
                                            "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), ,
                                            , , , locMascaraXLS)
                        subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlSemBordaExterna, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                        subXLSPulaLinha(1, locLinhaXLS)
                    End If
                End If

                ' Intra forecasts and collections join the running totals for both the include and
                ' the show-separately modes. Only other modes leave the subtotal without them.
                If glfFormaApresentarIntra = enumAnexosIntraForaReceita.eIncluiIntra Or
                   glfFormaApresentarIntra = enumAnexosIntraForaReceita.eDemonstraForaReceita Then
                    locTotalPrevisaoIni = locTotalPrevisaoIni + locVlPrevisaoIntraIni
                    locTotalPrevisaoAno = locTotalPrevisaoAno + locVlPrevisaoIntraAno
                    locTotalArrecadadoBim = locTotalArrecadadoBim + locVlArrecadadoIntraBim
                    locTotalArrecadadoAno = locTotalArrecadadoAno + locVlArrecadadoIntraAno
                End If

                If locLinhaXLS = 9 Then
                    ImprimeCabecalhoXLS()
                End If

                locColuna = 1

                ' The index suffix is requested with 3 when the intra row was printed and with 2
                ' otherwise.
                subXLSImprimeCelula(
                    "SUBTOTAL DAS RECEITAS" &
                    funCalculaIndice(True, If(glfFormaApresentarIntra = enumAnexosIntraForaReceita.eIncluiIntra, 3, 2)),
                    locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                ' The subtotal prints the running totals: revenue rows plus, depending on mode,
                ' intra amounts. Credit operations are added only after this row.
                subXLSImprimeCelula(locTotalPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locTotalPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locTotalArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    locPercen = 0

                    If locTotalPrevisaoAno <> 0 Then locPercen = (locTotalArrecadadoBim / locTotalPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0
                    If locTotalPrevisaoAno <> 0 Then locPercen = (locTotalArrecadadoAno / locTotalPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    subXLSImprimeCelula(locTotalArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    ' locVlCalculo keeps the subtotal balance in unscaled units until it is
                    ' divided for printing.
                    locVlCalculo = (locTotalArrecadadoAno - locTotalPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    ' The top and bottom borders run to column 10, and the outer and inner borders
                    ' are then redrawn across 1–11 on the same row.
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaExternaSuperiorInferior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locTotalArrecadadoBim - locTotalPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaExternaSuperiorInferior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                ' A page check runs before the credit-operation block so its rows can start on a
                ' new page.
                subVerificaNovaPagina()

                '=================================================
                '
                ' OPERAÇÕES DE CRÉDITO - REFINANCIAMENTO
                '
                '
                '=================================================
                If Year(VariaveisGlobais.glbDtMovimento) >= 2010 Then
                    ' From 2010 on (by the movement date's year), reopened additional credits are
                    ' added to both the realized total and the forecast. Earlier years use
                    ' superavit alone. The month filter uses the end month as a number; for
                    ' example, an end date in June keeps dtMes 1 to 6.
                    glbSQL = "SELECT SUM(vlSuperavit) + SUM(vlReabCredAdicionalRealizado) AS vlTotal, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes <= " & Val(Month(CDate(glfDataFinal))) & " ,vlPrevisao + vlReabCredAdicionalPrevito, 0)) AS Previsao"
                Else
                    glbSQL = "SELECT SUM(vlSuperavit) AS vlTotal, "
                    glbSQL = glbSQL & " SUM(IIF(dtMes <= " & Val(Month(CDate(glfDataFinal))) & " ,vlPrevisao,0)) AS Previsao"
                End If
                glbSQL = glbSQL & " FROM RelLRFSuperavit "
                glbSQL = glbSQL & " WHERE dtMes <= " & Val(Month(CDate(glfDataFinal)))

                ' If the query cannot be opened, the method returns at once. It skips the footer,
                ' the notes and page finalization, and no message is shown here.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                          glbPlataforma) Then Exit Sub

                ' An empty SUM comes back as null and is read as 0.
                locVlSuperavit = If(IsNull(glbSnapShot.Fields("vlTotal").Value), 0, glbSnapShot.Fields("vlTotal").Value)
                locVlPrevisaoSuperavit = If(IsNull(glbSnapShot.Fields("Previsao").Value), 0, glbSnapShot.Fields("Previsao").Value)
                ' The shared snapshot is closed before the next supCreateRecordset reuses
                ' glbSnapShot.
                glbSnapShot.Close()

                ' The row accumulators are reused for each credit-operation row and are zeroed
                ' before every one.
                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                locColuna = 1


                subXLSImprimeCelula("Operações de Crédito / Refinanciamento" & funCalculaIndice(), locLinhaXLS,
                                    locColuna, "E", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)


                ' The same recordset is rescanned for every credit-operation row, each time with a
                ' different Nivel filter. The rewind runs only when there are records, so an empty
                ' set goes straight to EOF. This first row takes Nivel1 = 2 with Nivel2 = 0, and
                ' null fields count as 0.
                If snpReceitaRefinan.RecordCount >= 1 Then snpReceitaRefinan.MoveFirst()
                While Not snpReceitaRefinan.EOF
                    If snpReceitaRefinan.Fields("Nivel1").Value = 2 And _
                        snpReceitaRefinan.Fields("Nivel2").Value = 0 Then
                        locVlPrevisaoIni = locVlPrevisaoIni + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value)
                        locVlPrevisaoAno = locVlPrevisaoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value)
                        locVlArrecadadoBim = locVlArrecadadoBim + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value)
                        locVlArrecadadoAno = locVlArrecadadoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value)
                    End If

                    snpReceitaRefinan.MoveNext()
                End While

                ' For this aggregate row, every correction record is subtracted from the initial
                ' forecast with no level filter. Only the initial forecast column is corrected;
                ' the updated forecast and collections are not.
                Do While Not snpReceita211Correcao.EOF
                    locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value)
                    snpReceita211Correcao.MoveNext()
                Loop
                ' The correction set is rewound after each use so the next credit-operation row
                ' can scan it from the start.
                If snpReceita211Correcao.RecordCount > 0 Then snpReceita211Correcao.MoveFirst()

                subXLSImprimeCelula(locVlPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    locPercen = 0

                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoBim / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0
                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoAno / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    subXLSImprimeCelula(locVlArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    locVlCalculo = (locVlArrecadadoAno - locVlPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    ' The row gets a full grid on 3–11 and a left border without the top edge on
                    ' 1–10, so it reads as a continuation under the subtotal.
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locVlArrecadadoBim - locVlPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                subVerificaNovaPagina()

                ' Only this aggregate credit-operation row is added into the totals. The Internal,
                ' External, Mobiliária and Contratual rows that follow are printed without being
                ' added.
                locTotalPrevisaoIni = locTotalPrevisaoIni + locVlPrevisaoIni
                locTotalPrevisaoAno = locTotalPrevisaoAno + locVlPrevisaoAno
                locTotalArrecadadoBim = locTotalArrecadadoBim + locVlArrecadadoBim
                locTotalArrecadadoAno = locTotalArrecadadoAno + locVlArrecadadoAno

                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                '
                ' OPERAÇÕES DE CRÉDITO - Interna
                '
                If snpReceitaRefinan.RecordCount >= 1 Then snpReceitaRefinan.MoveFirst()
                ' The Internal row takes Nivel1 = 2, Nivel2 = 1, Nivel3 = 1 and Nivel4 = 0. Its
                ' correction scan below applies the same four-level filter.
                While Not snpReceitaRefinan.EOF
                    If snpReceitaRefinan.Fields("Nivel1").Value = 2 And _
                        snpReceitaRefinan.Fields("Nivel2").Value = 1 And _
                        snpReceitaRefinan.Fields("Nivel3").Value = 1 And _
                        snpReceitaRefinan.Fields("Nivel4").Value = 0 Then
                        locVlPrevisaoIni = locVlPrevisaoIni + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value)
                        locVlPrevisaoAno = locVlPrevisaoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value)
                        locVlArrecadadoBim = locVlArrecadadoBim + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value)
                        locVlArrecadadoAno = locVlArrecadadoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value)
                    End If

                    snpReceitaRefinan.MoveNext()
                End While
                Do While Not snpReceita211Correcao.EOF
                    If snpReceita211Correcao.Fields("Nivel1").Value = 2 And _
                        snpReceita211Correcao.Fields("Nivel2").Value = 1 And _
                        snpReceita211Correcao.Fields("Nivel3").Value = 1 And _
                        snpReceita211Correcao.Fields("Nivel4").Value = 0 Then
                        locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value)
                    End If
                    snpReceita211Correcao.MoveNext()
                Loop
                If snpReceita211Correcao.RecordCount > 0 Then snpReceita211Correcao.MoveFirst()
                ' Level 2 indentation: the label starts in column 2, merges 2–3, and gets no outer
                ' border.
                locColuna = 2

                subXLSImprimeCelula("Operações de Crédito Internas", locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

                subXLSImprimeCelula(locVlPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                ' Percent handling matches the earlier rows, with the bimester and year
                ' percentages both taken over the updated forecast of this row alone.
                If glfPercentual Then
                    locPercen = 0

                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoBim / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , 3)

                    locPercen = 0
                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoAno / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        locMascaraXLS)

                    subXLSImprimeCelula(locVlArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    locVlCalculo = (locVlArrecadadoAno - locVlPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locVlArrecadadoBim - locVlPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                subVerificaNovaPagina()

                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                '
                ' OPERAÇÕES DE CRÉDITO - Interna DENTRO DE Interna
                '
                If snpReceitaRefinan.RecordCount >= 1 Then snpReceitaRefinan.MoveFirst()
                ' The Internal Mobiliária row takes Nivel4 = 1 under the same Internal levels.
                ' Corrections with the same levels reduce its initial forecast.
                While Not snpReceitaRefinan.EOF
                    If snpReceitaRefinan.Fields("Nivel1").Value = 2 And _
                        snpReceitaRefinan.Fields("Nivel2").Value = 1 And _
                        snpReceitaRefinan.Fields("Nivel3").Value = 1 And _
                        snpReceitaRefinan.Fields("Nivel4").Value = 1 Then
                        locVlPrevisaoIni = locVlPrevisaoIni + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value)
                        locVlPrevisaoAno = locVlPrevisaoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value)
                        locVlArrecadadoBim = locVlArrecadadoBim + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value)
                        locVlArrecadadoAno = locVlArrecadadoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value)
                    End If
                    snpReceitaRefinan.MoveNext()
                End While
                Do While Not snpReceita211Correcao.EOF
                    If snpReceita211Correcao.Fields("Nivel1").Value = 2 And _
                        snpReceita211Correcao.Fields("Nivel2").Value = 1 And _
                        snpReceita211Correcao.Fields("Nivel3").Value = 1 And _
                        snpReceita211Correcao.Fields("Nivel4").Value = 1 Then
                        locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value)
                    End If
                    snpReceita211Correcao.MoveNext()
                Loop
                If snpReceita211Correcao.RecordCount > 0 Then snpReceita211Correcao.MoveFirst()
                ' Level 3 rows write the label in column 3 only, with no merge. locColuna stays 3
                ' for the Contratual row that follows.
                locColuna = 3
                If glfRetornaNivelNoSQL Then
                    locTexto = "OpCredIntMobiliaria"
                Else
                    locTexto = "Mobiliária"
                End If

                subXLSImprimeCelula(locTexto, locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSImprimeCelula(locVlPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    locPercen = 0
                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoBim / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0

                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoAno / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        locMascaraXLS)

                    subXLSImprimeCelula(locVlArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    locVlCalculo = (locVlArrecadadoAno - locVlPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locVlArrecadadoBim - locVlPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                subVerificaNovaPagina()

                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                '
                ' OPERAÇÕES DE CRÉDITO - Interna DENTRO DE Interna DENTRO DE Mobiliária
                '
                If snpReceitaRefinan.RecordCount >= 1 Then snpReceitaRefinan.MoveFirst()
                ' The Contratual code depends on the exercise: Nivel4 = 4 up to 2017 and 8 from
                ' 2018. For example, in 2018 a record with Nivel4 = 4 is skipped.
                While Not snpReceitaRefinan.EOF
                    If snpReceitaRefinan.Fields("Nivel1").Value = 2 And
                        snpReceitaRefinan.Fields("Nivel2").Value = 1 And
                        snpReceitaRefinan.Fields("Nivel3").Value = 1 And
                        (
                            (glbExercicio <= 2017 And snpReceitaRefinan.Fields("Nivel4").Value = 4) Or
                            (glbExercicio >= 2018 And snpReceitaRefinan.Fields("Nivel4").Value = 8)
                        ) _
                    Then

                        locVlPrevisaoIni = locVlPrevisaoIni + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value)
                        locVlPrevisaoAno = locVlPrevisaoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value)
                        locVlArrecadadoBim = locVlArrecadadoBim + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value)
                        locVlArrecadadoAno = locVlArrecadadoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value)
                    End If

                    snpReceitaRefinan.MoveNext()
                End While
                Do While Not snpReceita211Correcao.EOF
                    ' The correction filter mirrors the year-dependent Nivel4 rule just above, so
                    ' forecast and correction always refer to the same account.
                    If snpReceita211Correcao.Fields("Nivel1").Value = 2 And
                        snpReceita211Correcao.Fields("Nivel2").Value = 1 And
                        snpReceita211Correcao.Fields("Nivel3").Value = 1 And
                        (
                            (glbExercicio <= 2017 And snpReceita211Correcao.Fields("Nivel4").Value = 4) Or
                            (glbExercicio >= 2018 And snpReceita211Correcao.Fields("Nivel4").Value = 8)
                        ) _
                    Then
                        locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value)
                    End If
                    snpReceita211Correcao.MoveNext()
                Loop
                If snpReceita211Correcao.RecordCount > 0 Then snpReceita211Correcao.MoveFirst()

                If glfRetornaNivelNoSQL Then
                    locTexto = "OpCredIntContratual"
                Else
                    locTexto = "Contratual"
                End If

                subXLSImprimeCelula(locTexto, locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSImprimeCelula(locVlPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    locPercen = 0
                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoBim / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0

                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoAno / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    subXLSImprimeCelula(locVlArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    locVlCalculo = (locVlArrecadadoAno - locVlPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locVlArrecadadoBim - locVlPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
                subVerificaNovaPagina()

                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                '
                ' OPERAÇÕES DE CRÉDITO - Externa
                '
                If snpReceitaRefinan.RecordCount >= 1 Then snpReceitaRefinan.MoveFirst()
                ' The External row takes Nivel3 = 2 with Nivel4 = 0.
                While Not snpReceitaRefinan.EOF
                    If snpReceitaRefinan.Fields("Nivel1").Value = 2 And _
                        snpReceitaRefinan.Fields("Nivel2").Value = 1 And _
                        snpReceitaRefinan.Fields("Nivel3").Value = 2 And _
                        snpReceitaRefinan.Fields("Nivel4").Value = 0 Then
                        locVlPrevisaoIni = locVlPrevisaoIni + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value)
                        locVlPrevisaoAno = locVlPrevisaoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value)
                        locVlArrecadadoBim = locVlArrecadadoBim + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value)
                        locVlArrecadadoAno = locVlArrecadadoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value)
                    End If

                    snpReceitaRefinan.MoveNext()
                End While
                Do While Not snpReceita211Correcao.EOF
                    If snpReceita211Correcao.Fields("Nivel1").Value = 2 And _
                        snpReceita211Correcao.Fields("Nivel2").Value = 1 And _
                        snpReceita211Correcao.Fields("Nivel3").Value = 2 And _
                        snpReceita211Correcao.Fields("Nivel4").Value = 0 Then
                        locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value)
                    End If
                    snpReceita211Correcao.MoveNext()
                Loop
                If snpReceita211Correcao.RecordCount > 0 Then snpReceita211Correcao.MoveFirst()
                ' Back to level 2 for the External heading, with columns 2–3 merged as for the
                ' Internal one.
                locColuna = 2

                subXLSImprimeCelula("Operações de Crédito Externas", locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

                subXLSImprimeCelula(locVlPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    locPercen = 0

                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoBim / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0
                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoAno / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        locMascaraXLS)

                    subXLSImprimeCelula(locVlArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    locVlCalculo = (locVlArrecadadoAno - locVlPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locVlArrecadadoBim - locVlPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                subVerificaNovaPagina()

                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                '
                ' OPERAÇÕES DE CRÉDITO - Externa DENTRO DE Externa
                '
                If snpReceitaRefinan.RecordCount >= 1 Then snpReceitaRefinan.MoveFirst()
                ' VB evaluates And before Or, so this reads as (Nivel4 = 2 And exercise ≤ 2017) Or
                ' (Nivel4 = 1 And exercise ≥ 2018). A 2016 record with Nivel4 = 1 is therefore not
                ' counted.
                While Not snpReceitaRefinan.EOF
                    If snpReceitaRefinan.Fields("Nivel1").Value = 2 And _
                        snpReceitaRefinan.Fields("Nivel2").Value = 1 And _
                        snpReceitaRefinan.Fields("Nivel3").Value = 2 And _
                        (
                        (snpReceitaRefinan.Fields("Nivel4").Value = 2) And (glbExercicio <= 2017) Or
                        (snpReceitaRefinan.Fields("Nivel4").Value = 1) And (glbExercicio >= 2018)
                        ) _
                    Then

                        locVlPrevisaoIni = locVlPrevisaoIni + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value)
                        locVlPrevisaoAno = locVlPrevisaoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value)
                        locVlArrecadadoBim = locVlArrecadadoBim + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value)
                        locVlArrecadadoAno = locVlArrecadadoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value)
                    End If
                    snpReceitaRefinan.MoveNext()
                End While
                Do While Not snpReceita211Correcao.EOF
                    If snpReceita211Correcao.Fields("Nivel1").Value = 2 And _
                        snpReceita211Correcao.Fields("Nivel2").Value = 1 And _
                        snpReceita211Correcao.Fields("Nivel3").Value = 2 And _
                        (
                        (snpReceita211Correcao.Fields("Nivel4").Value = 2) And (glbExercicio <= 2017) Or
                        (snpReceita211Correcao.Fields("Nivel4").Value = 1) And (glbExercicio >= 2018)
                        ) _
                    Then
                        locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value)
                    End If
                    snpReceita211Correcao.MoveNext()
                Loop
                If snpReceita211Correcao.RecordCount > 0 Then snpReceita211Correcao.MoveFirst()
                ' Level 3 again for the External Mobiliária and Contratual rows.
                locColuna = 3

                If glfRetornaNivelNoSQL Then
                    locTexto = "OpCredExtMobiliaria"
                Else
                    locTexto = "Mobiliária"
                End If

                subXLSImprimeCelula(locTexto, locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSImprimeCelula(locVlPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    locPercen = 0
                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoBim / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0

                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoAno / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        locMascaraXLS)

                    subXLSImprimeCelula(locVlArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    locVlCalculo = (locVlArrecadadoAno - locVlPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locVlArrecadadoBim - locVlPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                subVerificaNovaPagina()

                locVlPrevisaoIni = 0
                locVlPrevisaoAno = 0
                locVlArrecadadoBim = 0
                locVlArrecadadoAno = 0

                '
                ' OPERAÇÕES DE CRÉDITO - Externa DENTRO DE Externa DENTRO DE Mobiliária
                '
                If snpReceitaRefinan.RecordCount >= 1 Then snpReceitaRefinan.MoveFirst()
                ' External Contratual uses Nivel4 = 3 up to 2017 and 8 from 2018, with the same
                ' year split in the correction scan.
                While Not snpReceitaRefinan.EOF
                    If snpReceitaRefinan.Fields("Nivel1").Value = 2 And
                        snpReceitaRefinan.Fields("Nivel2").Value = 1 And
                        snpReceitaRefinan.Fields("Nivel3").Value = 2 And
                        (
                            (snpReceitaRefinan.Fields("Nivel4").Value = 3 And glbExercicio <= 2017) Or
                            (snpReceitaRefinan.Fields("Nivel4").Value = 8 And glbExercicio >= 2018)
                        ) _
                    Then
                        locVlPrevisaoIni = locVlPrevisaoIni + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevisaoInicial").Value), 0, snpReceitaRefinan.Fields("vlPrevisaoInicial").Value)
                        locVlPrevisaoAno = locVlPrevisaoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlPrevistaAno").Value), 0, snpReceitaRefinan.Fields("vlPrevistaAno").Value)
                        locVlArrecadadoBim = locVlArrecadadoBim + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoBim").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoBim").Value)
                        locVlArrecadadoAno = locVlArrecadadoAno + _
                            If(IsNull(snpReceitaRefinan.Fields("vlArrecadadoAno").Value), 0, snpReceitaRefinan.Fields("vlArrecadadoAno").Value)
                    End If
                    snpReceitaRefinan.MoveNext()
                End While
                Do While Not snpReceita211Correcao.EOF
                    If snpReceita211Correcao.Fields("Nivel1").Value = 2 And
                        snpReceita211Correcao.Fields("Nivel2").Value = 1 And
                        snpReceita211Correcao.Fields("Nivel3").Value = 2 And
                        (
                            (snpReceita211Correcao.Fields("Nivel4").Value = 3 And glbExercicio <= 2017) Or
                            (snpReceita211Correcao.Fields("Nivel4").Value = 8 And glbExercicio >= 2018)
                        ) _
                    Then
                        locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceita211Correcao.Fields("vlCorrecao").Value), 0, snpReceita211Correcao.Fields("vlCorrecao").Value)
                    End If
                    snpReceita211Correcao.MoveNext()
                Loop
                If snpReceita211Correcao.RecordCount > 0 Then snpReceita211Correcao.MoveFirst()
                locColuna = 3

                If glfRetornaNivelNoSQL Then
                    locTexto = "OpCredExtContratual"
                Else
                    locTexto = "Contratual"
                End If


                subXLSImprimeCelula(locTexto, locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSImprimeCelula(locVlPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locVlArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    locPercen = 0
                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoBim / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0

                    If locVlPrevisaoAno <> 0 Then locPercen = (locVlArrecadadoAno / locVlPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        locMascaraXLS)

                    subXLSImprimeCelula(locVlArrecadadoAno / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    locVlCalculo = (locVlArrecadadoAno - locVlPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locVlArrecadadoBim - locVlPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlSemBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If
                subVerificaNovaPagina()


                '
                ' Deficit com refinanciamento
                '
                locColuna = 1

                ' vlSubTotal_III is stored already divided by locValor, so the SUBTOTAL COM
                ' REFINANCIAMENTO row prints it without dividing again. VI copies it and serves as
                ' the revenue side of the deficit comparison.
                glfValoresRelatorio.FieldByName("vlSubTotal_III").AsCurrency = (locTotalArrecadadoBim / locValor)
                glfValoresRelatorio.FieldByName("vlSubTotalRefinanciamento_VI").AsCurrency =
                    glfValoresRelatorio.FieldByName("vlSubTotal_III").AsCurrency

                ' XV is the liquidated expense for the bimester, scaled by locValor. The intra
                ' liquidated amount is added when the numeric UG code is below 9000 or intra is
                ' included or shown separately. For example, with UG 9100 and neither intra mode,
                ' only locTotalLiquidadoBim counts.
                glfValoresRelatorio.FieldByName("vlSubTotalRefinanciamento_XV").AsCurrency =
                    ((locTotalLiquidadoBim +
                      If((CDbl(glfCdUG) < 9000) Or (glfFormaApresentarIntra = enumAnexosIntraForaReceita.eIncluiIntra) Or (glfFormaApresentarIntra = enumAnexosIntraForaReceita.eDemonstraForaReceita), locVlLiquidadoIntraBim, 0D)
                        ) / locValor)


                subXLSImprimeCelula("SUBTOTAL COM REFINANCIAMENTO " & funCalculaIndice(True, 2), locLinhaXLS, locColuna, "E",
                                    locFonteXLS, xlBordaExterna)

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                subXLSImprimeCelula(locTotalPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locTotalPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                ' Column 6 takes the scaled III value directly, while columns 4 and 5 still divide
                ' the running totals here.
                subXLSImprimeCelula(glfValoresRelatorio.FieldByName("vlSubTotal_III").AsCurrency, locLinhaXLS, 6, "D",
                                    locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then

                    locPercen = 0

                    If locTotalPrevisaoAno <> 0 Then locPercen = (locTotalArrecadadoBim / locTotalPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0
                    If locTotalPrevisaoAno <> 0 Then locPercen = (locTotalArrecadadoAno / locTotalPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locVlCalculo = (locVlArrecadadoAno - locVlArrecadadoAnoR)

                    subXLSImprimeCelula(locTotalArrecadadoAno / locValor, locLinhaXLS, 8, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    ' The balance for this row is recomputed from the totals just before printing.
                    locVlCalculo = (locTotalArrecadadoAno - locTotalPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    ' The outer border spans 1–11, then the top and bottom lines are redrawn
                    ' across 1–10 to frame the refinancing subtotal.
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaSuperiorInferior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    subXLSImprimeCelula((locTotalArrecadadoBim - locTotalPrevisaoAno) / locValor, locLinhaXLS, 7, "D",
                                        locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaSuperiorInferior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                subVerificaNovaPagina()


                ' With level keys on, the deficit row is labelled by a fixed key; otherwise it
                ' gets "Déficit" plus its index.
                If glfRetornaNivelNoSQL Then
                    locTexto = "DeficitReceitas"
                Else
                    locTexto = "Déficit " & funCalculaIndice()
                End If

                subXLSImprimeCelula(locTexto, locLinhaXLS, locColuna, "E", locFonteXLS, xlSemBordaExterna)

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                locVlCalculo = 0

                ' When committed expense (regular plus intra) exceeds collection, the gap is added
                ' to locTotalArrecadadoAno. For example, 1,100 + 100 committed against 1,000
                ' collected gives 200, raising it to 1,200. The TOTAL row's year percentage then
                ' uses 1,200.
                If locTotalEmpenhadoAno + locVlEmpenhadoIntraAno > locTotalArrecadadoAno Then _
                    locVlCalculo = (locTotalEmpenhadoAno + locVlEmpenhadoIntraAno) - locTotalArrecadadoAno

                locTotalArrecadadoAno = locTotalArrecadadoAno + locVlCalculo
                ' Forecast columns on the deficit row are 0, and in percent mode so are the
                ' bimester, bimester % and year % cells.
                subXLSImprimeCelula(0, locLinhaXLS, 4, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                subXLSImprimeCelula(0, locLinhaXLS, 5, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)

                ' teste1 and teste2 are the two columns that carry the deficit: 8 and 10 with
                ' percentages, 6 and 7 without. teste1 is reused for the TOTAL amount and teste2
                ' bounds the deficit row's border.
                Dim teste1 As Int16
                Dim teste2 As Int16

                If glfPercentual Then
                    subXLSImprimeCelula(0, locLinhaXLS, 6, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 9, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                    teste1 = 8
                    teste2 = 10
                Else
                    teste1 = 6
                    teste2 = 7
                End If

                ' The deficit is the amount by which liquidated expense XV exceeds revenue VI,
                ' never negative. For example, VI 800 and XV 950 give -150, stored as 150; VI 900
                ' and XV 850 store 0.
                locVlCalculo = (glfValoresRelatorio.FieldByName("vlSubTotalRefinanciamento_VI").AsCurrency -
                                glfValoresRelatorio.FieldByName("vlSubTotalRefinanciamento_XV").AsCurrency)

                glfValoresRelatorio.FieldByName("vlDeficit_IV").AsCurrency = If(locVlCalculo >= 0, 0, locVlCalculo * -1)

                ' A positive deficit is printed in both deficit columns. A zero deficit shows a
                ' centered dash there instead.
                If glfValoresRelatorio.FieldByName("vlDeficit_IV").AsCurrency > 0 Then
                    subXLSImprimeCelula(glfValoresRelatorio.FieldByName("vlDeficit_IV").AsCurrency / locValor,
                                        locLinhaXLS, teste1, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                    subXLSImprimeCelula(glfValoresRelatorio.FieldByName("vlDeficit_IV").AsCurrency / locValor,
                                        locLinhaXLS, teste2, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                Else
                    subXLSImprimeCelula("-", locLinhaXLS, teste1, "C", locFonteXLS)
                    subXLSImprimeCelula("-", locLinhaXLS, teste2, "C", locFonteXLS)
                End If


                ' For screen or container output, the deficit row and its columns are recorded.
                ' Columns A and B are 4 and 5 in both layouts; C is 8 with percentages and 6
                ' without.
                If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela OrElse
                   glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer Then

                    locLinhaDeficit = locLinhaXLS

                    locColunaDeficitA = If(glfPercentual, 4, 4)
                    locColunaDeficitB = If(glfPercentual, 5, 5)
                    locColunaDeficitC = If(glfPercentual, 8, 6)

                End If

                ' The border runs from column 1 to teste2, so it ends at 10 or 7 depending on the
                ' layout.
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, teste2, XL_BORDAEXTERNA.xlBordaExternaSuperiorInferiorDireita, 2, 0,
                                XL_BORDAINTERNA.xlBordaInterna, 2)
                subXLSPulaLinha(1, locLinhaXLS)

                subVerificaNovaPagina()

                '
                ' Total
                '
                locVlCalculo = 0

                ' The TOTAL row repeats the forecast totals and prints subtotal plus deficit as
                ' the realized amount.
                If glfRetornaNivelNoSQL Then
                    locTexto = "TotalReceitas"
                Else
                    locTexto = "TOTAL " & funCalculaIndice(True, 2)
                End If

                subXLSImprimeCelula(locTexto, locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                subXLSImprimeCelula(locTotalPrevisaoIni / locValor, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                subXLSImprimeCelula(locTotalPrevisaoAno / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                ' Example with locValor 1: subtotal III 1,000 plus deficit 150 prints 1,150 in
                ' column teste1.
                locAutaliacao = (glfValoresRelatorio.FieldByName("vlSubTotal_III").AsCurrency +
                                 glfValoresRelatorio.FieldByName("vlDeficit_IV").AsCurrency / locValor)

                subXLSImprimeCelula(locAutaliacao, locLinhaXLS, teste1, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                ' Screen or container output keeps the scaled TOTAL forecasts and subtotal in A, B
                ' and C for later deficit output.
                If (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela) _
                Or (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer) Then
                    locValorDeficitSuperavitA = locTotalPrevisaoIni / locValor
                    locValorDeficitSuperavitB = locTotalPrevisaoAno / locValor
                    locValorDeficitSuperavitC = glfValoresRelatorio.FieldByName("vlSubTotal_III").AsCurrency

                End If

                ' In percent mode, column 6 shows the bimester total, column 7 its percentage of
                ' the updated forecast, and column 9 the year percentage. Column 9 is taken after
                ' the deficit top-up of locTotalArrecadadoAno.
                If glfPercentual Then
                    locPercen = 0
                    subXLSImprimeCelula(locTotalArrecadadoBim / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    If locTotalPrevisaoAno <> 0 Then locPercen = (locTotalArrecadadoBim / locTotalPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    locPercen = 0

                    If locTotalPrevisaoAno <> 0 Then locPercen = (locTotalArrecadadoAno / locTotalPrevisaoAno) * 100

                    subXLSImprimeCelula(locPercen, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , ,
                                        3)

                    ' The TOTAL balance is the TOTAL amount minus the updated forecast total.
                    locVlCalculo = (locAutaliacao - locTotalPrevisaoAno)
                    subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPulaLinha(1, locLinhaXLS)
                Else
                    ' Without percentages, the TOTAL balance goes to column 7, next to the amount
                    ' already in column 6 (teste1).
                    subXLSImprimeCelula((locAutaliacao - locTotalPrevisaoAno) / locValor, locLinhaXLS, 7, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                subVerificaNovaPagina()

                ' Fills the prior-year values from movement data before they are printed. This
                ' must come before the prior-year rows and the pre-2018 query that may overwrite
                ' some of them.
                subCalculaValorSuperavitReabertura(locVlPrevisao, locVlSuperavitExercicioAnterior, locVlReabertura,
                                                     locVlSuperavit,
                                                     locPrevisaoInicialExerAnt,
                                                     locVlReaberturaExerAnt)

                ' When prior-year balances form their own quadro, the following rows are tagged
                ' with it.
                If glfSeparaQuadroSaldoExercicioAnterior Then
                    glfQuadroXML = enumQuadrosAnexo12.eQuadroReceitaExercicioAnterior
                End If


                If glfRetornaNivelNoSQL Then
                    locTexto = "SaldoExerciciosAnteriores"
                Else
                    locTexto = "Saldos de Exercícios Anteriores"
                End If

                subXLSImprimeCelula(locTexto, locLinhaXLS, locColuna, "E", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))

                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                ' The initial forecast for prior-year balances is printed as returned, without
                ' dividing by locValor.
                subXLSImprimeCelula(locPrevisaoInicialExerAnt, locLinhaXLS, 4, "D", locFonteXLS,
                                    If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                ' Column 5 adds the superavit forecast, locVlPrevisao and the prior-year
                ' reopening. Only the reopening part is divided by locValor.
                subXLSImprimeCelula(((locVlPrevisaoSuperavit + locVlPrevisao) + (locVlReaberturaExerAnt / locValor)), locLinhaXLS, 5,
                                    "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                If glfPercentual Then
                    subXLSImprimeCelula(0, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)

                    ' In percent mode, only the realized superavit in column 8 is non-zero; the
                    ' bimester and percentage cells are written as 0.
                    subXLSImprimeCelula(locVlSuperavit / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 9, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                Else
                    subXLSImprimeCelula(locVlSuperavit / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    ' Without percentages, the balance is realized superavit minus both forecasts
                    ' minus the prior-year reopening, then scaled.
                    subXLSImprimeCelula((((locVlSuperavit - locVlPrevisaoSuperavit) - locVlPrevisao) -
                                         locVlReaberturaExerAnt) / locValor, locLinhaXLS, 7, "D", locFonteXLS,
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna), , , , , locMascaraXLS)
                    subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                End If

                ' The next lines are tagged with no quadro until the prior-year detail rows set it
                ' again.
                glfQuadroXML = enumQuadrosAnexo12.eQuadroNenhum

                ' For XML output in MS the cursor is moved by 0 rows, so the next cell write lands
                ' on the same row. Every other case moves down one row.
                If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glbUFPrefeitura = "MS" Then
                    subXLSPulaLinha(0, locLinhaXLS)
                Else
                    subXLSPulaLinha(1, locLinhaXLS)
                End If

                ' Up to 2016, a caption row is added, and borders are drawn over the last four
                ' rows (cursor - 3 to cursor).
                If glbExercicio <= 2016 Then
                    subXLSImprimeCelula("(Utilizados Para Créditos Adicionais)", locLinhaXLS, locColuna, "E", locFonteXLS, _
                                        If(locColuna = 1, xlBordaExterna, xlSemBordaExterna))
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                    If glfPercentual Then
                        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    Else
                        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                        subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                    End If
                End If

                ' Before 2018, forecasts for superavit and reopening come from RelLRFSuperavit for
                ' months up to the end month. Before 2015, the realized values are also taken from
                ' the same query, replacing what subCalculaValorSuperavitReabertura produced.
                If glbExercicio < 2018 Then
                    ' busca as informações de superavit financeiro e reabert créd. adic para imprimir na linha
                    glbSQL = "Select SUM(vlSuperavit) AS vlSuperavit"
                    glbSQL = glbSQL & " , SUM(IIF(dtMes <= " & Val(Month(CDate(glfDataFinal))) & " , vlPrevisao, 0)) AS vlPrevisao"
                    glbSQL = glbSQL & " , SUM(vlReabCredAdicionalRealizado) AS vlReabCredAdicionalRealizado"
                    glbSQL = glbSQL & " , SUM(IIF(dtMes <= " & Val(Month(CDate(glfDataFinal))) & " ,vlReabCredAdicionalPrevito, 0)) AS vlReabCredAdicionalPrevito"
                    glbSQL = glbSQL & " FROM RelLRFSuperavit "
                    glbSQL = glbSQL & " WHERE dtMes <= " & Val(Month(CDate(glfDataFinal)))
                    ' A failed query exits the method immediately, as the earlier superavit query
                    ' does.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, _
                                              glbPlataforma) Then Exit Sub
                    ' With no row returned, the values from subCalculaValorSuperavitReabertura are
                    ' left as they are.
                    If glbSnapShot.EOF = False Then
                        locVlSuperavitPrevisto = If(IsNull(glbSnapShot.Fields("vlPrevisao").Value), 0, glbSnapShot.Fields("vlPrevisao").Value)
                        locVlReabCredAdicional = If(IsNull(glbSnapShot.Fields("vlReabCredAdicionalPrevito").Value), 0, glbSnapShot.Fields("vlReabCredAdicionalPrevito").Value)
                        If glbExercicio < 2015 Then
                            locVlSuperavitExercicioAnterior = If(IsNull(glbSnapShot.Fields("vlSuperavit").Value), 0, glbSnapShot.Fields("vlSuperavit").Value)
                            locVlReabertura = If(IsNull(glbSnapShot.Fields("vlReabCredAdicionalRealizado").Value), 0, glbSnapShot.Fields("vlReabCredAdicionalRealizado").Value)
                        End If
                    End If
                Else
                    ' já foi mudado o calculo em relação aos anos anteriores. Antes a reabertura de crédito adiconal, o rpps e outros eram calculados fora
                    ' Agora os valores são informados pelo usuário na tela
                    locVlSuperavitPrevisto = locVlPrevisao
                End If


                glbSnapShot.Close()

                ' The quadro tag is restored for the prior-year detail rows: the separate quadro
                ' when configured, otherwise revenue.
                If glfSeparaQuadroSaldoExercicioAnterior Then
                    glfQuadroXML = enumQuadrosAnexo12.eQuadroReceitaExercicioAnterior
                Else
                    glfQuadroXML = enumQuadrosAnexo12.eQuadroReceita
                End If

                ' Prior-year collected resources are written for every case except XML output in
                ' ES.
                If Not (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glbUFPrefeitura = "ES") Then
                    subRecursosArrecadadosExerciciosAnteriores(locPrevisaoInicialExerAnt, locVlReaberturaExerAnt)
                End If

                subXLSPulaLinha(1, locLinhaXLS)

                If glfRetornaNivelNoSQL Then
                    locTexto = "SaldoExAnteriorSupFin"
                Else
                    locTexto = "Superávit Financeiro"
                End If

                ' Sub-item of the prior-year block: the label is placed in column 2 with one tab
                ' and merged over 1–3.
                subXLSImprimeCelula(locTexto, locLinhaXLS, 2, "E", locFonteXLS, xlSemBordaExterna, Tabulacao:=1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                subXLSImprimeCelula(0, locLinhaXLS, 4, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                ' Column 5 holds the forecast superavit. From 2018 this is the locVlPrevisao value
                ' from subCalculaValorSuperavitReabertura.
                subXLSImprimeCelula(locVlSuperavitPrevisto / locValor, locLinhaXLS, 5, "D", locFonteXLS, xlSemBordaExterna, , ,
                                    , , locMascaraXLS)

                If glfPercentual Then
                    subXLSImprimeCelula(0, locLinhaXLS, 6, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)
                    subXLSImprimeCelula(locVlSuperavitExercicioAnterior / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        xlSemBordaExterna, , , , , locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 9, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 10, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)

                    ' Borders are drawn back over the last four rows so the prior-year block forms
                    ' one framed area.
                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                Else
                    subXLSImprimeCelula(locVlSuperavitExercicioAnterior / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                        xlSemBordaExterna, , , , , locMascaraXLS)
                    ' The balance is realized minus forecast superavit. For example, 500 realized
                    ' against 650 forecast prints -150 before scaling.
                    subXLSImprimeCelula(((locVlSuperavitExercicioAnterior) - (locVlSuperavitPrevisto)) / locValor, locLinhaXLS,
                                        7, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 2)
                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 2, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                End If

                subXLSPulaLinha(1, locLinhaXLS)

                ' The reopening row follows the same column pattern as the superavit row above it.
                If glfRetornaNivelNoSQL Then
                    locTexto = "SaldoExAntReabCredAdic"
                Else
                    locTexto = "Reabertura de Créditos Adicionais"
                End If

                subXLSImprimeCelula(locTexto, locLinhaXLS, 2, "E", locFonteXLS, xlSemBordaExterna, Tabulacao:=1)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                subXLSImprimeCelula(0, locLinhaXLS, 4, "D", locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)
                subXLSImprimeCelula(locVlReabCredAdicional / locValor, locLinhaXLS, 5, "D", locFonteXLS,
                                    xlSemBordaExterna, , , , , locMascaraXLS)

                If glfPercentual Then
                    subXLSImprimeCelula(0, locLinhaXLS, 6, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)
                    subXLSImprimeCelula(locVlReabertura / locValor, locLinhaXLS, 8, "D", locFonteXLS,
                                        xlSemBordaExterna, , , , , locMascaraXLS)

                    subXLSImprimeCelula(0, locLinhaXLS, 9, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)
                    subXLSImprimeCelula(0, locLinhaXLS, 10, "D", locFonteXLS, xlSemBordaExterna, , , , ,
                                        locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 10, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                Else
                    subXLSImprimeCelula(locVlReabertura / locValor, locLinhaXLS, 6, "D", locFonteXLS,
                                        xlSemBordaExterna, , , , , locMascaraXLS)
                    ' Balance of reopened credits: realized minus forecast, scaled by locValor.
                    subXLSImprimeCelula(((locVlReabertura - locVlReabCredAdicional) / locValor), locLinhaXLS, 7, "D",
                                        locFonteXLS, xlSemBordaExterna, , , , , locMascaraXLS)

                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlBordaExternaSuperior, 2, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0)
                    subXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, 2)
                End If
                subXLSPulaLinha(1, locLinhaXLS)

                ' The expense part starts on a new page with its own header variant.
                subXLSNovaPagina(locLinhaXLS)
                ImprimeCabecalhoXLS(False, True)

                ' Atribui valor 3 para a variável para que seja efetuada a busca de valores
                ' da despesa.
                glfQuadroXML = enumQuadrosAnexo12.eQuadroDespesa
                ImprimeDespesaXLS(parInstituicao)

                ' The RPPS reserve is printed in exactly one of two places. Up to 2016, or for XML
                ' output in the TCE_ES model, it goes before intra expenses and amortization.
                ' Otherwise it goes after the expense totals. For example, 2017 on screen takes
                ' the later path.
                TrataReservaContigenciaRPPS()
                Dim locTemDadosReserva As Boolean = False

                If (glbExercicio <= 2016 Or
                    (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glfModelo = enumAnexo12Modelo.Anexo12_TCE_ES)) _
                Then
                    locTemDadosReserva = TrataReservaDoRPPS()
                    subTrataReservaRPPSExecutaImpressao(locTemDadosReserva)
                    ' For XML output in the TCE_ES model, an extra empty row follows the reserve
                    ' block.
                    If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glfModelo = enumAnexo12Modelo.Anexo12_TCE_ES Then
                        subXLSPulaLinha(1, locLinhaXLS)
                    End If
                End If

                ImprimeDespesasIntra()

                ImprimeAmortizacaoDividaXLS()

                If glbExercicio >= 2017 And
                   Not (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glfModelo = enumAnexo12Modelo.Anexo12_TCE_ES) Then

                    ' From 2017, outside TCE_ES XML, the reserve data is fetched here, but its
                    ' printing waits until after subImprimeTotaisDaDespesa.
                    locTemDadosReserva = TrataReservaDoRPPS()

                    ' For MG from 2019 with level keys, the current locVl* expense values are
                    ' folded into the expense totals before the totals row is printed.
                    If (glfRetornaNivelNoSQL And glbExercicio >= 2019 And glbUFPrefeitura = "MG") AndAlso
                       Not (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glfModelo = enumAnexo12Modelo.Anexo12_TCE_ES) _
                       Then

                        locTotalOrcadoIni = locTotalOrcadoIni + locVlOrcadoIni
                        locTotalCredAdic = locTotalCredAdic + locVlCredAdic
                        locTotalOrcadoAno = locTotalOrcadoAno + locVlOrcadoAno

                        locTotalEmpenhadoBim = locTotalEmpenhadoBim + locVlEmpenhadoBim
                        locTotalEmpenhadoAno = locTotalEmpenhadoAno + locVlEmpenhadoAno

                        locTotalLiquidadoBim = locTotalLiquidadoBim + locVlLiquidadoBim
                        locTotalLiquidadoAno = locTotalLiquidadoAno + locVlLiquidadoAno

                        locTotalDespesaPagaBim = locTotalDespesaPagaBim + locVlDespesaPagaBim
                        locTotalDespesaPagaAno = locTotalDespesaPagaAno + locVlDespesaPagaAno
                    End If
                End If

                subImprimeTotaisDaDespesa()

                If glbExercicio >= 2017 And
                   Not (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML And glfModelo = enumAnexo12Modelo.Anexo12_TCE_ES) Then
                    subTrataReservaRPPSExecutaImpressao(locTemDadosReserva)
                End If

                '
                ' Deficit com refinanciamento
                '
                If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela Or
                   glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer Then

                    ' Screen or container output gets the deficit values. The committed bimester
                    ' total is passed in two argument positions, along with the revenue forecasts
                    ' and subtotal III.
                    subImprimeValoresDeficit(locTotalOrcadoIni, locTotalOrcadoAno, locTotalEmpenhadoBim,
                                                        locTotalPrevisaoIni, locTotalPrevisaoAno,
                                                        glfValoresRelatorio.FieldByName("vlSubTotal_III").AsCurrency,
                                                        locTotalEmpenhadoBim)
                End If


                glfQuadroXML = enumQuadrosAnexo12.eQuadroNenhum
                ' Imprime o Restos a Pagar
                If glfRestos Then ImprimeRestos()

                ' The quadro is cleared again after restos, so the closing text carries no quadro
                ' tag.
                glfQuadroXML = enumQuadrosAnexo12.eQuadroNenhum

                ' The closing text is read from ParametrosRelatorio for this annex. It is printed
                ' only when present and non-blank after trimming, justified and merged over
                ' columns 1–8.
                glbSQL = "SELECT * FROM ParametrosRelatorio "
                glbSQL = glbSQL & "WHERE cdRelatorio = " & enumCP_Relatorios.AnexoXII
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, _
                                          glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    If Not IsNull(glbSnapShot.Fields("dsTextoFinal").Value) And VBLibrary.VB6Methods.Len6(Trim(glbSnapShot.Fields("dsTextoFinal").Value)) > 0 Then
                        subXLSImprimeCelula(Trim(glbSnapShot.Fields("dsTextoFinal").Value), locLinhaXLS, 1, "J",
                                            locFonteXLS, xlSemBordaExterna, , , , "S", Alinhamento:=True)
                        subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8, Alinhamento:=True)
                        subXLSPulaLinha(1, locLinhaXLS)
                    End If
                End If
                ' Closed in all cases once the closing-text query opens, whether or not a row was
                ' returned.
                glbSnapShot.Close()
            End If
' Reached both after normal completion and after a cancel, so the footnote and page setup are
' always written unless an exit or exception happened earlier.
L_3000:

            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 8)
            ' "não " is inserted unless intra amounts are included or shown separately. For
            ' example, with eIncluiIntra the note states they were considered.
            subXLSImprimeCelula("As Receitas e Despesas Intraorçamentárias " & _
                                If(glfFormaApresentarIntra = enumAnexosIntraForaReceita.eIncluiIntra Or
                                    glfFormaApresentarIntra = enumAnexosIntraForaReceita.eDemonstraForaReceita,
                                    "", "não ") & "foram consideradas para computo dos valores deste anexo",
                                locLinhaXLS, 2, "E", locFonteXLS)
            ' Only institution 1 closes the indirect revenue recordset here.
            If parInstituicao = 1 Then snpReceitaIndireta.Close()
            Dim locDataInicial As Date
            Dim locDataFinal As Date

            ' The period runs from the first day of the start month to the last day of the end
            ' month, in the exercise year. For example, a start in March and an end in April of
            ' 2016 give "01/3/2016" through the last day of April 2016.
            locDataInicial = VBLibrary.VB6Methods.CDate6("01/" & Month(CDate(glfDataInicial)) & "/" & glbExercicio)
            locDataFinal = fugRetornaUltimoDiaMes(CDate("01/" & Month(CDate(glfDataFinal)) & "/" & glbExercicio))


            ' When no additional information is written for this UG and period, the explanatory
            ' notes and final comment are written instead.
            If (fugImprimeInformacaoAdicionalRelatorio(CShort(glfCdUG),
                                                         enumCP_Relatorios.AnexoXII,
                                                         enuTipoSaidaRelatorio.enuExcel,
                                                         locDataInicial,
                                                         locDataFinal,
                                                         locLinhaXLS,
                                                         8)) = False Then
                subImprimeNotasExplicativas(2, 8)

                ImprimeComentarioFinal()
            End If

            subAjustaPagina2016()


            ' The last argument is 80 when percentage columns are present and 100 otherwise, with
            ' the margins and orientation taken from the global settings.
            subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, _
                               glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao,
                               If(glfPercentual, 80, 100))
            subXLSFinalizaRelatorio(glbQuebraPagina)
            ' The mouse pointer is restored to default only on the normal path; the error path
            ' below does not reset it.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch Exc As Exception
            ' Any exception ends the report with Err.Description in an exclamation box. In that
            ' case the footnote and page finalization are not written.
            supSMsgBox(Err.Description, vbExclamation)
        End Try
    End Sub
End Module

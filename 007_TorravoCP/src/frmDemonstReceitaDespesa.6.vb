' Builds the Excel version of the revenue and expense statement by economic category for the
' chosen months and management unit. ImprimeRelatorio resets running totals and flags kept in
' form-level fields, derives the period caption and date range, and assembles a layout tag string
' that fugPublicaTB and FugPublicarAssinantesRelatorio extend before supXLSInicializaRelatorio
' opens the sheet. It then writes the heading rows and walks snpRelatorio (revenue) alongside
' snpDespesa (expense), handing each pass to the routine for that group; the heading puts revenue
' from column 1 and expense from column 5, with percentages in columns 4 and 8. Deductions,
' remaining expenses, contingency reserve and totals follow, and then the sheet is finalised.
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmDemonstReceitaDespesa
    Inherits SUControls.SUForm

    '====================ROTINAS DA IMPRESSAO DE RELATORIO=======================
    Private Sub ImprimeRelatorio()
        ' Layout tag string; it is extended step by step and replaced by fugPublicaTB's result
        ' before it is used to open the sheet.
        Dim locForFormulaTB As String = ""

        ' Any exception ends the report with a message and restores the pointer, so each later
        ' step runs only if all earlier ones succeeded.
        Try

            'Inicializando variaveis
            locContaReceita = 0 'ContaReceita vale 0 para nao imprimir Total Corrente antes da rotina
            ' These accumulators and flags are form-level and keep values between runs, so they
            ' are reset here before ContaReceitaDespesa or any printing routine reads them.
            locContaDespesa = 0
            locCatReceita = ""
            locCatDespesa = "99"
            locTotalRecCorIntra = 0
            locTotalRecCapIntra = 0
            locTotalDesCorIntra = 0
            locTotalDesCapIntra = 0
            locTotalDeducao = 0

            locImpTotalCorrente = False 'Impede que o sistema imprima o Total Corrente, mesmo que esteja zerado
            locImpCorIntra = False
            locImpCapIntra = False

            ContaReceitaDespesa()

            ' Option 0 always gives "Exercício", option 1 always a month range, and option 2 picks
            ' the narrowest label that fits the chosen months.
            If optOpcao(0).Value = True Then
                locExercicio = "Exercício"
            ElseIf optOpcao(1).Value = True Then
                ' Format6 with "00" pads each month, so months 3 and 5 give "Meses 03-05".
                locExercicio = ("Meses " & VB6Methods.Format6(mskdtMesInicial.Text, "00", 0, 0) & "-" & VB6Methods.Format6(mskdtMesFinal.Text, "00", 0, 0)) & ""
            ElseIf optOpcao(2).Value = True Then
                ' These are plain text comparisons on the box contents, so a value only matches
                ' when the text is exactly "1", "12" and so on.
                If mskdtMesInicial.Text = "1" And mskdtMesFinal.Text = "12" Then
                    locExercicio = "Exercício"
                ElseIf mskdtMesInicial.Text = mskdtMesFinal.Text Then
                    locExercicio = funMesExtenso(Val(mskdtMesInicial.Text))
                ElseIf (mskdtMesInicial.Text = "1" And mskdtMesFinal.Text = "3") Or (mskdtMesInicial.Text = "4" And mskdtMesFinal.Text = "6") Or (mskdtMesInicial.Text = "7" And mskdtMesFinal.Text = "9") Or (mskdtMesInicial.Text = "10" And mskdtMesFinal.Text = "12") Then
                    ' Only the four calendar quarters reach here, so the final month divided by 3
                    ' is 1 to 4; months 4 to 6 give 6/3 = 2, and Mid takes 11 characters from
                    ' position (2-1)*11+1 = 12, the second fixed-width entry of Trimestre.
                    locTrimestre = mskdtMesFinal.Text / 3
                    locExercicio = Mid(Trimestre, ((locTrimestre - 1) * 11) + 1, 11)
                Else
                    locExercicio = ("Meses " & VB6Methods.Format6(mskdtMesInicial.Text, "00", 0, 0) & "-" & VB6Methods.Format6(mskdtMesFinal.Text, "00", 0, 0)) & ""
                End If
            End If
            ' The caption year comes from glbDtMovimento, while the date range below is built from
            ' glbExercicio.
            locExercicio = Trim(locExercicio) & " de " & Year(glbDtMovimento) & " - " & "Anexo 01, da Lei 4.320/64"

            Screen6.MousePointer = vbHourglass

            Dim locdtInicio As Date
            ' An empty start month falls back to 1 and an empty end month to 12, so an unset range
            ' covers the whole year; the built string puts day 01 before the month.
            locdtInicio = fugRetornaPrimeiroDiaMes(VB6Methods.CDate6("01/" & IIf(mskdtMesInicial.Text <> "", mskdtMesInicial.Text, "1") & "/" & glbExercicio)) 'Mudanca devido ao erro de desmembramento
            Dim locdtFim As Date
            locdtFim = fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & IIf(mskdtMesFinal.Text <> "", mskdtMesFinal.Text, "12") & "/" & glbExercicio)) 'Mudanca devido ao erro de desmembramento

            '-- DESENHANDO A TABELA
            locForFormulaTB = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00>" & _
                "<CS:00,00><CI:00,00>" & _
                "<ORIENT:2><REPETE:06>" & _
                "<PGINICIAL=" & Val(mskNrPaginaInicial.Text) & ">"

            ' The right header carries page, date and time placeholder tags that are left for the
            ' report layer to fill.
            locForFormulaTB = locForFormulaTB & _
                "<CABECALHODIREITO=Página: <@PaginaAtual@>" & vbCr & "<@Data@> <@Hora@>" & ">"

            'COLOCANDO RODAPE
            locForFormulaTB = locForFormulaTB & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">"
            locForFormulaTB = locForFormulaTB & ">"

            ' The year, fixed arguments, date range and UG code go in with the layout, and the
            ' returned string is what later steps use.
            locForFormulaTB = fugPublicaTB(locForFormulaTB, glbExercicio, 4, 6, 1, locdtInicio, locdtFim, mskcdUG.Text)

            ' If publishing signatories or opening the sheet fails, the pointer is reset and no
            ' rows are written.
            If FugPublicarAssinantesRelatorio(loccdRelatorio, Val(mskcdUG.Text), enuTipoSaidaRelatorio.enuExcel, locForFormulaTB) = False Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            'Inicializa o Relatorio, independente se houver informacao para o relatorio
            If Not supXLSInicializaRelatorio(loccdRelatorio, locForFormulaTB, True) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If


            '------------------------------------------------------------------------
            '---------------------- IMPRIMINDO INFORMACOES ------------------------
            '------------------------------------------------------------------------

            locLinhaXLS = 2

            ' Row 2 starts the heading: state name across columns 1 to 2 and report title across 3
            ' to 6.
            supXLSImprimeCelula(glbnmEstado, locLinhaXLS, 1, "E")
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            supXLSImprimeCelula("Demonstração da Receita e Despesa Segundo as Categorias Econômicas", _
                locLinhaXLS, 3, "E")
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 6)

            ' Without percentages, columns 3-4 and 7-8 are merged so each value spans the space
            ' the percentage would use; every row repeats this step.
            If chkPercentual.Value = vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If

            supXLSPulaLinha(1, locLinhaXLS)

            ' Second heading row holds the client name and the period caption built above.
            supXLSImprimeCelula(glbGenericas.NomeCliente, locLinhaXLS, 1, "E")
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2)
            supXLSImprimeCelula(locExercicio, locLinhaXLS, 3, "E")
            supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 6)

            If chkPercentual.Value = vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If

            supXLSPulaLinha(1, locLinhaXLS)


            If chkPercentual.Value = vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If
            ' This row is left empty apart from the merges.
            supXLSPulaLinha(1, locLinhaXLS)


            'Evitar com que haja sobreposicao do Titulo da Receita
            supXLSImprimeCelula("Unidade Gestora: " & clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, _
            locLinhaXLS, 1, "E", locFonteXLS)
            ' The management unit line spans all eight columns.
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 8)
            supXLSPulaLinha(1, locLinhaXLS)

            supXLSImprimeCelula("Receita", locLinhaXLS, 1, "C")

            ' With percentages, columns 4 and 8 get "%" headings instead of being merged.
            If chkPercentual.Value = vbChecked Then
                supXLSImprimeCelula("%", locLinhaXLS, 4, "C")
                supXLSImprimeCelula("%", locLinhaXLS, 8, "C")
            Else
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If

            supXLSImprimeCelula("Despesa", locLinhaXLS, 5, "C")

            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 15)
            supXLSPulaLinha(1, locLinhaXLS)

            If chkPercentual.Value = vbUnchecked Then
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
            End If
            supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3)
            supXLSPulaLinha(1, locLinhaXLS)

            ' Seeds the tracked level-1 category from the first revenue row so the deduction check
            ' below has a value to compare; an empty recordset skips the loop entirely.
            If Not snpRelatorio.EOF Then
                locCategoriaNivel1 = snpRelatorio("cdCategoriaNivel1").Value
            End If

            ' Each pass writes one row; the loop ends only when snpRelatorio runs out or
            ' glbRelatorioCancelado is set, and branches that print an expense do not move
            ' snpRelatorio.
            Do While Not snpRelatorio.EOF
                If glbRelatorioCancelado = True Then Exit Do

                ' Under this rule rows are routed by the Tipo field: revenue Tipo 1 to 4 and
                ' expense level-1 category 3 or 4 with Tipo 3 to 6, tried in alternating order so
                ' each revenue group is followed by its matching expense group.
                If Year(glbDtMovimento) >= 2007 And _
                (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) Then 'para paraqualquer ug, exceto pela 9999
                    If snpRelatorio("Tipo").Value = 1 Then
                        ReceitaCorrente()
                        snpRelatorio.MoveNext()
                    ElseIf Not snpDespesa.EOF Then
                        If snpDespesa("cdCategoriaNivel1").Value = 3 And snpDespesa("Tipo").Value = 3 Then
                            DespesaCorrente()
                        ElseIf snpRelatorio("Tipo").Value = 2 Then
                            ReceitaCorrenteIntra()
                            snpRelatorio.MoveNext()
                        ElseIf snpDespesa("cdCategoriaNivel1").Value = 3 And snpDespesa("Tipo").Value = 4 Then
                            DespesaCorrenteIntra()
                        ElseIf snpRelatorio("Tipo").Value = 3 Then
                            ReceitaCapital()
                            snpRelatorio.MoveNext()
                        ElseIf snpDespesa("cdCategoriaNivel1").Value = 4 And snpDespesa("Tipo").Value = 5 Then
                            DespesaCapital()
                            ' After a capital expense row exhausts snpDespesa, locSnpDespesa is
                            ' cleared so the later ImprimeDespesa check sees expenses as finished.
                            If snpDespesa.EOF = True Then
                                locSnpDespesa = False
                            End If
                        ElseIf snpRelatorio("Tipo").Value = 4 Then
                            ReceitaCapitalIntra()
                            snpRelatorio.MoveNext()
                        ElseIf snpDespesa("cdCategoriaNivel1").Value = 4 And snpDespesa("Tipo").Value = 6 Then
                            DespesaCapitalIntra()
                            If snpDespesa.EOF = True Then
                                locSnpDespesa = False
                            End If
                        End If
                    ElseIf snpRelatorio("Tipo").Value = 2 Then
                        ReceitaCorrenteIntra()
                        snpRelatorio.MoveNext()
                    ElseIf snpRelatorio("Tipo").Value = 3 Then
                        ReceitaCapital()
                        snpRelatorio.MoveNext()
                    ElseIf snpRelatorio("Tipo").Value = 4 Then
                        ReceitaCapitalIntra()
                        snpRelatorio.MoveNext()
                    End If
                Else
                    ' Otherwise rows are routed by level-1 category only: revenue category 1
                    ' first, then expense category 3 while locSnpDespesa is True, then revenue
                    ' category 2.
                    If snpRelatorio("cdCategoriaNivel1").Value = 1 Then
                        ReceitaCorrente()
                        snpRelatorio.MoveNext()

                    ElseIf locSnpDespesa = True Then
                        If snpDespesa("cdCategoriaNivel1").Value = 3 Then
                            DespesaCorrente()
                        ElseIf snpRelatorio("cdCategoriaNivel1").Value = 2 Then
                            ReceitaCapital()
                            snpRelatorio.MoveNext()
                        End If

                    ElseIf snpRelatorio("cdCategoriaNivel1").Value = 2 Then
                        ReceitaCapital()
                        snpRelatorio.MoveNext()

                    End If
                End If

                'Percentual
                If chkPercentual.Value = vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If

                ' Each pass closes its row with a border and advances locLinhaXLS.
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3)
                supXLSPulaLinha(1, locLinhaXLS)

                ' With deductions enabled, ImprimeDeducoes runs for a category once the next
                ' revenue row has a different level-1 category or the recordset has ended;
                ' categories 1, 1, 2 trigger it after the second row and again at the end.
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                    If snpRelatorio.EOF Then
                        ImprimeDeducoes(locCategoriaNivel1)
                    Else
                        If Not snpRelatorio("cdCategoriaNivel1").Value = locCategoriaNivel1 Then
                            ImprimeDeducoes(locCategoriaNivel1)
                            locCategoriaNivel1 = snpRelatorio("cdCategoriaNivel1").Value
                        End If
                    End If
                End If
            Loop

            ' -1 is True in VB, marking that expenses ran out.
            If snpDespesa.EOF Then
                locSemCapital = -1
            End If

            ' Remaining expenses are printed when still flagged as pending or when snpDespesa is
            ' at its end.
            If locSnpDespesa = True Or locSemCapital = -1 Then
                ImprimeDespesa()
            End If


            ' Intra capital headings come after the loop, under the same year and UG rule, only
            ' when no total has been printed and locCatReceita's numeric value is below 8.
            If Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = vbChecked) And Val(locCatReceita) < 8 And locImprimiuTotal = False Then

                locImpCapIntra = True

                'Percentual
                If chkPercentual.Value = vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3)
                supXLSPulaLinha(1, locLinhaXLS)


                '===Titulo da Receita e Despesa de Capital
                supXLSImprimeCelula("Receitas de Capital Intraorçamentária", locLinhaXLS, 1, "E")
                supXLSImprimeCelula("Despesas de Capital Intraorçamentária", locLinhaXLS, 5, "E")

                If chkPercentual.Value = vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3)
                supXLSPulaLinha(1, locLinhaXLS)

            End If

            ' The contingency reserve row appears only when non-zero; its percentage divides by
            ' locTotalReceita, so 50,000 of 1,000,000 gives 5, and a zero total prints 0 rather
            ' than dividing.
            If locvlReservaCont <> 0 Then

                If chkPercentual.Value = vbUnchecked Then
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Reserva de Contingência", locLinhaXLS, 5, "E")
                SubImprimeCelulaNumericoDecimal(locLinhaXLS, 7, locvlReservaCont)
                If chkPercentual.Value = vbChecked Then
                    If locvlReservaCont <> 0 And locTotalReceita <> 0 Then
                        SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, (locvlReservaCont / locTotalReceita) * 100)
                    Else
                        SubImprimeCelulaNumericoDecimal(locLinhaXLS, 8, 0)
                    End If
                Else
                    supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4)
                    supXLSAgrupaCelulas(locLinhaXLS, 7, locLinhaXLS, 8)
                End If

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, 3)
                supXLSPulaLinha(1, locLinhaXLS)

                ' Setting this flag makes TotalCapital run below.
                locImprimeTotCapital = True


            End If


            If locImprimeTotCapital = True Then
                TotalCapital()
            End If

            ' The grand total is written on every run that reaches this point.
            TotalGeral()

            ' The date range is rebuilt exactly as for locdtInicio and locdtFim; when this routine
            ' returns False, ImprimeComentarioFinal writes the closing text instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(mskcdUG.Text, loccdRelatorio, enuTipoSaidaRelatorio.enuExcel, fugRetornaPrimeiroDiaMes(VB6Methods.CDate6("01/" & IIf(mskdtMesInicial.Text <> "", mskdtMesInicial.Text, "1") & "/" & glbExercicio)), fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & IIf(mskdtMesFinal.Text <> "", mskdtMesFinal.Text, "12") & "/" & glbExercicio)), locLinhaXLS, 8) Then
                ImprimeComentarioFinal()
            End If
            'Comando que ajusta todas as colunas
            For locLinhaXLS = 1 To 8
                ' locLinhaXLS is reused as the column index 1 to 8, so its row position is lost
                ' and no rows can be written after this loop.
                supXLSAjustaColuna(locLinhaXLS)
            Next

            ' Page layout is taken from the global margin and orientation settings.
            supXLSAjustaPagina(glbnrMargemEsquerda, _
            glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, _
            glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, _
            0)
            supXLSFinalizaRelatorio(glbQuebraPagina, "", "", , True)
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            ' The message carries the translated error text, and the pointer is reset so the form
            ' is not left showing the busy cursor.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeRelatorio" & vbCrLf & vbCrLf & vbCrLf & (supRetornaErroTraduzido(Err, True)) & IIf(Erl > 0, vbCrLf & "Linha: " & Erl, ""), 16)
            Screen6.MousePointer = vbDefault
        End Try
    End Sub
'==========================================================================
End Class

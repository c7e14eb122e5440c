' Builds the Excel version of the patrimonial variations statement (Anexo 15 of law 4.320/64) on a
' four-column sheet. Columns 1–2 hold the active variations as label and amount, and columns 3–4
' hold the passive variations. ImprimeRelatorio resets the form-level accumulators and opens the
' report through the publishing and XLS helpers. It then fills each section by printing the left
' side, moving the shared row cursor locLinhaXLS back to the section's start row, and printing the
' right side beside it. Revenue rows come from snpReceita through the Receita* calls, and expenses
' come from ImprimeDespesa. Each account section loads snpContabil1 through
' SelecionaContasContabeis after setting glfSQL, glfAtiva and locNumeroPosicoes. The section sums
' feed the final totals, the deficit or surplus line and the grand total.
Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary

Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs once per request and reads form-level fields and recordsets. snpReceita must already be
    ''' open, because the revenue loop reads it without opening it. snpContabil1 is reopened and
    ''' closed here once for each account section.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        Dim locChamaRelatorio As String

        ' Number-format code passed as the last argument of every amount cell: 3 by default,
        ' switched to 1 in thousands mode.
        locMascara = 3

        ' In thousands mode every printed amount is divided by locValor = 1000, so a balance of
        ' 2,500,000 prints as 2,500. Otherwise locValor keeps whatever value it already holds.
        If chkMilhares.Value = VBRUN.CheckBoxConstants.vbChecked Then
            locValor = 1000
            locMascara = 1
        End If

        ' Font code used for labels, subtotals and totals; detail account rows pass 0 instead.
        locFonteXLS = 7

        ' All section and report accumulators start at zero so that running the report again from
        ' the same form does not add onto the previous run's totals.
        locTotalRecCorrente = 0 : locTotalRecCapital = 0 : locTotalDespCorrente = 0 : locTotalDespCapital = 0
        locVlCalculo = 0 : locVlCalculo1 = 0 : locVlInterferencia = 0 : locVlInterferenciaD = 0
        locVlMutacaoCredito = 0 : locVlMutacaoDebito = 0 : locVlOutrosCredito = 0 : locVlOutrosDebito = 0
        locNivel2 = 0 : locPar = 0 : locSomaCor = 0 : locSomaCap = 0 : locSomaDcor = 0
        locSomaCorIntra = 0 : locSomaCapIntra = 0 : locTotalRecCorrenteIntra = 0 : locTotalRecCapitalIntra = 0

        ' glfAtiva starts on the active side. locImprimiuDedutora and locVlDeducao are reset only
        ' here, not between revenue categories, so each subtotal block reads them as the Receita*
        ' calls leave them.
        glfAtiva = True : locImprimiuDedutora = False : locVlDeducao = 0

        ' Hourglass for the whole build. The reset at the end sits outside both If blocks, so the
        ' cursor is restored even when publishing or initialization declines.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '2010.01.19
        loccdRelatorio = 671
        ' Report code 671 identifies this report to both the publishing call and the XLS
        ' initialization. The tag string carries the sheet layout settings, and the right-hand
        ' header has page, date and time placeholders, split into two lines by Chr(13).
        locChamaRelatorio = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:06>"
        locChamaRelatorio = locChamaRelatorio & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"

        ' Val turns the unit text into a number (0 for non-numeric text) before the Short
        ' conversion. The body runs only when publishing and XLS initialization both succeed.
        If FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(Val(mskcdUG.Text)), enuTipoSaidaRelatorio.enuExcel, locChamaRelatorio) Then
            If supXLSInicializaRelatorio(loccdRelatorio, locChamaRelatorio, True) = True Then

                ' Rows are numbered from 1. Every supXLSPulaLinha call advances locLinhaXLS, the
                ' single row cursor shared by all sections and by ImprimeDespesa.
                locLinhaXLS = 1
                locLinhaXLS = 1
                ' Description columns 1 and 3 are twice as wide as amount columns 2 and 4.
                supXLSAjustaColuna(1, 40)
                supXLSAjustaColuna(2, 20)
                supXLSAjustaColuna(3, 40)
                supXLSAjustaColuna(4, 20)

                ' Header block: the state name and the report title share the first row; the
                ' client and state follow on the next row, both left-aligned ("E").
                supXLSImprimeCelula(glbnmEstado, locLinhaXLS, 1, "E", locFonteXLS, , , 1)
                supXLSImprimeCelula("Demonstração das Variações Patrimoniais ", locLinhaXLS, 3, "E", locFonteXLS, , 1)

                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "E", locFonteXLS, , 1)

                ' The period caption is merged across columns 3–4 so the long text stays inside
                ' the right-hand pair of columns.
                supXLSImprimeCelula(lblDsMesExtenso.Caption & " - Anexo 15 da lei 4.320/64", locLinhaXLS, 3, "E", 0, XL_ESTILO.enuXLEstilo1)
                supXLSAgrupaCelulas(locLinhaXLS, 3, locLinhaXLS, 4, 0)

                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Unidade Gestora:  " & clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, locLinhaXLS, 1, "E", locFonteXLS)
                ' The unit name is merged across all four columns.
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4, 0)

                supXLSPulaLinha(1, locLinhaXLS)

                ' The currency caption follows the same thousands choice that set locValor and
                ' locMascara.
                If chkMilhares.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    supXLSImprimeCelula("R$ Milhares", locLinhaXLS, 3, "E", locFonteXLS)
                Else
                    supXLSImprimeCelula("R$", locLinhaXLS, 3, "E", locFonteXLS)
                End If
                supXLSPulaLinha(1, locLinhaXLS)

                ' Side headings: from here on, the left pair of columns is the active side and the
                ' right pair is the passive side.
                supXLSImprimeCelula("VARIAÇÕES ATIVAS", locLinhaXLS, 1, "C", 0, XL_ESTILO.enuXLEstilo1)
                supXLSImprimeCelula("VARIAÇÕES PASSIVAS", locLinhaXLS, 3, "C", 0, XL_ESTILO.enuXLEstilo1)

                supXLSPulaLinha(2, locLinhaXLS)

                ' locCatDespesa takes the Nivel1 of the current snpDespesa record before any
                ' expense is printed, but only when locSnpDespesa is -1.
                If locSnpDespesa = -1 Then
                    locCatDespesa = snpDespesa("Nivel1").Value
                End If

                ' Each section heading is a bordered box over columns 1–4 with the title centred
                ' in column 2. The numbers in parentheses follow the left side (1–6) and the right
                ' side (7–12), as on the final total lines.
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.enuXLCelulaTodaBorda, , , XL_BORDAINTERNA.enuXLCaixaSimples)
                supXLSImprimeCelula("(1)                           RESULTANTES DA EXECUÇÃO ORÇAMENTÁRIA               (7)         ", locLinhaXLS, 2, "C")

                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Receitas Orçamentárias", locLinhaXLS, 1, "E", locFonteXLS)
                ' The right border on column 2 is repeated on almost every row; together these
                ' borders draw the vertical line that separates the two sides.
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("Despesas Orçamentárias", locLinhaXLS, 3, "E", locFonteXLS)

                supXLSPulaLinha(1, locLinhaXLS)

                ' The subtotal checks below compare locCatReceita with the next record's Nivel1.
                ' This method clears it here and never assigns it again, so its value comes from
                ' the calls made inside the loop.
                locCatReceita = ""

                ' Start row of the revenue column. The expense column is later printed from this
                ' same row so that both appear side by side.
                Dim locLinhaInicialReceita As Short = locLinhaXLS

                Do While Not snpReceita.EOF
                    ' Cancelling leaves only this loop early; the expense, account and summary
                    ' sections after it still run and the report is still finalized.
                    If glbRelatorioCancelado Then Exit Do

                    ' Nivel1 picks the revenue category: 1 current, 2 capital, 7 and 8 their
                    ' intra-budget counterparts. Any other value prints nothing here, but the
                    ' record is still skipped by the MoveNext below.
                    If snpReceita("Nivel1").Value = 1 Then
                        ReceitaCorrente()
                    ElseIf snpReceita("Nivel1").Value = 2 Then
                        ReceitaCapital()
                    ElseIf snpReceita("Nivel1").Value = 7 Then
                        ReceitaCorrenteIntra()
                    ElseIf snpReceita("Nivel1").Value = 8 Then
                        ReceitaCapitalIntra()
                    End If

                    ' Advancing before the break checks lets them look at the next record. A
                    ' subtotal is printed when the data has ended or the next category differs
                    ' from locCatReceita.
                    snpReceita.MoveNext()

                    ' End of data: close whichever category was printed last, using the same
                    ' layout as the mid-data blocks further down.
                    If snpReceita.EOF Then

                        '-----------------------------------
                        ' Zera Soma do NIVEL '1'
                        '------------------------------------
                        If locCatReceita = "1" Then
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)

                            ' With deductions, the block prints the deduction total and then
                            ' labels the sum as net; without deductions it prints a plain sum. The
                            ' net line prints locSomaCor itself, not locSomaCor minus
                            ' locVlDeducao.
                            If locImprimiuDedutora Then
                                supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                                supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)

                                supXLSPulaLinha(1, locLinhaXLS)

                                supXLSImprimeCelula("Total Líquido - Receitas Correntes", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            Else

                                supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            End If
                            supXLSImprimeCelula(locSomaCor / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            ' The subtotal is cleared after printing. The final totals read the
                            ' locTotalRec* fields, not these per-category sums.
                            locSomaCor = 0
                            '-----------------------------------
                            ' Zera Soma do NIVEL '2'
                            '------------------------------------
                        ElseIf locCatReceita = "2" Then
                            ' Capital revenues: same layout as the current-revenue block, reading
                            ' locSomaCap.
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)

                            If locImprimiuDedutora Then
                                supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                                supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)

                                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                                supXLSPulaLinha(1, locLinhaXLS)

                                supXLSImprimeCelula("Total Líquido - Receitas de Capital", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            Else

                                supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            End If
                            supXLSImprimeCelula(locSomaCap / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)
                            locSomaCap = 0
                        ElseIf locCatReceita = "7" Then
                            ' Intra-budget current revenues, reading locSomaCorIntra.
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)
                            If locImprimiuDedutora Then
                                supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                                supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)

                                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                                supXLSPulaLinha(1, locLinhaXLS)

                                supXLSImprimeCelula("Total Líquido - Receitas Correntes Intraorçamentárias", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            Else

                                supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            End If
                            supXLSImprimeCelula(locSomaCorIntra / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            locSomaCorIntra = 0
                        ElseIf locCatReceita = "8" Then
                            ' Intra-budget capital revenues, reading locSomaCapIntra.
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)

                            If locImprimiuDedutora Then
                                supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                                supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)

                                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                                supXLSPulaLinha(1, locLinhaXLS)

                                supXLSImprimeCelula("Total Líquido - Receitas de Capital Intraorçamentárias", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            Else

                                supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                            End If
                            supXLSImprimeCelula(locSomaCapIntra / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)
                            locSomaCapIntra = 0
                        End If

                    ElseIf locCatReceita <> snpReceita("Nivel1").Value And locCatReceita = "1" Then
                        ' Category change in mid-data. Example: for records with Nivel1 1, 1, 2,
                        ' after the second record the next value is 2 while locCatReceita is "1".
                        ' The current-revenue subtotal prints here and locSomaCor restarts at 0
                        ' for any later category-1 block.
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)

                        If locImprimiuDedutora Then
                            supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                            supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)

                            supXLSImprimeCelula("Total Líquido - Receitas Correntes", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                        Else
                            supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                        End If
                        supXLSImprimeCelula(locSomaCor / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)

                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        locSomaCor = 0
                    ElseIf locCatReceita <> snpReceita("Nivel1").Value And locCatReceita = "2" Then
                        ' Change away from capital revenues: prints and clears locSomaCap.
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)

                        If locImprimiuDedutora Then
                            supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                            supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)

                            supXLSImprimeCelula("Total Líquido - Receitas de Capital", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                        Else
                            supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                        End If
                        supXLSImprimeCelula(locSomaCap / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locSomaCap = 0
                    ElseIf locCatReceita <> snpReceita("Nivel1").Value And locCatReceita = "7" Then
                        ' Change away from intra-budget current revenues: prints and clears
                        ' locSomaCorIntra.
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)

                        If locImprimiuDedutora Then
                            supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                            supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)

                            supXLSImprimeCelula("Total Líquido - Receitas Correntes Intraorçamentárias", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                        Else
                            supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                        End If
                        supXLSImprimeCelula(locSomaCorIntra / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)

                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        locSomaCorIntra = 0
                    ElseIf locCatReceita <> snpReceita("Nivel1").Value And locCatReceita = "8" Then
                        ' Change away from intra-budget capital revenues: prints and clears
                        ' locSomaCapIntra.
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        If locImprimiuDedutora Then
                            supXLSImprimeCelula("Soma Dedução .....", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                            supXLSImprimeCelula(locVlDeducao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)

                            supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                            supXLSPulaLinha(1, locLinhaXLS)

                            supXLSImprimeCelula("Total Líquido - Receitas de Capital Intraorçamentárias", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 2)
                        Else
                            supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                        End If
                        supXLSImprimeCelula(locSomaCapIntra / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locSomaCapIntra = 0
                    End If

                    ' Runs after every record, whether or not a subtotal was printed. It keeps the
                    ' column-2 divider continuous and moves one row down.
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                    supXLSPulaLinha(1, locLinhaXLS)

                Loop

                ' First row after the revenue lines, kept so the totals row can go below the
                ' longer of the two columns.
                Dim locLinhaFinalReceita As Short = locLinhaXLS

                locLinhaXLS = locLinhaInicialReceita

                ' ImprimeDespesa starts at the revenue start row and moves locLinhaXLS down
                ' columns 3–4.
                ImprimeDespesa()

                ' The totals go on the lower of the two end rows. Example: if revenues end at row
                ' 30 and expenses at row 25, totals go on row 30; if expenses end at row 34, they
                ' go on row 34.
                If locLinhaXLS < locLinhaFinalReceita Then locLinhaXLS = locLinhaFinalReceita

                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("Total ...................", locLinhaXLS, 1, "E", locFonteXLS)
                ' The revenue total is the sum of the four category totals. The expense total is
                ' current plus capital. Both come from accumulators filled by the calls above and
                ' are scaled by locValor.
                supXLSImprimeCelula((locTotalRecCorrente + locTotalRecCapital + locTotalRecCorrenteIntra + locTotalRecCapitalIntra) / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("Total ...................", locLinhaXLS, 3, "E", locFonteXLS)
                supXLSImprimeCelula((locTotalDespCorrente + locTotalDespCapital) / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSPulaLinha(1, locLinhaXLS)

                ' Reused as the shared start row for the next pair of columns.
                locLinhaInicialReceita = locLinhaXLS

                '--------------------------------------------------------
                'IMPRIME MUTAÇÕES ATIVAS - INTERFERENCIAS ATIVAS - NIVEL - 612
                '--------------------------------------------------------

                Dim locNivelAtual As Integer = 0

                ' Each account section sets three inputs before SelecionaContasContabeis fills
                ' snpContabil1: locNumeroPosicoes, the glfSQL filter on the account-level prefix,
                ' and glfAtiva for the side. This one keeps the accounts whose first three digits
                ' are 612.
                locNumeroPosicoes = locNivelInterferenciaAtiva
                glfSQL = " AND MID(cdNivelContabil, 1, 3) = 612"
                glfAtiva = True
                SelecionaContasContabeis(False)

                Do While Not snpContabil1.EOF

                    ' The three-digit prefix text is compared numerically with 612. The loop stops
                    ' at the first account past it, so it relies on rows arriving in account
                    ' order.
                    If Mid$(snpContabil1("cdConta").Value, 1, 3) > 612 Then Exit Do

                    ' The three-digit heading prints only for the first row. Example: the first
                    ' account starting with 6121 prints the 612 heading and sets locNivelAtual to
                    ' 612. Because 612 differs from the prefix 6121, the 6121 heading prints next
                    ' and locNivelAtual becomes 6121, so later 6121 accounts print only their own
                    ' line.
                    If locNivelAtual = 0 Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 3)), locLinhaXLS, 1, "E", 0)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 3))
                    End If

                    If locNivelAtual <> Mid$(snpContabil1("cdConta").Value, 1, 4) Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 4)), locLinhaXLS, 1, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 1)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 4))
                    End If

                    ' Detail line for the account itself, with its balance in column 2.
                    supXLSImprimeCelula(funBuscaNivelContabil(snpContabil1("cdConta").Value), locLinhaXLS, 1, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 2)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                    ' Null balances count as 0 in both sums. locVlInterferencia feeds the section
                    ' total and the final active total; locInterferencias feeds only the subtotal
                    ' below.
                    locVlInterferencia = locVlInterferencia + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    supXLSImprimeCelula(snpContabil1("vlSaldo").Value / locValor, locLinhaXLS, 2, "D", 0, , , , , , locMascara)
                    supXLSPulaLinha(1, locLinhaXLS)

                    locInterferencias = locInterferencias + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)

                    snpContabil1.MoveNext()

                Loop

                ' The subtotal is printed only when the sum is positive, and the sum is then
                ' cleared before the passive interference section adds to it.
                If locInterferencias > 0 Then
                    supXLSImprimeCelula("Soma .............", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 1)
                    supXLSImprimeCelula(locInterferencias / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                    supXLSPulaLinha(1, locLinhaXLS)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                    supXLSPulaLinha(1, locLinhaXLS)
                    locInterferencias = 0
                End If

                ' Closed before the next SelecionaContasContabeis call reloads snpContabil1.
                snpContabil1.Close()

                ' Saves the left side's end row, then returns the cursor to the section start so
                ' the passive interferences print beside the active ones.
                Dim locLinhaFinalInterferenciaAtiva As Short = locLinhaXLS
                locLinhaXLS = locLinhaInicialReceita

                '--------------------------------------------------------
                'IMPRIME MUTAÇÕES PASSIVAS - INTERFERENCIAS PASSIVAS - NIVEL - 512
                '--------------------------------------------------------


                locNivelAtual = 0

                ' Passive side: accounts with prefix 512, printed in columns 3–4. A left border on
                ' column 3 continues the divider here.
                locNumeroPosicoes = locNivelInterferenciaPassiva
                glfSQL = " AND MID(cdNivelContabil, 1, 3) = 512"
                glfAtiva = False
                SelecionaContasContabeis(False)

                Do While Not snpContabil1.EOF

                    If Mid$(snpContabil1("cdConta").Value, 1, 3) > 512 Then Exit Do

                    If locNivelAtual = 0 Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 3)), locLinhaXLS, 3, "E", 0)
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 3))
                    End If

                    If locNivelAtual <> Mid$(snpContabil1("cdConta").Value, 1, 4) Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 4)), locLinhaXLS, 3, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 1)
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 4))
                    End If
                    supXLSImprimeCelula(funBuscaNivelContabil(snpContabil1("cdConta").Value), locLinhaXLS, 3, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 2)
                    supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)

                    ' Null balances count as 0. locVlInterferenciaD feeds the passive totals, and
                    ' locInterferencias feeds the subtotal below.
                    locVlInterferenciaD = locVlInterferenciaD + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    locInterferencias = locInterferencias + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    supXLSImprimeCelula(snpContabil1("vlSaldo").Value / locValor, locLinhaXLS, 4, "D", 0, , , , , , locMascara)
                    supXLSPulaLinha(1, locLinhaXLS)

                    snpContabil1.MoveNext()

                Loop

                If locInterferencias > 0 Then
                    supXLSImprimeCelula("Soma .............", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 1)
                    supXLSImprimeCelula(locInterferencias / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                    ' The border covers this row and the next because the cursor then jumps two
                    ' rows.
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS + 1, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                    supXLSPulaLinha(2, locLinhaXLS)
                    locInterferencias = 0
                End If
                snpContabil1.Close()

                ' Same rule as after the expenses: the totals row goes below the longer side.
                If locLinhaXLS < locLinhaFinalInterferenciaAtiva Then locLinhaXLS = locLinhaFinalInterferenciaAtiva

                supXLSImprimeCelula("Total ...................", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 3)
                ' Cumulative totals: revenues plus active interferences on the left, expenses plus
                ' passive interferences on the right. Example: revenues of 1,000 and interferences
                ' of 200 print 1,200.
                supXLSImprimeCelula((locTotalRecCorrente + locTotalRecCapital + locTotalRecCorrenteIntra + locTotalRecCapitalIntra + locVlInterferencia) / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("Total ...................", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 3)
                supXLSImprimeCelula((locTotalDespCorrente + locTotalDespCapital + locVlInterferenciaD) / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.enuXLCelulaTodaBorda, , , XL_BORDAINTERNA.enuXLCaixaSimples)
                supXLSImprimeCelula("(2)                              MUTAÇÕES PATRIMONIAIS                                    (8)         ", locLinhaXLS, 2, "C", 0)

                supXLSPulaLinha(1, locLinhaXLS)

                locVlCalculo = 0 : locVlCalculo1 = 0

                '--------------------------------------------------------
                'IMPRIME MUTAÇÕES ATIVAS - NIVEL - 613
                '--------------------------------------------------------

                locNivelAtual = 0
                ' Start row for the mutation section, shared by the 613 and 513 columns.
                locLinhaInicialReceita = locLinhaXLS

                ' Active mutations: accounts with prefix 613, using the same grouping and ordering
                ' rules as the interference loops.
                locNumeroPosicoes = locNivelMutacaoAtiva
                glfSQL = " AND MID(cdNivelContabil, 1, 3) = 613"
                glfAtiva = True
                SelecionaContasContabeis(False)

                locNivelAtual = 0
                Do While Not snpContabil1.EOF

                    If Mid$(snpContabil1("cdConta").Value, 1, 3) > 613 Then Exit Do

                    If locNivelAtual = 0 Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 3)), locLinhaXLS, 1, "E", 0)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 3))
                    End If

                    If locNivelAtual <> Mid$(snpContabil1("cdConta").Value, 1, 4) Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 4)), locLinhaXLS, 1, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 1)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 4))
                    End If

                    supXLSImprimeCelula(funBuscaNivelContabil(snpContabil1("cdConta").Value), locLinhaXLS, 1, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 2)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                    supXLSImprimeCelula(snpContabil1("vlSaldo").Value / locValor, locLinhaXLS, 2, "D", 0, , , , , , locMascara)
                    locVlCalculo = locVlCalculo + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    ' Null balances count as 0. locVlMutacaoCredito feeds this section's total and
                    ' the final active total.
                    locVlMutacaoCredito = locVlMutacaoCredito + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    supXLSPulaLinha(1, locLinhaXLS)

                    snpContabil1.MoveNext()

                Loop

                snpContabil1.Close()

                ' Active mutations' end row, compared below with the passive side.
                Dim locLinhaFinalMutacaoAtiva As Short = locLinhaXLS

                '--------------------------------------------------------
                'IMPRIME MUTAÇÕES PASSIVAS - NIVEL - 513
                '--------------------------------------------------------

                locLinhaXLS = locLinhaInicialReceita

                locNivelAtual = 0

                ' Passive mutations: prefix 513 in columns 3–4, with balances summed into
                ' locVlMutacaoDebito.
                locNumeroPosicoes = locNivelMutacaoPassiva
                glfSQL = " AND MID(cdNivelContabil, 1, 3) = 513"
                glfAtiva = False
                SelecionaContasContabeis(False)

                Do While Not snpContabil1.EOF

                    If Mid$(snpContabil1("cdConta").Value, 1, 3) > 513 Then Exit Do

                    If locNivelAtual = 0 Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 3)), locLinhaXLS, 3, "E", 0)
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 3))
                    End If

                    If locNivelAtual <> Mid$(snpContabil1("cdConta").Value, 1, 4) Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 4)), locLinhaXLS, 3, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 1)
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 4))
                    End If
                    supXLSImprimeCelula(funBuscaNivelContabil(snpContabil1("cdConta").Value), locLinhaXLS, 3, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 2)
                    supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                    supXLSImprimeCelula(snpContabil1("vlSaldo").Value / locValor, locLinhaXLS, 4, "D", 0, , , , , , locMascara)
                    locVlMutacaoDebito = locVlMutacaoDebito + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    supXLSPulaLinha(1, locLinhaXLS)

                    snpContabil1.MoveNext()

                Loop

                ' The section totals go below the longer of the two mutation columns.
                If locLinhaXLS < locLinhaFinalMutacaoAtiva Then locLinhaXLS = locLinhaFinalMutacaoAtiva

                snpContabil1.Close()
                ' Unlike the previous totals row, these totals cover only this section's sums.
                supXLSImprimeCelula("Total ...................", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 3)
                supXLSImprimeCelula(locVlMutacaoCredito / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)

                supXLSImprimeCelula("Total ...................", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 3)
                supXLSImprimeCelula(locVlMutacaoDebito / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)

                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.enuXLCelulaTodaBorda, , , XL_BORDAINTERNA.enuXLCaixaSimples)

                supXLSImprimeCelula("(3)                              INDEPENDENTES DA EXECUÇÃO ORÇAMENTÁRIA                    (9) ", locLinhaXLS, 2, "C", 0)

                supXLSPulaLinha(1, locLinhaXLS)

                ' Cleared again here so that these sums hold only section (3).
                locVlOutrosDebito = 0 : locVlOutrosCredito = 0

                '--------------------------------------------------------
                'IMPRIME CREDITO EXECUÇÃO ORÇAMENTÁRIA - NIVEL - 62
                '--------------------------------------------------------

                locNivelAtual = 0
                locLinhaInicialReceita = locLinhaXLS

                ' This section calls SelecionaContasContabeis with True, unlike the earlier ones,
                ' and filters on a four-digit range, 6200–6299.
                locNumeroPosicoes = locNivelExecucaoAtiva
                glfSQL = " AND MID(cdNivelContabil, 1, 4) BETWEEN 6200 AND 6299"
                glfAtiva = True
                SelecionaContasContabeis(True)

                locNivelAtual = 0
                Do While Not snpContabil1.EOF

                    ' Stops at the first account whose three-digit prefix is above 623.
                    If Mid$(snpContabil1("cdConta").Value, 1, 3) > 623 Then Exit Do

                    If locNivelAtual = 0 Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 3)), locLinhaXLS, 1, "E", 0)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 3))
                    End If

                    If locNivelAtual <> Mid$(snpContabil1("cdConta").Value, 1, 4) Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 4)), locLinhaXLS, 1, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 1)
                        supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 4))
                    End If

                    supXLSImprimeCelula(funBuscaNivelContabil(snpContabil1("cdConta").Value), locLinhaXLS, 1, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 2)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                    supXLSImprimeCelula(snpContabil1("vlSaldo").Value / locValor, locLinhaXLS, 2, "D", 0, , , , , , locMascara)
                    ' Null balances count as 0. locVlOutrosCredito feeds this section's total and
                    ' the final active total.
                    locVlOutrosCredito = locVlOutrosCredito + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    supXLSPulaLinha(1, locLinhaXLS)

                    snpContabil1.MoveNext()

                Loop

                snpContabil1.Close()

                ' End row of the active side, kept for the same lower-row rule as before.
                Dim locLinhaFinalMutacaoAtivaContinuacao As Short = locLinhaXLS

                '--------------------------------------------------------
                'IMPRIME DEBITO EXECUÇÃO ORÇAMENTÁRIA - NIVEL - 52
                '--------------------------------------------------------

                locLinhaXLS = locLinhaInicialReceita

                locNivelAtual = 0
                ' Passive side: accounts 5200–5299, stopping above prefix 523, with balances
                ' summed into locVlOutrosDebito.
                locNumeroPosicoes = locNivelExecucaoPassiva
                glfSQL = " AND MID(cdNivelContabil, 1, 4) BETWEEN 5200 AND 5299"
                glfAtiva = False
                SelecionaContasContabeis(True)

                Do While Not snpContabil1.EOF

                    If Mid$(snpContabil1("cdConta").Value, 1, 3) > 523 Then Exit Do

                    If locNivelAtual = 0 Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 3)), locLinhaXLS, 3, "E", 0)
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 3))
                    End If

                    If locNivelAtual <> Mid$(snpContabil1("cdConta").Value, 1, 4) Then
                        supXLSImprimeCelula(funBuscaNivelContabil(Mid$(snpContabil1("cdConta").Value, 1, 4)), locLinhaXLS, 3, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 1)
                        supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                        supXLSPulaLinha(1, locLinhaXLS)
                        locNivelAtual = CInt(Mid$(snpContabil1("cdConta").Value, 1, 4))
                    End If
                    supXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 3, XL_BORDAEXTERNA.enuXLCelulaBordaEsquerda)
                    supXLSImprimeCelula(funBuscaNivelContabil(snpContabil1("cdConta").Value), locLinhaXLS, 3, "E", 0, XL_ESTILO.enuXLEstilo0, , , , , , , , 2)
                    supXLSImprimeCelula(snpContabil1("vlSaldo").Value / locValor, locLinhaXLS, 4, "D", 0, , , , , , locMascara)
                    locVlOutrosDebito = locVlOutrosDebito + If(IsNull(snpContabil1("vlSaldo").Value), 0, snpContabil1("vlSaldo").Value)
                    supXLSPulaLinha(1, locLinhaXLS)

                    snpContabil1.MoveNext()

                Loop

                ' The totals go below the longer of the two columns.
                If locLinhaXLS < locLinhaFinalMutacaoAtivaContinuacao Then locLinhaXLS = locLinhaFinalMutacaoAtivaContinuacao

                snpContabil1.Close()

                ' A bordered spacer row comes before the section totals.
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Total ...................", locLinhaXLS, 1, "E", locFonteXLS, , , , , , , , , 3)
                supXLSImprimeCelula(locVlOutrosCredito / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("Total ...................", locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 3)
                supXLSImprimeCelula(locVlOutrosDebito / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSPulaLinha(1, locLinhaXLS)

                ' If fewer than six rows remain, a new page starts so the summary block is not
                ' split. The block runs five rows, from the variation totals to the grand total.
                If glbLinhasRestantes < 6 Then
                    supNovaPagina()
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.enuXLCelulaTodaBorda, , , XL_BORDAINTERNA.enuXLCaixaSimples)

                supXLSImprimeCelula("Total das Variações Ativas      (4)", locLinhaXLS, 1, "E", locFonteXLS)

                ' Active total = revenues + active interferences + active mutations + active items
                ' of section (3). The passive total beside it adds expenses, passive mutations,
                ' passive items of section (3) and passive interferences.
                supXLSImprimeCelula((locTotalRecCorrente + locTotalRecCapital + locTotalRecCorrenteIntra + locTotalRecCapitalIntra + locVlInterferencia + locVlMutacaoCredito + locVlOutrosCredito) / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)

                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("Total das Variações Passivas      (10)", locLinhaXLS, 3, "E", locFonteXLS)
                supXLSImprimeCelula((locTotalDespCorrente + locTotalDespCapital + locVlMutacaoDebito + locVlOutrosDebito + locVlInterferenciaD) / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)

                ' The same totals are kept unscaled for the result and grand-total comparisons
                ' below.
                locVlCalculo = locTotalRecCorrente + locTotalRecCapital + locTotalRecCorrenteIntra + locTotalRecCapitalIntra + locVlInterferencia + locVlMutacaoCredito + locVlOutrosCredito
                locVlCalculo1 = locTotalDespCorrente + locTotalDespCapital + locVlMutacaoDebito + locVlOutrosDebito + locVlInterferenciaD

                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.enuXLCelulaTodaBorda, , , XL_BORDAINTERNA.enuXLCaixaSimples)
                ' The deficit prints on the active side and the surplus on the passive side, each
                ' only when the other side is larger. Equal totals leave both amounts blank.
                ' Example: active 1,500 and passive 1,200 print a surplus of 300 in column 4.
                supXLSImprimeCelula("Resultado Patrimonial (DÉFICIT) (5)", locLinhaXLS, 1, "E", locFonteXLS)
                If locVlCalculo1 > locVlCalculo Then
                    supXLSImprimeCelula((locVlCalculo1 - locVlCalculo) / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)
                End If
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.enuXLCelulaTodaBorda, , , XL_BORDAINTERNA.enuXLCaixaSimples)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)

                supXLSImprimeCelula("Resultado Patrimonial (SUPERÁVIT) (11)", locLinhaXLS, 3, "E", locFonteXLS)
                If locVlCalculo1 < locVlCalculo Then
                    supXLSImprimeCelula((locVlCalculo - locVlCalculo1) / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                End If
                supXLSPulaLinha(1, locLinhaXLS)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("TOTAL GERAL                     (6)", locLinhaXLS, 1, "E", locFonteXLS)
                ' Grand total: the smaller side is raised to the larger, so both columns print the
                ' larger total. With 1,500 and 1,200, both show 1,500. The second check sees the
                ' already-raised locVlCalculo, so only one side ever changes.
                If locVlCalculo1 > locVlCalculo Then
                    locVlCalculo = locVlCalculo + (locVlCalculo1 - locVlCalculo)
                End If
                supXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , , locMascara)

                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSImprimeCelula("TOTAL GERAL                       (12)", locLinhaXLS, 3, "E", locFonteXLS)
                If locVlCalculo1 < locVlCalculo Then
                    locVlCalculo1 = locVlCalculo1 + (locVlCalculo - locVlCalculo1)
                End If
                supXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)

                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2, XL_BORDAEXTERNA.enuXLCelulaBordaDireita)
                supXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 4, XL_BORDAEXTERNA.enuXLCelulaTodaBorda, , , XL_BORDAINTERNA.enuXLCaixaSimples)

                supXLSPulaLinha(1, locLinhaXLS)
                ' Period for the additional-information lookup: the first day of the initial month
                ' through the last day of the final month of glbExercicio, built from day-first
                ' date text.
                Dim dDataIn1 As DateTime = VBLibrary.VB6Methods.CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
                Dim dDataFim1 As DateTime = fugRetornaUltimoDiaMes(CDate("01/" & mskdtMesFinal.Text & "/" & glbExercicio))
                ' ImprimeComentarioFinal runs only when fugImprimeInformacaoAdicionalRelatorio
                ' returns False for this unit, report and period.
                If Not fugImprimeInformacaoAdicionalRelatorio(mskcdUG.Text, loccdRelatorio, enuTipoSaidaRelatorio.enuExcel, dDataIn1, dDataFim1, locLinhaXLS, 4) Then
                    ImprimeComentarioFinal()
                End If
                ' Page setup takes the global margins and orientation, and the sheet is then
                ' finalized with glbQuebraPagina.
                supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)

                supXLSFinalizaRelatorio(glbQuebraPagina)
            End If
        End If

        ' Restores the normal cursor on every path that reaches here, including when the report
        ' never opened.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class

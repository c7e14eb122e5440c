' Builds two blocks of an Excel sheet for this report annex: the capital receipts from asset sales
' and how those funds were applied, then the health spending against its constitutional minimum.
' Each block writes cells, merges and borders at the shared row cursor locLinXLS, which moves down
' one row with each subXLSPulaLinha call. The sale receipts come from running the Anexo 11 report
' first. The application figures come from Anexo 11 properties for exercise 2015, and otherwise
' from a SQL query that varies with the movement year. The health figures are read back after
' running report 12. Every row uses the same grid: label in columns 1–3, first value in 4–5 and
' second value in 6–7, with amounts divided by locMilhares and shown with locMascara.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO14

    '####################################################################################################################
    Private Function funAlienacaoAtivos() As Boolean

        ' Any exception drops to the Catch below, which shows a translated message and leaves the
        ' result False.
        Try
            ' False is set first so that each Exit Function after a failed recordset returns
            ' False. Only a full run reaches the True at the end.
            funAlienacaoAtivos = False

            ' The Anexo 11 object must run GerarRelatorio before its Obter* methods are read
            ' further down, because those values come from that run.
            Dim clsAnexo11 = New clsSICONFI_RREO_ANEXO11
            Dim vlReceitaAteBimestre As Decimal
            Dim vlReceitaSaldoRealizar As Decimal
            Dim vlAplicacaoRececitaSaldoRealizar As Decimal


            ' The Anexo 11 containers are built before the report call, which receives
            ' clsReceitasAnexo11, clsDespesasAnexo11 and clsSaldosAnexo11 as arguments.
            subMontaContainer_RREO_Anexo11()
            Call clsAnexo11.GerarRelatorio(glfDtMesFinal, False, 587, False, clsReceitasAnexo11, clsDespesasAnexo11, clsSaldosAnexo11,
                                           "", 0, "", "", "", "")

            ' Draws a border on the current row and then skips it, leaving a spacer between the
            ' previous block and this one.
            Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, 0, 0, 0, 0, 0, 0)
            Call subXLSPulaLinha(1, locLinXLS)
            ' Header row: the title is merged over columns 1–3, the period heading over 4–5 and
            ' "Saldo a Realizar" over 6–7, matching the data rows below.
            Call subXLSImprimeCelula("RECEITA DA ALIENAÇÃO DE ATIVOS E APLICAÇÃO DOS RECURSOS",
                                               locLinXLS, 1, "C", glfFonteDiferente, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)

            ' From exercise 2022 the period heading refers to the whole exercise rather than "up
            ' to the bimester".
            If glbExercicio >= 2022 Then
                Call subXLSImprimeCelula("Valor Apurado no Exercício", locLinXLS, 4, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
            Else
                Call subXLSImprimeCelula("Valor Apurado Até o bimestre", locLinXLS, 4, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
            End If

            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
            Call subXLSImprimeCelula("Saldo a Realizar", locLinXLS, 6, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
            Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 8,
                                 -4138, 0, 1, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, locLinXLS)

            ' Both the application values and the receipt values are taken from the Anexo 11 run
            ' above, so they cover the same period glfDtMesFinal.
            Dim vlAplicacaoRececitaAteBimestre = clsAnexo11.ObterValorAplicacaoRecursoAteBim()
            vlAplicacaoRececitaSaldoRealizar = clsAnexo11.ObterValorAplicacaoRecursoSaldoARealizar()

            vlReceitaAteBimestre = clsAnexo11.ObterValorReceitaCapitalAteBim()
            vlReceitaSaldoRealizar = clsAnexo11.ObterValorReceitaCapitalSaldoARealizar()

            If glbExercicio >= 2022 Then
                ' The receipt row's label changes with the exercise year, while the trailing "720"
                ' argument stays the same on both branches.
                Call subXLSImprimeCelula("Receitas da Alienação de Ativos",
                                                 locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "720")
            Else
                Call subXLSImprimeCelula("Receita de Capital Resultante da Alienação de Ativos",
                                                 locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "720")
            End If

            Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
            ' Amounts are divided by locMilhares before printing. For example, if locMilhares is
            ' 1000, a receipt of 1,500,000 prints as 1,500 under locMascara.
            Call subXLSImprimeCelula(vlReceitaAteBimestre / locMilhares, locLinXLS, 4, "D",
                                           8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
            Call subXLSImprimeCelula(vlReceitaSaldoRealizar / locMilhares, locLinXLS, 6, "D",
                                               8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
            Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
            Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
            Call subXLSPulaLinha(1, locLinXLS)

            ' The application row is filled three ways: from Anexo 11 properties for exercise
            ' 2015, from RelLRFAlienacaoAtivo when the movement date is before 2010, and otherwise
            ' from the health expense tables.
            If glbExercicio = 2015 Then
                Call subXLSImprimeCelula("Aplicação dos Recursos da Alienação de Ativos", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "730")
                Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
                Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

                ' SetMes takes the final month before GetValorAplicacaoRecursosAlienacaoAtivos is
                ' read, so that property is evaluated for that month. The saldo column still uses
                ' the Anexo 11 value read earlier.
                SetMes = Val(glfDtMesFinal)
                Dim dblValAplicacao As Decimal = GetValorAplicacaoRecursosAlienacaoAtivos
                Dim dblValAplicacao2015 As Decimal = GetValorSaldoAtual

                Call subXLSImprimeCelula(dblValAplicacao / locMilhares, locLinXLS, 4, "D",
                                              8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
                Call subXLSImprimeCelula(vlAplicacaoRececitaSaldoRealizar / locMilhares, locLinXLS, 6, "D",
                                           8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
                Call subXLSPulaLinha(1, locLinXLS)
            Else
                ' This test uses the year of glbDtMovimento, not glbExercicio.
                If Year(glbDtMovimento) < 2010 Then 'ANTES
                    ' Sums the updated appropriation only from the final month's rows and the
                    ' liquidated amount over every month up to it. For example, with a final month
                    ' of 4, vlDotacaoAtualizada comes from dtMes = 4 alone, while the liquidated
                    ' total covers dtMes 1 to 4.
                    glbSQL = "Select SUM(IIF(dtMes = " & Val(glfDtMesFinal) & ", vlDotacaoAtualizada,0)) AS VlAtualizada, "
                    glbSQL = glbSQL & " SUM(vlDespesaLiquidada) AS vlLiquidada "
                    glbSQL = glbSQL & " From RelLRFAlienacaoAtivo Where dtMes <= " & Val(glfDtMesFinal)
                    glbSQL = glbSQL & " AND cdNivel < 99"
                    ' If the recordset cannot be opened, the function returns False before any
                    ' cell of this row is written.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                                2, glbPlataforma) Then
                        Exit Function
                    End If

                    ' With no row, or a null total, the value cells stay blank, but the merges and
                    ' the row label below are still written.
                    If glbSnapShot.EOF() = False Then
                        If IsNull(glbSnapShot("vlLiquidada").Value) = False Then
                            Call subXLSImprimeCelula(glbSnapShot("vlLiquidada").Value / locMilhares,
                                                               locLinXLS, 4, "D",
                                                               8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                        End If
                        Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)

                        If IsNull(glbSnapShot("vlLiquidada").Value) = False And
                             IsNull(glbSnapShot("vlAtualizada").Value) = False Then
                            ' The balance is the appropriation minus what was liquidated. For
                            ' example, 500,000 − 320,000 = 180,000, which prints as 180 when
                            ' locMilhares is 1000.
                            Call subXLSImprimeCelula(
                             (glbSnapShot("vlAtualizada").Value - glbSnapShot("vlLiquidada").Value) / locMilhares,
                                                           locLinXLS, 6, "D", 8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                        End If
                        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
                    End If
                    Call glbSnapShot.Close()

                    ' The label goes into column 1 of the same row the values were just written
                    ' to, because no line skip happens in between.
                    Call subXLSImprimeCelula("Aplicação dos Recursos da Alienação de Ativos",
                                                       locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
                    Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
                    Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
                    Call subXLSPulaLinha(1, locLinXLS)

                Else
                    ' Each sum is wrapped in COALESCE, so months with no matching movement give 0
                    ' instead of null. This matters because the results below are used without
                    ' null checks.
                    glbSQL = "SELECT "
                    ' The updated appropriation is budgeted + supplemented + special credit +
                    ' extraordinary credit − reductions, summed over months up to the final one.
                    glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlOrcado + SALDODESPESA.vlSuplementado + SALDODESPESA.vlCreditoEspecial + SALDODESPESA.vlCreditoExtraord - SALDODESPESA.vlReducao ELSE 0 END), 0) as VlDotacaoAtualizada, "
                    glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlliquidado ELSE 0 END), 0) as VlLiquidado, "
                    ' Unprocessed payables (committed − annulled − liquidated) are computed unless
                    ' the initial month is 12; in that case the column is a constant 0.
                    If Val(glfDtMesInicial) <> 12 Then
                        glbSQL = glbSQL & "COALESCE(SUM(CASE WHEN SALDODESPESA.dtMesMovimento <= " & Val(glfDtMesFinal) & " THEN SALDODESPESA.vlEmpenhado - SALDODESPESA.vlAnulado - SALDODESPESA.vlliquidado  ELSE 0 END), 0) as VlRestosPagarNaoProcessados "
                    Else
                        glbSQL = glbSQL & "0 as VlRestosPagarNaoProcessados "
                    End If
                    glbSQL = glbSQL & "FROM RelLRFGastosSaude "
                    glbSQL = glbSQL & "INNER JOIN DESPESA ON Despesa.cdDespesa = RelLRFGastosSaude.cdReduzido "
                    glbSQL = glbSQL & "INNER JOIN SALDODESPESA ON Despesa.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora AND Despesa.cdDespesa = SALDODESPESA.cdDespesa "
                    ' The query keeps RelLRFGastosSaude rows of type 9 at level 1 and expenses of
                    ' category 4 with second level 4, 5 or 6.
                    glbSQL = glbSQL & "Where RelLRFGastosSaude.idTipo = 9 "
                    glbSQL = glbSQL & "AND RelLRFGastosSaude.idNivel = 1 "
                    glbSQL = glbSQL & "AND Despesa.cdCategoriaNivel1 = 4 "
                    glbSQL = glbSQL & "AND Despesa.cdCategoriaNivel2 IN (4, 5, 6) "

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                                2, glbPlataforma) Then
                        Exit Function
                    End If

                    Dim dblDespesasSaudeAtual As Decimal
                    ' In month 12 the applied amount also counts unprocessed payables. For
                    ' example, liquidated 800 plus (committed 1000 − annulled 50 − liquidated 800
                    ' = 150) gives 950. If the initial month is also 12, the payables column is 0
                    ' and only 800 counts.
                    If Val(glfDtMesFinal) = 12 Then
                        dblDespesasSaudeAtual = glbSnapShot("vlLiquidado").Value + glbSnapShot("VlRestosPagarNaoProcessados").Value
                    Else
                        dblDespesasSaudeAtual = glbSnapShot("vlLiquidado").Value
                    End If

                    ' The remaining balance is the updated appropriation minus the applied amount.
                    ' Continuing the example, 1200 − 950 = 250.
                    Dim dblDespesasSaudeRestante As Decimal = glbSnapShot("vlDotacaoAtualizada").Value - dblDespesasSaudeAtual

                    Call subXLSImprimeCelula("Aplicação dos Recursos da Alienação de Ativos",
                                          locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "730")
                    Call subXLSImprimeCelula(dblDespesasSaudeAtual / locMilhares, locLinXLS, 4, "D",
                                                      8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
                    Call subXLSImprimeCelula(dblDespesasSaudeRestante / locMilhares, locLinXLS, 6, "D",
                                                   8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
                    ' The recordset is closed once its values have been read; the merges and
                    ' borders after it only touch the sheet.
                    Call glbSnapShot.Close()
                    Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
                    Call subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 5, 0, False)
                    Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
                    Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
                    Call subXLSPulaLinha(1, locLinXLS)
                End If

            End If

            ' Reached only when every step above succeeded.
            funAlienacaoAtivos = True

        Catch ex As Exception
            ' Err is passed to the translator, and the function returns the False set at the
            ' start.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    '####################################################################################################################
    Private Function funDespesaSaude2005() As Short
        ' Health spending block. It runs report 12, reads the applied amount, the applied
        ' percentage and the minimum percentage from its properties, and then writes a three-row
        ' header and one data row.
        Dim dblPercMin As Decimal
        Dim dblPerc As Decimal
        Dim vlTotalDespesa As Decimal
        Dim vlRestoPagNaoProcessados As Decimal

        ' The unit group code 9999 is set on the shared object and also passed to the report call.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = 9999
        ' From exercise 2020 report 12 is produced through the Stimulsoft variant; earlier years
        ' use the older routine with the same arguments.
        If glbExercicio >= 2020 Then
            Call subImprimeRelatorio12_Stimulsoft(clsGrupoUnidadeGestora, glfDtMesInicial, glfDtMesFinal, 0, 0, "", "", "", 0, 0, "N", 587,
                                                  False, 9999, enuAnexosTipoGeracao.Relatorio)
        Else
            Call subImprimeRelatorio12(clsGrupoUnidadeGestora, glfDtMesInicial, glfDtMesFinal, 0, 0, "", "", "", 0, 0, "N", 587,
                                       False, 9999, enuAnexosTipoGeracao.Relatorio)
        End If


        ' These properties are read after the report call, since the report run is where their
        ' values are produced.
        vlTotalDespesa = ObterValorAplicadoAteBimestre
        dblPerc = ObterValorPercAplicado
        dblPercMin = ObterValorMinimoAAplicar

        ' Borders the current row and then skips it, as a spacer before the header.
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, 12, -4138, 0, 0, 0, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinXLS)

        If glfDtMesFinal = 12 Then
            vlTotalDespesa = vlTotalDespesa + vlRestoPagNaoProcessados
        End If

        ' The header spans three rows. Column 5 reads "Limite Constitucional Anual", then "%
        ' Mínimo a", then "Aplicar no exercicio", which together form one heading split across the
        ' rows.
        Call subXLSImprimeCelula("", locLinXLS, 1, "C", 8, 0, "", 0, xlCinzaClaro, "C", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula("Valor Apurado", locLinXLS, 4, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("Limite Constitucional Anual", locLinXLS, 5, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("", locLinXLS, 6, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 5, locLinXLS, 7, 0, False)
        Call supXLSPoeBordas(locLinXLS, 5, locLinXLS, 7, 8, -4138, 0, 0, 0, 0, 0, 0)
        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("DESPESAS COM AÇÕES E SERVIÇOS PÚBLICOS DE SAÚDE",
                                   locLinXLS, 1, "C", 8, 0, "", 0, xlCinzaClaro, "C", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula("Até o Bimestre", locLinXLS, 4, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("% Mínimo a", locLinXLS, 5, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("% Aplicado Até o Bimestre", locLinXLS, 6, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Call subXLSPulaLinha(1, locLinXLS)

        Call subXLSImprimeCelula("", locLinXLS, 1, "C", 8, 0, "", 0, xlCinzaClaro, "C", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula("", locLinXLS, 4, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("Aplicar no exercicio", locLinXLS, 5, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula("", locLinXLS, 6, "C", 8, 0, "", 0, xlCinzaClaro, "", 0, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Call subXLSPulaLinha(1, locLinXLS)
        ' After three header rows and three line skips, locLinXLS − 3 through locLinXLS − 1 point
        ' back to exactly those header rows, so these borders frame them.
        Call supXLSPoeBordas(locLinXLS - 3, 3, locLinXLS - 1, 7, 0, 0, 0, 1, -4138, 0, 0, 0)
        Call supXLSPoeBordas(locLinXLS - 3, 1, locLinXLS - 1, 7, 8, -4138, 0, 0, 0, 0, 0, 0)


        ' Up to 2016 the row is labelled as own health spending; from 2017 it is labelled as
        ' spending funded by taxes. Both labels keep the "470" argument.
        If glbExercicio <= 2016 Then
            Call subXLSImprimeCelula("Despesas Próprias com Ações e Serviços Públicos de Saúde", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "470")
        Else
            Call subXLSImprimeCelula("Despesas com Ações e Serviços Públicos de Saúde executadas com recursos de impostos", locLinXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0, "470")
        End If

        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula(vlTotalDespesa / locMilhares, locLinXLS, 4, "D",
                               8, 0, "", 0, 0, "", 99, locMascara, False, 0, "")
        ' Columns 6–7 are merged before the percentage is written into column 6. Columns 4–5 are
        ' not merged on this row, because column 5 holds its own value.
        Call subXLSAgrupaCelulas(locLinXLS, 6, locLinXLS, 7, 0, False)
        Call supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, 0, 0, 0, 1, -4138, 0, 0, 0)

        ' The minimum is written as text with a "%" suffix, for example 15 becomes "15%". The
        ' applied percentage is written as a number using the "##0.00" mask.
        Call subXLSImprimeCelula(dblPercMin & "%", locLinXLS, 5, "D", 8, 0, "", 0, 0, "", 0, "", False, 0, "")
        Call subXLSImprimeCelula(dblPerc, locLinXLS, 6, "D",
                                           8, 0, "", 0, 0, "", 99, "##0.00", False, 0, "")
        Call subXLSPulaLinha(1, locLinXLS)

        ' −1 is the Short value of True in Visual Basic. It is returned whenever the method ends,
        ' because there is no error handling here.
        Return -1
    End Function
    '####################################################################################################################
End Class

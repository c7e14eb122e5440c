' Prints the liquidated-expense report as a text listing by walking the recordset snpDespesa one
' record at a time. MontaSQLImprimeDespesa runs first and fills snpDespesa; the loop then compares
' each record's organ, unit, department and category levels 1 to 7 against "previous" trackers to
' decide which subtotal and category lines to print. The running totals, trackers and page-jump
' flag are not declared here, so ImprimeCabecalho and subImprimeDespesaFinal can share them. The
' input mskcdNivel sets how deep the category levels go. For some category-7/9 rows that value is
' briefly forced to "5" and later restored.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Order of work: build the query, build and publish the header, start the report, zero totals
    ''' and trackers, seed the break trackers from the first record, loop over records, print final
    ''' totals, then print the closing text, the footer and finish. Every early Exit Sub still
    ''' passes through the Finally block.
    ''' </summary>
    Private Sub ImprimeDespesa()
        '--------------------------------------------------------------------------
        '   Imprime o Relatório da Despesa Liquidada.
        '--------------------------------------------------------------------------
        Dim locCabecalhoRodape As String = ""
        Dim locnmCategoriaEconomica As String = ""
        ' Holds either an empty string, printed as a blank line, or Chr(12), printed as a form
        ' feed before a fresh header.
        Dim locLinhaBranco As String
        ' True when the level just below the current one is zero. The level-5 and level-6 rules
        ' use it to decide whether a row with an empty code at that level is skipped.
        Dim locConta As Boolean
        Dim locdtInicio As Date
        Dim locdtFim As Date
        ' Holds the same period as locdtInicio/locdtFim, computed again after the imprime label
        ' for the closing information.
        Dim locdtInicioImpressao As Date
        Dim locdtFimImpressao As Date
        ' Val gives 0 for an empty or non-numeric mskcdUG, so the signer lookup then receives
        ' organ 0.
        Dim locOrgao As Integer = Val(mskcdUG.Text)
        ' Keeps the level depth first requested. mskcdNivel.Text can be overwritten with "5"
        ' during the loop and is put back from this value.
        Dim locTipoSelecao As Short

        Try
            ' Val on a non-numeric entry gives 0, so no category level from 3 upward is printed.
            locTipoSelecao = Val(mskcdNivel.Text)

            ' Restored to the default pointer in Finally, including on early exits and errors.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass   'ampulheta

            'Monta SQL
            MontaSQLImprimeDespesa()

            ' When this global flag is set after the query is built, nothing is printed and the
            ' method returns. Finally still resets the cursor.
            If glfVerificaImpressao Then
                Exit Sub
            End If

            ' Option 0 covers the whole exercise year, from the 1st of January to the last day of
            ' December as returned by fugRetornaUltimoDiaMes.
            If optOpcaoRelatorio(0).Value Then
                locdtInicio = CDate6("01/01/" & glbExercicio)
                locdtFim = fugRetornaUltimoDiaMes("01/12/" & glbExercicio)
            Else
                ' Otherwise the period runs from the 1st of the starting month to the last day of
                ' the ending month. For example, months 03 and 05 give the 1st of March through
                ' the 31st of May of the exercise year.
                locdtInicio = CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locdtFim = fugRetornaUltimoDiaMes("01/" & mskDtMesFinal.Text & "/" & glbExercicio)
            End If

            ' Builds the tagged header. The start page is padded to six digits (7 becomes
            ' "000007") and the margins to two digits. "<SR>" is appended only when the
            ' configuration's ImprimeRodape equals "N".
            locCabecalhoRodape = "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@><@ " & locExercicio & "@>" & _
                     "<PAG:" & Format6(Val(mskNrPaginaInicial.Text), "000000") & ">" & _
                     "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
                     "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
                     "<1/6>" & _
                     If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

            'Busca os dados de cabecalho do relatório
            locCabecalhoRodape = fugPublicaTB(locCabecalhoRodape, glbExercicio, 4, 6, 3, locdtInicio, locdtFim, mskcdUG.Text)

            'Adiciona o Assinantes do Relatório no cabeçalho
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locOrgao, enuTipoSaidaRelatorio.enuTexto, locCabecalhoRodape) Then
                ' The normal Close at the end is skipped by this exit, so the recordset is closed
                ' here.
                snpDespesa.Close()
                Exit Sub
            End If

            'Inicia o Relatório
            If Not supInicializaRelatorio(loccdRelatorio, locCabecalhoRodape) Then
                ' Same reason as above: the recordset is closed before leaving when the report
                ' cannot start.
                snpDespesa.Close()
                Exit Sub
            End If

            'Inicializa os Totalizadores
            Total = 0
            ' TotalGeral, TotalOrgao, TotalUnidade and TotalDepartamento receive level-1 amounts,
            ' plus the special category-7/9 amounts. Total receives only level-2 amounts.
            TotalGeral = 0
            TotalOrgao = 0
            TotalUnidade = 0
            TotalDepartamento = 0

            'Inicializa as variáveis
            locCategoriaNivel1Anterior = 0
            ' With trackers at zero, the first record's nonzero level codes count as a change, so
            ' its category lines print.
            locCategoriaNivel2Anterior = 0
            locCategoriaNivel3Anterior = 0
            locCategoriaNivel4Anterior = 0
            locCategoriaNivel5Anterior = 0
            locCategoriaNivel7Anterior = 0

            ' Seeds the break trackers from the first record so no empty organ, unit or department
            ' total is printed before the first group. An empty recordset skips both this and the
            ' loop.
            If Not snpDespesa.EOF Then
                'Verifica se quebra por Orgao/Unidade/Departameto
                locOrgaoAnterior = snpDespesa!cdOrgao.Value

                ' Listing option 0 tracks both unit and department breaks. Option 3 tracks only
                ' unit breaks.
                If optListar(0).Value Then
                    ' And binds tighter than Or, so this reads: organ not 99, or (organ 99 and
                    ' unit equal to the all-units value). The all-units value is 99 for a
                    ' two-digit unit mask and 999 otherwise. Organ 99 with unit 12 leaves the
                    ' trackers unseeded at their previous values.
                    If (Val(mskCdOrgao.Text) <> 99 Or Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999)) Then
                        locUnidadeAnterior = snpDespesa!cdUnidade.Value
                        locDepartamentoAnterior = snpDespesa!cdDepartamento.Value
                    End If
                ElseIf optListar(3).Value Then
                    If (Val(mskCdOrgao.Text) <> 99 Or Val(mskCdOrgao.Text) = 99 And Val(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999)) Then
                        locUnidadeAnterior = snpDespesa!cdUnidade.Value
                    End If

                End If
            End If
            ' Each pass prints, for the current record, any due group totals, then its category
            ' lines from level 1 down to the requested depth. Skips jump to Proximo_Registro.
            Do Until snpDespesa.EOF
                ' The line buffer is reset to 132 blanks on each record before columns are placed
                ' into it.
                locLinha = String6(132, " ")

                'Verifica se interrompeu o Relatório
                If glbRelatorioCancelado Then
                    ' On cancel, the remaining records and the final totals are skipped. The
                    ' closing text, footer, finish and recordset close after the imprime label
                    ' still run.
                    GoTo imprime
                End If

                'Verifica se atingiu o limite de linhas e imprime o rodapé
                If glbSaltouPagina Then
                    ' When the page-jump flag is set, the page header is printed again before more
                    ' lines are written.
                    ImprimeCabecalho()
                End If

                'Quebra de Unidade e Departamento
                If Val(mskCdOrgao.Text) = 99 Then
                    If snpDespesa!cdOrgao.Value <> locOrgaoAnterior Then
                        'Imprime o Total da Unidade
                        locLinhaBranco = ""
                        supImprimeLinha(locLinhaBranco)
                        'Verifica se atingiu a última linha e imprime o rodapé
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If

                        If optListar(0).Value Then
                            ' The department subtotal prints only when departments are in use and
                            ' a department was seeded (tracker above zero).
                            If (glbUsaDepartamento And locDepartamentoAnterior > 0) Then
                                ' The caption loses its last character and "Total " is prefixed.
                                ' That adds 6 and removes 1, so a caption of length L gives text
                                ' of length L+5, exactly the width passed.
                                supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, Len6(lblmskDepartamento.Caption) - 1), Len6(lblmskDepartamento.Caption) + 5, "D", 25)
                                ' Amounts are formatted with thousands separators and two decimals
                                ' in an 18-character field at column 115, the same column used for
                                ' level-1 lines.
                                supMontaLinha(locLinha, Format6(TotalDepartamento, "#,###,###,###,##0.00"), 18, "D", 115)
                                supImprimeLinha(locLinha)
                                'Verifica se atingiu a última linha e imprime o rodapé
                                If glbSaltouPagina Then
                                    ImprimeCabecalho()
                                End If
                            End If

                            supMontaLinha(locLinha, "Total da Unidade Orçamentária ", 30, "E", 25)
                            supMontaLinha(locLinha, Format6(TotalUnidade, "#,###,###,###,##0.00"), 18, "D", 115)
                            supImprimeLinha(locLinha)
                            'Verifica se atingiu a última linha e imprime o rodapé
                            If glbSaltouPagina Then
                                ImprimeCabecalho()
                            End If
                        ElseIf optListar(3).Value Then
                            supMontaLinha(locLinha, "Total da Unidade Orçamentária ", 30, "E", 25)
                            supMontaLinha(locLinha, Format6(TotalUnidade, "#,###,###,###,##0.00"), 18, "D", 115)
                            supImprimeLinha(locLinha)
                            'Verifica se atingiu a última linha e imprime o rodapé
                            If glbSaltouPagina Then
                                ImprimeCabecalho()
                            End If
                        End If

                        ' The organ total prints on every organ change, whichever listing option
                        ' is chosen.
                        supMontaLinha(locLinha, "Total do Órgão        ", 22, "E", 25)
                        supMontaLinha(locLinha, Format6(TotalOrgao, "#,###,###,###,##0.00"), 18, "D", 115)
                        supImprimeLinha(locLinha)

                        'Atribui as Variáveis de controle
                        locOrgaoAnterior = snpDespesa!cdOrgao.Value
                        ' The trackers are reseeded from the record that started the new organ, so
                        ' its first unit and department do not trigger another break straight
                        ' away.
                        locUnidadeAnterior = 0
                        TotalOrgao = 0

                        If optListar(0).Value Then
                            locUnidadeAnterior = snpDespesa!cdUnidade.Value
                            TotalUnidade = 0
                            locDepartamentoAnterior = snpDespesa!cdDepartamento.Value
                            TotalDepartamento = 0
                        ElseIf optListar(3).Value Then
                            locUnidadeAnterior = snpDespesa!cdUnidade.Value
                            TotalUnidade = 0
                        End If

                        'Salta para nova página e imprime o cabeçalho
                        locLinhaBranco = VB6VariantMethods.Chr6(12S)
                        ' Chr(12) is the form-feed character. It is printed as its own line to
                        ' start a new page, then the header is printed.
                        supImprimeLinha(locLinhaBranco)
                        ImprimeCabecalho()

                        'Coloca as demais variáveis a zero
                        locCategoriaNivel1Anterior = 0
                        ' All category trackers are cleared so the new organ's categories print
                        ' from level 1 again.
                        locCategoriaNivel2Anterior = 0
                        locCategoriaNivel3Anterior = 0
                        locCategoriaNivel4Anterior = 0
                        locCategoriaNivel5Anterior = 0
                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0
                    End If
                End If

                ' Unit breaks apply only to listing options 0 and 3.
                If optListar(0).Value Or optListar(3).Value Then
                    'Imprime o Total da Unidade e avança para uma nova página
                    If (mskCdOrgao.Text <> "99" And Val(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999)) Or _
                      (mskCdOrgao.Text = "99" And Val(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999)) Then
                        ' The two bracketed tests differ only in the organ test, so together they
                        ' reduce to "unit field equals 99/999". Unit breaks therefore depend only
                        ' on all units being requested.
                        If snpDespesa!cdUnidade.Value <> locUnidadeAnterior Then
                            'Imprime o Total da Unidade
                            locLinhaBranco = ""
                            supImprimeLinha(locLinhaBranco)
                            'Verifica se atingiu a última linha e imprime o rodapé
                            If glbSaltouPagina Then
                                ImprimeCabecalho()
                            End If

                            ' Any pending department total is printed before the unit total,
                            ' because a unit change also closes the current department.
                            If glbUsaDepartamento And optListar(0).Value And locDepartamentoAnterior > 0 Then
                                supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, Len6(lblmskDepartamento.Caption) - 1), Len6(lblmskDepartamento.Caption) + 5, "D", 25)
                                supMontaLinha(locLinha, Format6(TotalDepartamento, "#,###,###,###,##0.00"), 18, "D", 115)
                                supImprimeLinha(locLinha)
                                'Verifica se atingiu a última linha e imprime o rodapé
                                If glbSaltouPagina Then
                                    ImprimeCabecalho()
                                End If
                            End If

                            ' The department tracker is reseeded from the current record here, so
                            ' the department check further below does not fire again for this
                            ' record.
                            If optListar(0).Value Then
                                locDepartamentoAnterior = snpDespesa!cdDepartamento.Value
                                TotalDepartamento = 0
                            End If
                            supMontaLinha(locLinha, "Total da Unidade Orçamentária ", 30, "E", 25)
                            supMontaLinha(locLinha, Format6(TotalUnidade, "#,###,###,###,##0.00"), 18, "D", 115)
                            supImprimeLinha(locLinha)
                            ' The unit tracker is updated before the form feed. TotalUnidade is
                            ' cleared only after the new header.
                            locUnidadeAnterior = snpDespesa!cdUnidade.Value

                            'Salta para nova página e imprime o cabeçalho
                            locLinhaBranco = VB6VariantMethods.Chr6(12S)
                            supImprimeLinha(locLinhaBranco)
                            ImprimeCabecalho()

                            'Coloca as demais variáveis a zero
                            TotalUnidade = 0
                            ' All category trackers are cleared so the new unit lists its
                            ' categories from level 1.
                            locCategoriaNivel1Anterior = 0
                            locCategoriaNivel2Anterior = 0
                            locCategoriaNivel3Anterior = 0
                            locCategoriaNivel4Anterior = 0
                            locCategoriaNivel5Anterior = 0
                            locCategoriaNivel6Anterior = 0
                            locCategoriaNivel7Anterior = 0
                        End If
                    End If
                End If

                ' The department break runs only when a department was seeded (tracker above
                ' zero). With the tracker at zero, no department subtotals appear.
                If optListar(0).Value And glbUsaDepartamento And locDepartamentoAnterior > 0 Then
                    'Imprime o total do departamento
                    If snpDespesa!cdDepartamento.Value <> locDepartamentoAnterior Then
                        locLinhaBranco = ""
                        supImprimeLinha(locLinhaBranco)
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If
                        ' The same label rule applies as for the organ break: the caption loses
                        ' its last character and the width is caption length + 5.
                        supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, Len6(lblmskDepartamento.Caption) - 1), Len6(lblmskDepartamento.Caption) + 5, "D", 25)
                        supMontaLinha(locLinha, Format6(TotalDepartamento, "#,###,###,###,##0.00"), 18, "D", 115)
                        supImprimeLinha(locLinha)
                        locDepartamentoAnterior = snpDespesa!cdDepartamento.Value
                        TotalDepartamento = 0
                        'Salta para nova página e imprime o cabeçalho
                        locLinhaBranco = VB6VariantMethods.Chr6(12S)
                        supImprimeLinha(locLinhaBranco)
                        ImprimeCabecalho()

                        ' All category trackers are cleared so the new department lists its
                        ' categories from level 1.
                        locCategoriaNivel1Anterior = 0
                        locCategoriaNivel2Anterior = 0
                        locCategoriaNivel3Anterior = 0
                        locCategoriaNivel4Anterior = 0
                        locCategoriaNivel5Anterior = 0
                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0
                    End If
                End If
                ' With depth 2 and Nivel1 7 or 9, levels 1 and 2 are marked as already printed.
                ' The level-5 tracker becomes 99 when Nivel5 is 0, so 0 <> 99 forces a line there.
                ' The depth is forced to "5" and control jumps to the level-5 block, which
                ' restores it.
                If ((Val(mskcdNivel.Text) = 2) And ((snpDespesa!Nivel1.Value = 7) Or (snpDespesa!Nivel1.Value = 9))) Then
                    locCategoriaNivel1Anterior = snpDespesa!Nivel1.Value
                    locCategoriaNivel2Anterior = snpDespesa!Nivel2.Value
                    locCategoriaNivel3Anterior = 0
                    locCategoriaNivel4Anterior = 0
                    If snpDespesa!Nivel5.Value = 0 Then
                        locCategoriaNivel5Anterior = 99
                    Else
                        locCategoriaNivel5Anterior = 0
                    End If
                    locCategoriaNivel6Anterior = 0
                    locCategoriaNivel7Anterior = 0
                    mskcdNivel.Text = "5"
                    GoTo Selecao_Nivel_5
                Else
                    ' And binds tighter than Or, so the category test means: for category type 3,
                    ' Nivel1 is neither 7 nor 9; for any other type, no restriction. For type 3,
                    ' codes 7 and 9 never get a level-1 line.
                    If (snpDespesa!Nivel1.Value <> locCategoriaNivel1Anterior) And ((locidCategoriaDespesa = 3) And (snpDespesa!Nivel1.Value <> 7) And (snpDespesa!Nivel1.Value <> 9) Or (Not locidCategoriaDespesa = 3)) Then
                        'Imprime o Total da Categoria Economica
                        locLinhaBranco = ""
                        supImprimeLinha(locLinhaBranco)
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If

                        ' The amount is the row's Soma. Under option 0, vlCorrecao is subtracted,
                        ' so Soma 1,000.00 with vlCorrecao 150.00 prints 850.00.
                        locSomaNivel = snpDespesa!Soma.Value
                        If optOpcaoRelatorio(0).Value Then
                            locSomaNivel = snpDespesa!Soma.Value - snpDespesa!vlCorrecao.Value
                        End If
                        ' Builds a 12-digit code: Nivel1, "0", then five "00" blocks. The mask
                        ' adds dots after digits 1, 2, 4, 6 and 8, so Nivel1 = 3 prints
                        ' "3.0.00.00.00.0000".
                        supMontaLinha(locLinha, Format6(snpDespesa!Nivel1.Value & 0 & Format6(0, "00") & Format6(0, "00") & Format6(0, "00") & Format6(0, "00") & Format6(0, "00"), "&.&.&&.&&.&&.&&&&"), 17, "E", 3)
                        supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 115)
                        ' Only level-1 amounts (and the special 7/9 rows below) feed the grand,
                        ' organ, unit and department totals. Lower levels are sub-breakdowns and
                        ' would otherwise be counted twice.
                        TotalGeral = TotalGeral + locSomaNivel
                        TotalOrgao = TotalOrgao + locSomaNivel
                        TotalUnidade = TotalUnidade + locSomaNivel
                        TotalDepartamento = TotalDepartamento + locSomaNivel
                        supImprimeLinha(locLinha, "<CR>")
                        ' Each level passes its own wrap value, rising from 21 at level 1 to 27 at
                        ' level 7, with width 40.
                        supWordWrapString(funBuscaCatEconomica(snpDespesa!Nivel1.Value, 0, 0, 0, 0, 0, 0), 40, 21, True)
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If
                        ' The level-1 tracker is updated and every deeper tracker is cleared, so
                        ' all sub-levels of a new level-1 code print.
                        locCategoriaNivel1Anterior = snpDespesa!Nivel1.Value
                        locCategoriaNivel2Anterior = 0
                        locCategoriaNivel3Anterior = 0
                        locCategoriaNivel4Anterior = 0
                        locCategoriaNivel5Anterior = 0
                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0
                    End If
                End If

                ' The level-2 break uses the same type-3 exclusion of codes 7 and 9 as level 1.
                If snpDespesa!Nivel2.Value <> locCategoriaNivel2Anterior And (locidCategoriaDespesa = 3 And (snpDespesa!Nivel1.Value <> 7) And (snpDespesa!Nivel1.Value <> 9) Or (Not locidCategoriaDespesa = 3)) Then
                    ' Mirrors the special jump at level 1: with depth 2 and Nivel1 9, the row is
                    ' sent straight to the level-5 block with depth forced to "5".
                    If ((Val(mskcdNivel.Text) = 2) And ((snpDespesa!Nivel1.Value = 9))) Then
                        locCategoriaNivel2Anterior = snpDespesa!Nivel2.Value
                        locCategoriaNivel3Anterior = 0
                        locCategoriaNivel4Anterior = 0
                        If snpDespesa!Nivel5.Value = 0 Then
                            locCategoriaNivel5Anterior = 99
                        Else
                            locCategoriaNivel5Anterior = 0
                        End If
                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0
                        mskcdNivel.Text = "5"
                        GoTo Selecao_Nivel_5
                    Else
                        'Imprime o Total da SubCategoria Economica
                        locSomaNivel = snpDespesa!Soma.Value
                        If optOpcaoRelatorio(0).Value Then
                            locSomaNivel = snpDespesa!Soma.Value - snpDespesa!vlCorrecao.Value
                        End If
                        ' Nivel1 3 and Nivel2 1 print as "3.1.00.00.00.0000". Level-2 amounts go
                        ' in column 95 and add only to Total.
                        supMontaLinha(locLinha, Format6(snpDespesa!Nivel1.Value & snpDespesa!Nivel2.Value & Format6(0, "00") & Format6(0, "00") & Format6(0, "00") & Format6(0, "00") & Format6(0, "00"), "&.&.&&.&&.&&.&&&&"), 17, "E", 3)
                        supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 95)
                        Total = Total + locSomaNivel
                        supImprimeLinha(locLinha, "<CR>")
                        supWordWrapString(funBuscaCatEconomica(snpDespesa!Nivel1.Value, snpDespesa!Nivel2.Value, 0, 0, 0, 0, 0), 40, 22, True)
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If
                        locCategoriaNivel2Anterior = snpDespesa!Nivel2.Value
                        locCategoriaNivel3Anterior = 0
                        locCategoriaNivel4Anterior = 0
                        locCategoriaNivel5Anterior = 0
                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0

                    End If

                End If

                ' Levels 3 and deeper print only when the requested depth reaches them.
                If Val(mskcdNivel.Text) >= 3 Then
                    ' With depth exactly 3 and type-3 codes 7 or 9, level-3 output is skipped in
                    ' favour of the level-5 block, using the same 99 marker and forced depth as
                    ' the level-2 case.
                    If (Val(mskcdNivel.Text) = 3 And (locidCategoriaDespesa = 3 And ((snpDespesa!Nivel1.Value = 7) Or (snpDespesa!Nivel1.Value = 9)))) Then
                        locCategoriaNivel3Anterior = snpDespesa!Nivel3.Value
                        locCategoriaNivel4Anterior = 0
                        If snpDespesa!Nivel5.Value = 0 Then
                            locCategoriaNivel5Anterior = 99
                        Else
                            locCategoriaNivel5Anterior = 0
                        End If
                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0
                        mskcdNivel.Text = "5"
                        GoTo Selecao_Nivel_5
                    Else
                        If snpDespesa!Nivel3.Value <> locCategoriaNivel3Anterior And (locidCategoriaDespesa = 3 And (snpDespesa!Nivel1.Value <> 7) And (snpDespesa!Nivel1.Value <> 9) Or (Not locidCategoriaDespesa = 3)) Then
                            'Imprime o Total do nivel 3
                            locSomaNivel = snpDespesa!Soma.Value
                            If optOpcaoRelatorio(0).Value Then
                                locSomaNivel = snpDespesa!Soma.Value - snpDespesa!vlCorrecao.Value
                            End If
                            ' Nivel3 is padded to two digits, so 3 becomes "03" inside the dotted
                            ' code.
                            supMontaLinha(locLinha, Format6(snpDespesa!Nivel1.Value & snpDespesa!Nivel2.Value & Format6(snpDespesa!Nivel3.Value, "00") & Format6(0, "00") & Format6(0, "00") & Format6(0, "00") & Format6(0, "00"), "&.&.&&.&&.&&.&&&&"), 17, "E", 3)
                            supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 95)
                            supImprimeLinha(locLinha, "<CR>")
                            supWordWrapString(funBuscaCatEconomica(snpDespesa!Nivel1.Value, snpDespesa!Nivel2.Value, snpDespesa!Nivel3.Value, 0, 0, 0, 0), 40, 23, True)
                            If glbSaltouPagina Then
                                ImprimeCabecalho()
                            End If
                            locCategoriaNivel3Anterior = snpDespesa!Nivel3.Value
                            locCategoriaNivel4Anterior = 0
                            locCategoriaNivel5Anterior = 0
                            locCategoriaNivel6Anterior = 0
                            locCategoriaNivel7Anterior = 0
                        End If
                    End If
                End If

                ' From level 4 on, rows with empty lower codes are filtered rather than printed.
                If Val(mskcdNivel.Text) >= 4 Then
                    ' For type-3 codes 7/9, when depth is 4 or Nivel4 is 0, the depth is set to
                    ' "5". No jump is needed because the level-5 block follows directly.
                    If (locidCategoriaDespesa = 3 And ((snpDespesa!Nivel1.Value = 7) Or (snpDespesa!Nivel1.Value = 9))) And (Val(mskcdNivel.Text) = 4 Or snpDespesa!Nivel4.Value = 0) Then
                        locCategoriaNivel4Anterior = snpDespesa!Nivel4.Value
                        If snpDespesa!Nivel5.Value = 0 Then
                            locCategoriaNivel5Anterior = 99
                        Else
                            locCategoriaNivel5Anterior = 0
                        End If

                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0
                        mskcdNivel.Text = "5"
                    Else
                        ' Apart from the type-3 7/9 case, a row with Nivel4 = 0 is skipped
                        ' entirely, so none of its deeper levels print.
                        If snpDespesa!Nivel4.Value = 0 Then
                            GoTo Proximo_Registro
                        End If

                        If snpDespesa!Nivel4.Value <> locCategoriaNivel4Anterior And (locidCategoriaDespesa = 3 And (snpDespesa!Nivel1.Value <> 7) And (snpDespesa!Nivel1.Value <> 9) Or (Not locidCategoriaDespesa = 3)) Then

                            'Imprime o Total do nivel 4
                            locSomaNivel = 0
                            locSomaNivel = snpDespesa!Soma.Value
                            If optOpcaoRelatorio(0).Value Then
                                locSomaNivel = snpDespesa!Soma.Value - snpDespesa!vlCorrecao.Value
                            End If
                            supMontaLinha(locLinha, Format6(snpDespesa!Nivel1.Value & snpDespesa!Nivel2.Value & Format6(snpDespesa!Nivel3.Value, "00") & Format6(snpDespesa!Nivel4.Value, "00") & Format6(0, "00") & Format6(0, "00") & Format6(0, "00"), "&.&.&&.&&.&&.&&&&"), 17, "E", 3)
                            ' Level-4 amounts go in column 75 and add to no running total.
                            supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 75)
                            supImprimeLinha(locLinha, "<CR>")
                            supWordWrapString(funBuscaCatEconomica(snpDespesa!Nivel1.Value, snpDespesa!Nivel2.Value, snpDespesa!Nivel3.Value, snpDespesa!Nivel4.Value, 0, 0, 0), 40, 24, True)
                            ' The buffer is blanked again after printing so the level-5 line
                            ' starts clean.
                            locLinha = String6(132, " ")
                            locCategoriaNivel4Anterior = snpDespesa!Nivel4.Value
                            locCategoriaNivel5Anterior = 0
                            locCategoriaNivel6Anterior = 0
                            locCategoriaNivel7Anterior = 0
                        End If
                    End If
                End If

' Target of the jumps from levels 2 to 4. Rows arriving here already carry a depth of "5".
Selecao_Nivel_5:
                If Val(mskcdNivel.Text) >= 5 Then

                    ' locConta is cleared first so it counts only when the depth reaches 6.
                    locConta = False
                    If Val(mskcdNivel.Text) >= 6 Then
                        locConta = snpDespesa!Nivel6.Value = 0
                    End If

                    'Regra para selecionar apenas áreas séries não definidas
                    If (snpDespesa!Nivel5.Value = 0) And ((Val(mskcdNivel.Text) = 5) Or locConta) Then

                        ' A row with Nivel5 = 0 at depth 5, or with Nivel6 also 0, is skipped. The
                        ' exception is type-3 codes 7/9, where the 99 marker guarantees that a
                        ' line prints.
                        If (locidCategoriaDespesa = 3 And ((snpDespesa!Nivel1.Value = 7) Or (snpDespesa!Nivel1.Value = 9))) Then
                            If snpDespesa!Nivel5.Value = 0 Then
                                locCategoriaNivel5Anterior = 99
                            Else
                                locCategoriaNivel5Anterior = 0
                            End If
                        Else
                            GoTo Proximo_Registro
                        End If
                    End If

                    ' The requested depth is restored here for type-3 7/9 rows, before levels 6
                    ' and 7 read it. If depth 2 was requested, "5" reverts to "2", so this row
                    ' stops at level 5 and the next record starts from level 2 as normal.
                    If Val(mskcdNivel.Text) >= 5 And (locidCategoriaDespesa = 3 And ((snpDespesa!Nivel1.Value = 7) Or (snpDespesa!Nivel1.Value = 9))) Then
                        ' A nonzero Nivel5 gets a tracker of 0, so the comparison below always
                        ' prints its line.
                        If snpDespesa!Nivel5.Value <> 0 Then
                            locCategoriaNivel5Anterior = 0
                        End If
                        mskcdNivel.Text = CType(locTipoSelecao, String)
                    End If

                    ' This prints when the row's level-5 code differs from the tracker, which
                    ' includes every row given a 99 or 0 marker above.
                    If snpDespesa!Nivel5.Value <> locCategoriaNivel5Anterior Then
                        'Imprime o Total do nivel 5
                        locSomaNivel = 0
                        locSomaNivel = snpDespesa!Soma.Value
                        If optOpcaoRelatorio(0).Value Then
                            locSomaNivel = snpDespesa!Soma.Value - snpDespesa!vlCorrecao.Value
                        End If

                        'Conforme o tipo de mensagem atribui a linha da informação do orgao/unidade
                        If locidCategoriaDespesa = 3 And ((snpDespesa!Nivel1.Value = 7 Or snpDespesa!Nivel1.Value = 9) And (snpDespesa!Nivel2.Value = 0)) Then
                            locLinhaBranco = ""
                            supImprimeLinha(locLinhaBranco)
                        End If

                        supMontaLinha(locLinha, Format6(snpDespesa!Nivel1.Value & snpDespesa!Nivel2.Value & Format6(snpDespesa!Nivel3.Value, "00") & Format6(snpDespesa!Nivel4.Value, "00") & Format6(snpDespesa!Nivel5.Value, "00") & Format6(0, "00") & Format6(0, "00"), "&.&.&&.&&.&&.&&&&"), 17, "E", 3)


                        ' Type-3 rows with code 9 use a fixed description instead of the catalogue
                        ' lookup.
                        If locidCategoriaDespesa = 3 And snpDespesa!Nivel1.Value = 9 Then
                            locnmCategoriaEconomica = "RESERVA DE CONTINGÊNCIA"
                        Else
                            locnmCategoriaEconomica = funBuscaCatEconomica(snpDespesa!Nivel1.Value, snpDespesa!Nivel2.Value, snpDespesa!Nivel3.Value, snpDespesa!Nivel4.Value, snpDespesa!Nivel5.Value, 0, 0)
                        End If

                        ' Type-3 7/9 rows with Nivel2 0 never printed a level-1 line, so their
                        ' amount is added to every running total and placed in the level-1 column
                        ' 115. All other level-5 lines go in column 75.
                        If locidCategoriaDespesa = 3 And (((snpDespesa!Nivel1.Value = 7) And snpDespesa!Nivel2.Value = 0) Or ((snpDespesa!Nivel1.Value = 9) And snpDespesa!Nivel2.Value = 0)) Then
                            TotalGeral = TotalGeral + locSomaNivel
                            TotalOrgao = TotalOrgao + locSomaNivel
                            TotalUnidade = TotalUnidade + locSomaNivel
                            TotalDepartamento = TotalDepartamento + locSomaNivel
                            supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 115)
                        Else
                            supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 75)
                        End If

                        supImprimeLinha(locLinha, "<CR>")

                        supWordWrapString(locnmCategoriaEconomica, 40, 25, True)

                        locCategoriaNivel5Anterior = snpDespesa!Nivel5.Value
                        locCategoriaNivel6Anterior = 0
                        locCategoriaNivel7Anterior = 0

                        ' For type-3 7/9 the tracker goes back to 0. The next such row then prints
                        ' even if it repeats the same Nivel5.
                        If locidCategoriaDespesa = 3 And (snpDespesa!Nivel1.Value = 7 Or snpDespesa!Nivel1.Value = 9) Then
                            locCategoriaNivel5Anterior = 0
                        End If
                    End If
                End If

                ' Level 6 follows the same skip rule as level 5: Nivel6 = 0 is skipped when the
                ' depth is exactly 6 or Nivel7 is also 0. No type-3 exception applies.
                If Val(mskcdNivel.Text) >= 6 Then

                    locConta = False
                    If Val(mskcdNivel.Text) >= 7 Then
                        locConta = snpDespesa!Nivel7.Value = 0
                    End If

                    'Regra para selecionar apenas áreas séries não definidas
                    If (snpDespesa!Nivel6.Value = 0) And ((Val(mskcdNivel.Text) = 6) Or locConta) Then
                        GoTo Proximo_Registro
                    End If

                    If snpDespesa!Nivel6.Value <> locCategoriaNivel6Anterior Then
                        'Imprime o Total do nivel 6
                        locSomaNivel = snpDespesa!Soma.Value
                        If optOpcaoRelatorio(0).Value Then
                            locSomaNivel = snpDespesa!Soma.Value - snpDespesa!vlCorrecao.Value
                        End If

                        'Conforme o tipo de mensagem atribui a linha da informação do orgao/unidade
                        If locidCategoriaDespesa = 3 And ((snpDespesa!Nivel1.Value = 7 Or snpDespesa!Nivel1.Value = 9) And snpDespesa!Nivel2.Value = 0) Then
                            locLinhaBranco = ""
                            supImprimeLinha(locLinhaBranco)
                        End If
                        supMontaLinha(locLinha, Format6(snpDespesa!Nivel1.Value & snpDespesa!Nivel2.Value & Format6(snpDespesa!Nivel3.Value, "00") & Format6(snpDespesa!Nivel4.Value, "00") & Format6(snpDespesa!Nivel5.Value, "00") & Format6(snpDespesa!Nivel6.Value, "00") & Format6(0, "00"), "&.&.&&.&&.&&.&&&&"), 17, "E", 3)

                        If locidCategoriaDespesa = 3 And snpDespesa!Nivel1.Value = 9 Then
                            locnmCategoriaEconomica = "RESERVA DE CONTINGÊNCIA"
                        Else
                            locnmCategoriaEconomica = funBuscaCatEconomica(snpDespesa!Nivel1.Value, snpDespesa!Nivel2.Value, snpDespesa!Nivel3.Value, snpDespesa!Nivel4.Value, snpDespesa!Nivel5.Value, snpDespesa!Nivel6.Value, 0)
                        End If

                        ' At level 6 every type-3 7/9 row feeds the running totals at column 115,
                        ' whatever its Nivel2. Level 5 restricted this to Nivel2 = 0.
                        If locidCategoriaDespesa = 3 And ((snpDespesa!Nivel1.Value = 7) Or (snpDespesa!Nivel1.Value = 9)) Then
                            TotalGeral = TotalGeral + locSomaNivel
                            TotalOrgao = TotalOrgao + locSomaNivel
                            TotalUnidade = TotalUnidade + locSomaNivel
                            TotalDepartamento = TotalDepartamento + locSomaNivel
                            supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 115)
                        Else
                            supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 75)
                        End If

                        supImprimeLinha(locLinha, "<CR>")
                        supWordWrapString(locnmCategoriaEconomica, 40, 26, True)

                        ' Only the level-7 tracker is cleared, so each distinct level-6 code
                        ' restarts its level-7 comparison.
                        locCategoriaNivel6Anterior = snpDespesa!Nivel6.Value
                        locCategoriaNivel7Anterior = 0
                    End If
                End If

                ' Level 7 prints only nonzero codes that differ from the previous level-7 code.
                If Val(mskcdNivel.Text) >= 7 Then
                    If Not snpDespesa!Nivel7.Value = 0 Then
                        If snpDespesa!Nivel7.Value <> locCategoriaNivel7Anterior Then
                            'Imprime o Total do nivel 7
                            locSomaNivel = snpDespesa!Soma.Value
                            If optOpcaoRelatorio(0).Value Then
                                locSomaNivel = snpDespesa!Soma.Value - snpDespesa!vlCorrecao.Value
                            End If

                            'Conforme o tipo de mensagem atribui a linha da informação do orgao/unidade
                            If locidCategoriaDespesa = 3 And (snpDespesa!Nivel1.Value = 7 Or snpDespesa!Nivel1.Value = 9) Then
                                locLinhaBranco = ""
                                supImprimeLinha(locLinhaBranco)
                            End If
                            supMontaLinha(locLinha, Format6(snpDespesa!Nivel1.Value & snpDespesa!Nivel2.Value & Format6(snpDespesa!Nivel3.Value, "00") & Format6(snpDespesa!Nivel4.Value, "00") & Format6(snpDespesa!Nivel5.Value, "00") & Format6(snpDespesa!Nivel6.Value, "00") & Format6(snpDespesa!Nivel7.Value, "00"), "&.&.&&.&&.&&.&&&&"), 17, "E", 3)

                            If locidCategoriaDespesa = 3 And snpDespesa!Nivel1.Value = 9 Then
                                locnmCategoriaEconomica = "RESERVA DE CONTINGÊNCIA"
                            Else
                                locnmCategoriaEconomica = funBuscaCatEconomica(snpDespesa!Nivel1.Value, snpDespesa!Nivel2.Value, snpDespesa!Nivel3.Value, snpDespesa!Nivel4.Value, snpDespesa!Nivel5.Value, snpDespesa!Nivel6.Value, snpDespesa!Nivel7.Value)
                            End If

                            ' Type-3 7/9 level-7 amounts are added to the running totals in the
                            ' same way as at level 6.
                            If locidCategoriaDespesa = 3 And (snpDespesa!Nivel1.Value = 7 Or snpDespesa!Nivel1.Value = 9) Then
                                TotalGeral = TotalGeral + locSomaNivel
                                TotalOrgao = TotalOrgao + locSomaNivel
                                TotalUnidade = TotalUnidade + locSomaNivel
                                TotalDepartamento = TotalDepartamento + locSomaNivel
                                supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 115)
                            Else
                                supMontaLinha(locLinha, Format6(locSomaNivel, "#,###,###,###,##0.00"), 18, "D", 75)
                            End If

                            supImprimeLinha(locLinha, "<CR>")
                            supWordWrapString(locnmCategoriaEconomica, 40, 27, True)
                            locCategoriaNivel7Anterior = snpDespesa!Nivel7.Value
                        End If
                    End If
                End If

Proximo_Registro:
                ' Every skip lands here, so each record is advanced exactly once per pass.
                snpDespesa.MoveNext()
            Loop

            'Imprime os Totais
            subImprimeDespesaFinal()

imprime:
            ' Reached after the final totals, or directly on cancel. The period is rebuilt from
            ' the same inputs as the header.
            If optOpcaoRelatorio(0).Value Then
                locdtInicioImpressao = CDate6("01/01/" & glbExercicio)
                locdtFimImpressao = fugRetornaUltimoDiaMes("01/12/" & glbExercicio)
            Else
                locdtInicioImpressao = CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locdtFimImpressao = fugRetornaUltimoDiaMes("01/" & mskDtMesFinal.Text & "/" & glbExercicio)
            End If

            'Imprime Comentário Final
            If Not fugImprimeInformacaoAdicionalRelatorio(locOrgao, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locdtInicioImpressao, locdtFimImpressao) Then
                ' When no additional report information is printed (the call returns False), the
                ' default closing comment is printed instead.
                ImprimeComentarioFinal()
            End If

            ' The footer is printed, the report is finished and the recordset is closed, in that
            ' order, after all content.
            ImprimeRodapeRelatorioRel()
            SULibrary.modSUPRINT.supFinalizaRelatorio()
            snpDespesa.Close()
        Catch ex As Exception
            ' Any error in the steps above is passed to the system message handler instead of
            ' being raised to the caller.
            sugTrataMensagensSistema(ex)
        Finally
            ' Runs on every exit path, so the hourglass never stays on.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'padrão
        End Try

    End Sub
End Class

' Prints the consolidated report of expense amounts by expense nature for the selected management
' unit and period. It builds the report title and the tagged header string from the form's
' controls, opens the report, and reads the expense category from ParametrosMovimento. It then
' walks the shared snpValores recordset row by row, printing one indented line for each change in
' a code level, up to the depth typed in mskcdNivel. Finally it prints the grand totals, the
' summary, extra information or a closing comment, and the footer, and closes the report.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Uses snpValores as it stands and moves it through to EOF without closing it. Rows must
    ''' arrive grouped by nature code, because a heading prints only when a level value differs from
    ''' the last one printed. Form-level fields such as locTituloRelatorio, locLinha,
    ''' locidCategoriaDespesa and the running totals are overwritten here.
    ''' </summary>
    Private Sub ImprimeConsolidado()

        ' Last printed value of each code level, as returned by funRetornaNivel for levels 1 to 6.
        ' When a level changes, every deeper tracker is zeroed, so a child value that repeats
        ' under a new parent still prints.
        Dim lNivelPai1 As Short
        Dim lNivelPai2 As Short
        Dim lNivelPai3 As Short
        Dim lNivelPai4 As Short
        Dim lNivelPai5 As Short
        Dim lNivelPai6 As Short

        ' Opened only to read ParametrosMovimento, and closed right after. Its name is unrelated
        ' to that use.
        Dim snpRestosaPagar As VBLibrary.DAORecordset

        Dim lInicioPeriodo As Date
        Dim lFimPeriodo As Date

        ' Serves as the tracker for level 7, alongside lNivelPai1 to lNivelPai6.
        Dim lcdCategoriaAuxiliar As Short

        Dim lcdRelatorio As Integer

        ' Flags that let a row whose level 5 (or level 6) is zero still print a deeper line when
        ' the next level down has a value.
        Dim lNivelNaturezaDespesa As Boolean
        Dim locTamanhoNivel6 As Boolean

        ' Val yields 0 for non-numeric text, while the later CShort(mskcdUG.Text) throws on it
        ' instead. That exception is caught by the Catch below.
        lcdRelatorio = Val(Me.mskcdUG.Text)

        Try

            ' Subtotals are zeroed here but not otherwise touched in this method.
            subTotalEmpenhado = 0
            subTotalPago = 0
            subTotalLiquidado = 0

            ' Only level-1 lines add to these three totals. Each one receives the same Soma value.
            TotalEmpenhado = 0
            totalPago = 0
            TotalLiquidado = 0

            'Extenso deverá conter o mês/exercicio ou mês inicial - mês termino/exercicio
            If Val(mskDtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
                ' Same start and end month gives a single-month title, such as month 3 giving the
                ' month name followed by " de " and the year. The year comes from glbDtMovimento,
                ' while the period dates below use glbExercicio.
                locTituloRelatorio = Trim(funMesExtenso(CShort(Val(mskDtMesFinal.Text)))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
            Else
                ' Generic range title, for example months 2 to 5 giving "Meses 02-05 de " plus the
                ' year. The checks below replace it for exact quarter or full-year ranges.
                locTituloRelatorio = "Meses " & VB6Methods.Format6(mskDtMesInicial.Text, "00") & "-" & VB6Methods.Format6(mskDtMesFinal.Text, "00") & " de " & Year(VariaveisGlobais.glbDtMovimento)

                ' Ranges 1–3, 4–6, 7–9 and 10–12 become the 1st to 4th quarter titles. Any other
                ' range keeps the "Meses" form.
                If Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then
                    locTituloRelatorio = "1" & "º" & " Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
                End If

                If Val(mskDtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then
                    locTituloRelatorio = "2" & "º" & " Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
                End If

                If Val(mskDtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then
                    locTituloRelatorio = "3" & "º" & " Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
                End If

                If Val(mskDtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then
                    locTituloRelatorio = "4" & "º" & " Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
                End If

                ' Months 1 to 12 are tested last, so "Exercício de" wins over the generic "Meses
                ' 01-12" title.
                If Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
                    locTituloRelatorio = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento)
                End If
            End If

            ' Each selected report option appends its own subtitle. Options 0, 1 and 4 add
            ' nothing.
            If DirectCast(optOpcaoRelatorio(2), VB6OptionButton).Value Then
                locTituloRelatorio = locTituloRelatorio & " - Anexo 2, da Lei 4.320/64 - Consolidação Geral"
            End If

            If DirectCast(optOpcaoRelatorio(3), VB6OptionButton).Value Then
                locTituloRelatorio = locTituloRelatorio & " - Despesa Paga - Consolidação Geral"
            End If

            If DirectCast(optOpcaoRelatorio(5), VB6OptionButton).Value Then
                locTituloRelatorio = locTituloRelatorio & " - Despesa Liquidada - Consolidação Geral"
            End If

            ' The hourglass is reset in Finally, so the early Exit Sub paths below restore the
            ' pointer as well.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Option 0 ignores the month boxes and covers 1 January to the last day of December of
            ' glbExercicio. Other options run from day 1 of the start month to the last day of the
            ' end month, with dates built in day/month/year order.
            If DirectCast(optOpcaoRelatorio(0), VB6OptionButton).Value Then 'Relatório de Metas
                lInicioPeriodo = VB6Methods.CDate6("01/01/" & glbExercicio)
                lFimPeriodo = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio))
            Else
                lInicioPeriodo = VB6Methods.CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                lFimPeriodo = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))
            End If

            Dim ImpressoraPadrao As String

            ' Builds the tagged header. Three <@ …@> header texts are followed by the starting
            ' page padded to five digits (page 7 gives <PAG:00007>), then two-digit top and left
            ' margins. <SR> is appended only when ImprimeRodape is "N".
            ImpressoraPadrao = "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@><@ " & locTituloRelatorio & "@>" _
                                         & "<PAG:" & VB6Methods.Format6(Val(mskNrPaginaInicial.Text), "00000") & ">" _
                                         & "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" _
                                         & "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" _
                                         & "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

            ' The header is passed through fugPublicaTB and replaced by its result before the
            ' report is opened. A non-numeric mskcdUG throws here.
            ImpressoraPadrao = fugPublicaTB(ImpressoraPadrao, CShort(glbExercicio), 4, 6, 3, CStr(lInicioPeriodo), CStr(lFimPeriodo), CShort(mskcdUG.Text))

            ' A False result from the signer setup or the report start ends the method before any
            ' line is printed.
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, lcdRelatorio, enuTipoSaidaRelatorio.enuTexto, ImpressoraPadrao) Then
                Exit Sub
            End If

            If Not supInicializaRelatorio(loccdRelatorio, ImpressoraPadrao) Then Exit Sub

            ' Only the first row is read. If the table is empty, locidCategoriaDespesa keeps
            ' whatever value it already had, and that value chooses the column headings and the
            ' 7/9 handling below.
            glbSQL = "Select * From ParametrosMovimento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpRestosaPagar) Then Exit Sub

            If Not snpRestosaPagar.EOF Then
                locidCategoriaDespesa = snpRestosaPagar("idCategoriaDespesa").Value
            End If

            snpRestosaPagar.Close()

            ' lNivelPai6 and lcdCategoriaAuxiliar are not set here, but every level-1 change
            ' zeroes both of them.
            lNivelPai1 = 0
            lNivelPai2 = 0
            lNivelPai3 = 0
            lNivelPai4 = 0
            lNivelPai5 = 0

            ' For each row, blocks for levels 1 to 7 run in order. Each block prints only when its
            ' level value differs from the tracker for that level. A GoTo to ProximoRegistro skips
            ' the deeper blocks for that row.
            Do While Not snpValores.EOF

                'Variável que recebe espaços em branco
                locLinha = VB6Methods.String6(132, " ")

                ' Cancelling only leaves the loop. The totals, summary, footer and report
                ' finalisation below still run.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                ' After a page break, the unit line and the two column-heading lines are printed
                ' again. Category 3 uses "Grupo de Natureza da Despesa" in the middle column, and
                ' other categories use "Elemento".
                If glbSaltouPagina Then
                    supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                    supImprimeLinha(locLinha, "")
                    If locidCategoriaDespesa = 3 Then
                        supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                        supImprimeLinha("Código             Especificação                                              Desdobramento          da Despesa          da Despesa", "<N>")
                    Else
                        supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                        supImprimeLinha("Código             Especificação                                              Desdobramento            Elemento          da Despesa", "<N>")
                    End If
                    supImprimeLinha(locLinha, "")

                End If

                ' And binds tighter than Or here. A level-1 heading prints when the category is
                ' not 3, or when the level-1 value is neither 7 nor 9. In category 3, rows under 7
                ' or 9 skip levels 1 to 4 and appear only at level 5.
                If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) <> lNivelPai1 And (locidCategoriaDespesa = 3 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 7 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 9 Or locidCategoriaDespesa <> 3) Then
                    supImprimeLinha("", "")
                    If glbSaltouPagina Then
                        supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                        supImprimeLinha(locLinha, "")

                        If locidCategoriaDespesa = 3 Then
                            supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                            supImprimeLinha("Código              Especificação                                             Desdobramento          da Despesa          da Despesa", "<N>")
                        Else
                            supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                            supImprimeLinha("Código              Especificação                                             Desdobramento            Elemento          da Despesa", "<N>")
                        End If
                        supImprimeLinha(locLinha, "")

                    End If

                    ' The code sits at column 2, width 18. Descriptions start at column 21 for
                    ' level 1 and move right by one column per level, down to 27 for level 7.
                    ' Levels 1 and 2 put the amount right-aligned at column 114.
                    supMontaLinha(locLinha, snpValores("cdNaturezaDespesa").Value, 18, "E", 2)
                    supMontaLinha(locLinha, snpValores("dsNaturezaDespesa").Value, 40, "E", 21)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 114)

                    ' Totals are fed only from level-1 lines, which assumes those rows already
                    ' carry the sum of their children.
                    TotalEmpenhado = TotalEmpenhado + snpValores("Soma").Value
                    totalPago = totalPago + snpValores("Soma").Value
                    TotalLiquidado = TotalLiquidado + snpValores("Soma").Value

                    supImprimeLinha(locLinha, "")
                    ' The heading reprint is checked after every printed line, because any
                    ' supImprimeLinha call may have caused the page break.
                    If glbSaltouPagina Then
                        supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                        supImprimeLinha(locLinha, "")

                        If locidCategoriaDespesa = 3 Then
                            supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                            supImprimeLinha("Código              Especificação                                             Desdobramento          da Despesa          da Despesa", "<N>")
                        Else
                            supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                            supImprimeLinha("Código              Especificação                                             Desdobramento            Elemento          da Despesa", "<N>")
                        End If
                        supImprimeLinha("", "")
                    End If


                    ' A new level-1 value zeroes all deeper trackers. A level-2 value equal to the
                    ' one last printed under the previous parent is then printed again under the
                    ' new parent.
                    lNivelPai1 = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1)
                    lNivelPai2 = 0
                    lNivelPai3 = 0
                    lNivelPai4 = 0
                    lNivelPai5 = 0

                    lNivelPai6 = 0
                    lcdCategoriaAuxiliar = 0

                End If

                ' Levels 1 and 2 always print, whatever mskcdNivel holds. Only levels 3 and deeper
                ' are gated by it.
                If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 2) <> lNivelPai2 And (locidCategoriaDespesa = 3 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 7 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 9 Or locidCategoriaDespesa <> 3) Then
                    supMontaLinha(locLinha, snpValores("cdNaturezaDespesa").Value, 18, "E", 2)
                    supMontaLinha(locLinha, Mid(snpValores("dsNaturezaDespesa").Value, 1, 40), 40, "E", 22)
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 114)

                    ' Only level-2 lines add to Total, and this method never resets it.
                    Total = Total + snpValores("Soma").Value

                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                        supImprimeLinha(locLinha, "")
                        If locidCategoriaDespesa = 3 Then
                            supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                            supImprimeLinha("Código              Especificação                                             Desdobramento          da Despesa          da Despesa", "<N>")
                        Else
                            supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                            supImprimeLinha("Código              Especificação                                             Desdobramento            Elemento          da Despesa", "<N>")
                        End If
                        supImprimeLinha("", "")
                    End If

                    lNivelPai2 = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 2)
                    lNivelPai3 = 0
                    lNivelPai4 = 0
                    lNivelPai5 = 0

                    lNivelPai6 = 0
                    lcdCategoriaAuxiliar = 0

                End If

                'Linha 1 da Função
                If Val(mskcdNivel.Text) >= 3 Then
                    ' Level 3 moves the amount to column 94, one column to the left of level 1 and
                    ' 2, under a different heading.
                    If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 3) <> lNivelPai3 And (locidCategoriaDespesa = 3 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 7 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 9 Or locidCategoriaDespesa <> 3) Then
                        supMontaLinha(locLinha, snpValores("cdNaturezaDespesa").Value, 18, "E", 2)
                        supMontaLinha(locLinha, Mid(snpValores("dsNaturezaDespesa").Value, 1, 40), 40, "E", 23)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 94)

                        supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                            supImprimeLinha(locLinha, "")
                            If locidCategoriaDespesa = 3 Then
                                supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                                supImprimeLinha("Código              Especificação                                             Desdobramento          da Despesa          da Despesa", "<N>")
                            Else
                                supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                                supImprimeLinha("Código              Especificação                                             Desdobramento            Elemento          da Despesa", "<N>")
                            End If
                            supImprimeLinha("", "")
                        End If

                        lNivelPai3 = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 3)
                        lNivelPai4 = 0
                        lNivelPai5 = 0

                        lNivelPai6 = 0
                        lcdCategoriaAuxiliar = 0

                    End If
                End If

                'Linha 2 da Função
                If Val(mskcdNivel.Text) >= 4 Then
                    ' When mskcdNivel is 4 or more, a row whose level 4 is zero skips every deeper
                    ' block, including levels 5 to 7.
                    If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 4) = 0 Then
                        GoTo ProximoRegistro
                    End If
                    ' Levels 4 to 7 put the amount at column 74, the leftmost amount column.
                    If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 4) <> lNivelPai4 And (locidCategoriaDespesa = 3 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 7 And Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 9 Or locidCategoriaDespesa <> 3) Then
                        supMontaLinha(locLinha, snpValores("cdNaturezaDespesa").Value, 18, "E", 2)
                        supMontaLinha(locLinha, Mid(snpValores("dsNaturezaDespesa").Value, 1, 40), 40, "E", 24)
                        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 74)

                        supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                            supImprimeLinha(locLinha, "")
                            If locidCategoriaDespesa = 3 Then
                                supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                                supImprimeLinha("Código             Especificação                                              Desdobramento          da Despesa          da Despesa", "<N>")
                            Else
                                supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                                supImprimeLinha("Código             Especificação                                              Desdobramento            Elemento          da Despesa", "<N>")
                            End If
                            supImprimeLinha("", "")
                        End If

                        lNivelPai4 = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 4)
                        lNivelPai5 = 0

                        lNivelPai6 = 0
                        lcdCategoriaAuxiliar = 0

                    End If
                End If


                ' A row is skipped when level 5 is zero and either the depth is exactly 5, or the
                ' depth is 6+ and level 6 is also zero. For example, at depth 6, level 5 = 0 with
                ' level 6 = 4 falls through to the else branch. It then prints a level-5 line only
                ' if lNivelPai5 is non-zero, and carries on to the level-6 block.
                If Val(mskcdNivel.Text) >= 5 Then
                    lNivelNaturezaDespesa = False
                    If Val(mskcdNivel.Text) >= 6 Then
                        lNivelNaturezaDespesa = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 6) = 0
                    End If
                    If (funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 5) = 0 And (Val(mskcdNivel.Text) = 5 Or lNivelNaturezaDespesa)) Then
                        GoTo ProximoRegistro
                    Else
                        If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 5) <> lNivelPai5 Then
                            ' In category 3, rows under level-1 values 7 or 9 skip levels 1 to 4.
                            ' A blank line is printed first so that they stand apart from the
                            ' preceding group.
                            If locidCategoriaDespesa = 3 And (funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 7 Or funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 9) Then
                                supImprimeLinha("", "")
                            End If
                            supMontaLinha(locLinha, snpValores("cdNaturezaDespesa").Value, 18, "E", 2)
                            ' In category 3, a level-1 value of 9 prints the fixed text "RESERVA
                            ' DE CONTINGÊNCIA" instead of the description from the row.
                            If locidCategoriaDespesa = 3 And funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 9 Then
                                supMontaLinha(locLinha, "RESERVA DE CONTINGÊNCIA", 40, "E", 25)
                            Else
                                supMontaLinha(locLinha, snpValores("dsNaturezaDespesa").Value, 40, "E", 25)
                            End If
                            ' Those same category-3 rows under 7 or 9 put their amount at column
                            ' 115, near the level 1 and 2 column, rather than at column 74.
                            If locidCategoriaDespesa = 3 And (funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 7 Or funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 1) = 9) Then
                                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 115)
                            Else
                                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 74)
                            End If

                            supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                                supImprimeLinha(locLinha, "")
                                If locidCategoriaDespesa = 3 Then
                                    supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                                    supImprimeLinha("Código              Especificação                                             Desdobramento          da Despesa          da Despesa", "<N>")
                                Else
                                    supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                                    supImprimeLinha("Código              Especificação                                             Desdobramento            Elemento          da Despesa", "<N>")
                                End If
                                supImprimeLinha("", "")
                            End If
                            ' lNivelPai5 keeps zero when a row with level 5 = 0 got through the
                            ' skip test. The next row with a non-zero level 5 then prints its
                            ' level-5 line.
                            lNivelPai5 = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 5)
                            lNivelPai6 = 0
                            lcdCategoriaAuxiliar = 0

                        End If
                    End If
                End If


                ' Mirrors the level-5 rule. At depth 6 a zero level 6 is skipped. At depth 7+ it
                ' is skipped only if level 7 is also zero.
                If Val(mskcdNivel.Text) >= 6 Then
                    locTamanhoNivel6 = False
                    If Val(mskcdNivel.Text) >= 7 Then
                        locTamanhoNivel6 = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 7) = 0
                    End If
                    If (funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 6) = 0 And (Val(mskcdNivel.Text) = 6 Or locTamanhoNivel6)) Then
                        GoTo ProximoRegistro
                    Else
                        If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 6) <> lNivelPai6 Then
                            supMontaLinha(locLinha, snpValores("cdNaturezaDespesa").Value, 18, "E", 2)
                            supMontaLinha(locLinha, snpValores("dsNaturezaDespesa").Value, 40, "E", 26)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 74)
                            supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                                supImprimeLinha(locLinha, "")
                                If locidCategoriaDespesa = 3 Then
                                    supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                                    supImprimeLinha("Código              Especificação                                             Desdobramento          da Despesa          da Despesa", "<N>")
                                Else
                                    supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                                    supImprimeLinha("Código              Especificação                                             Desdobramento            Elemento          da Despesa", "<N>")
                                End If
                                supImprimeLinha("", "")
                            End If

                            lNivelPai6 = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 6)
                            lcdCategoriaAuxiliar = 0

                        End If
                    End If
                End If

                ' Level 7 has no GoTo. A zero level 7 simply prints nothing, and the row still
                ' reaches MoveNext.
                If Val(mskcdNivel.Text) >= 7 Then
                    If Not funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 7) = 0 Then
                        ' lcdCategoriaAuxiliar is zeroed by every higher-level change. A level-7
                        ' value is therefore printed again under each new parent.
                        If funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 7) <> lcdCategoriaAuxiliar Then
                            supMontaLinha(locLinha, snpValores("cdNaturezaDespesa").Value, 18, "E", 2)
                            supMontaLinha(locLinha, snpValores("dsNaturezaDespesa").Value, 40, "E", 27)
                            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("Soma").Value, "#,###,###,###,##0.00"), 18, "D", 74)
                            supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                                supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                                supImprimeLinha(locLinha, "")
                                If locidCategoriaDespesa = 3 Then
                                    supImprimeLinha("                                                                                              Grupo de Natureza           Natureza ", "<N>")
                                    supImprimeLinha("Código              Especificação                                             Desdobramento          da Despesa          da Despesa", "<N>")
                                Else
                                    supImprimeLinha("                                                                                                                          Natureza ", "<N>")
                                    supImprimeLinha("Código              Especificação                                             Desdobramento            Elemento          da Despesa", "<N>")
                                End If
                                supImprimeLinha("", "")
                            End If
                            lcdCategoriaAuxiliar = funRetornaNivel(snpValores("cdNaturezaDespesa").Value, 7)
                        End If
                    End If
                End If

' Every path through the row, including the skips, ends here. MoveNext advances snpValores so that
' the loop reaches EOF.
ProximoRegistro:
                snpValores.MoveNext()

            Loop

            ' Grand-total accumulator is zeroed before listaTotalGeral and ListaResumo print the
            ' category totals and the summary.
            locTotalGeral = 0

            'Totalizador por Categora de Despesa
            listaTotalGeral()

            'Imprimir o Resumo de Créditos por Função/SubFunção
            ListaResumo()

            'Fechando o recordset aberto na função montaRecordset()
            If DirectCast(optOpcaoRelatorio(0), VB6OptionButton).Value Then 'Relatório de Metas
                ' Only the Metas option closes snpDespesaCorrecao here. Other options leave it as
                ' it is.
                snpDespesaCorrecao.Close()
            End If

            ' Variável que recebera a data final do relatorio a ser impresso no cabeçalho
            ' de outros relatorios quando for impresso o MIOLO

            If DirectCast(optOpcaoRelatorio(0), VB6OptionButton).Value Then 'Relatório de Metas
                ' The period is rebuilt from the same controls and rules as before the loop,
                ' giving the same dates for the extra-information call.
                lInicioPeriodo = VB6Methods.CDate6("01/01/" & glbExercicio)
                lFimPeriodo = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio))
            Else
                lInicioPeriodo = VB6Methods.CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                lFimPeriodo = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))
            End If
            ' The closing comment prints only when fugImprimeInformacaoAdicionalRelatorio returns
            ' False. CShort throws if the unit code exceeds the Short range.
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(lcdRelatorio), loccdRelatorio, 1, lInicioPeriodo, lFimPeriodo, 0) Then
                ImprimeComentarioFinal()
            End If

            ' The footer and supFinalizaRelatorio run only on the normal path. Any exception
            ' thrown before them skips both.
            Call ImprimeRodapeRelatorioRel()

            supFinalizaRelatorio()

        Catch ex As Exception
            ' Any exception from building, querying or printing is passed on as a message here
            ' instead of propagating to the caller.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        Finally
            ' Runs on success, exception and each early Exit Sub inside the Try, so the hourglass
            ' never stays on.
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub


    End Class

' Prints a budget expense report for one unit or unit group by walking two recordsets in step:
' snpCategoria holds the category tree and snpValores the amounts per category. ImprimeAnexo2
' builds the title and header directives from the form options and opens the report. For option 0
' it also loads a correction recordset. It then advances both cursors, comparing fixed-width
' category keys built to the depth typed in mskcdNivel. Matched rows update shared subtotal and
' total fields before ImprimeLinha runs, and TotalizaNiveis and testa_se_tem_subNiveis run as the
' category cursor moves. Totals, summary, optional closing text and footer are printed before
' supFinalizaRelatorio.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Partial Public Class frmNaturezaOrgaoUnidade
    Inherits SUForm

    ''' <summary>
    ''' Takes no arguments: inputs come from form controls (the option arrays, month, level, unit
    ''' and page fields, chkIntra) and from global settings, and output goes to the report opened by
    ''' supInicializaRelatorio. snpCategoria and snpValores are read here but never opened, so they
    ''' must already be open and on their first rows. The lockstep walk only pairs rows correctly if
    ''' both are ordered by the same category levels.
    ''' </summary>
    Public Sub ImprimeAnexo2()

        ' Short-lived snapshot used only to read idCategoriaDespesa; it is closed as soon as that
        ' value is taken.
        Dim snpParametros As DAORecordset = Nothing
        ' Start and end of the reporting period, passed to fugPublicaTB and later to
        ' fugImprimeInformacaoAdicionalRelatorio.
        Dim locDtPrincipal As Date
        Dim locDtSecundaria As Date
        ' Holds no SQL despite its name. It collects the report directive string (title tags, page
        ' and margin settings) that goes through fugPublicaTB, FugPublicarAssinantesRelatorio and
        ' supInicializaRelatorio.
        Dim locComandoSQL As String = ""
        ' Only its string form is used, as the unit argument to FugPublicarAssinantesRelatorio.
        Dim loccdUG As Integer
        ' Receives the two fixed column header lines printed under the unit line on each new page.
        Dim locLinhaCabecalho As String

        ' Val turns non-numeric text into 0 instead of failing. The CShort(mskcdUG.Text) calls
        ' further down throw on the same text and end in the Catch block.
        loccdUG = Val(mskcdUG.Text)

        Try

            ' These accumulators are not declared in this method and keep their values between
            ' calls, so they are zeroed here. Without the reset, a second report in the same
            ' session would start from the previous run's totals. locFlagFimCategoria is set to 0
            ' here because the totals block after the walk tests it.
            locValor = 0
            subTotalOrcado = 0
            subTotalEmpenhado = 0
            subTotalPago = 0
            subTotalLiquidado = 0
            subTotalSaldo = 0
            totalOrcado = 0
            TotalEmpenhado = 0
            totalPago = 0
            TotalLiquidado = 0
            totalSaldo = 0
            locCategoriaCorrecao = ""
            locFlagFimCategoria = 0

            ' Option 0 always covers the whole exercise, from the first day of month 01 to the end
            ' of month 12 of glbExercicio. Every other option uses the months typed in
            ' mskDtMesInicial and mskDtMesFinal. Dates are built as day/month/year text, so
            ' parsing depends on that order. For example, months 04 and 06 give a start of 01/04
            ' and the end date returned for 01/06.
            If optOpcaoRelatorio.Item(0).Value = True Then
                locDtPrincipal = VB6Methods.CDate6("01/01/" & glbExercicio)
                ' fugRetornaUltimoDiaMes is given the first day of the final month, and its result
                ' becomes the period's end date.
                locDtSecundaria = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio))
            Else
                locDtPrincipal = VB6Methods.CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locDtSecundaria = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))
            End If
            ' Options 0 and 1 get a fixed yearly title. The year shown comes from glbDtMovimento,
            ' not glbExercicio, so title and period can name different years if those two globals
            ' disagree.
            If optOpcaoRelatorio.Item(0).Value = True Or optOpcaoRelatorio.Item(1).Value = True Then
                locTituloRelatorio = "Exercício de " & Year(glbDtMovimento) & " - " & _
                                  "Anexo 2, da Lei 4.320/64 - Consolidação Geral"
            Else
                '=== verifica o tipo de período a ser impresso ====
                If Val(mskDtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
                    ' When the start and end months are equal, the title is the month name from
                    ' funMesExtenso followed by the year. For example, 03 and 03 give that month's
                    ' name alone, with no range.
                    locTituloRelatorio = CStr(Trim(funMesExtenso(Val(mskDtMesFinal.Text)))) & " de " & Year(glbDtMovimento)
                Else
                    ' A range first gets the generic label, e.g. 02 and 05 give "Meses 02-05 de"
                    ' plus the year. The tests below replace it only for the four exact quarters
                    ' and for 1 to 12. A range such as 1 to 6 keeps the generic form.
                    locTituloRelatorio = "Meses " & VB6Methods.Format6(mskDtMesInicial.Text, "00") & "-" & VB6Methods.Format6(mskDtMesFinal.Text, "00") & " de " & Year(glbDtMovimento)
                    If Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then
                        locTituloRelatorio = "1º Trimestre de " & Year(glbDtMovimento)
                    End If
                    If Val(mskDtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then
                        locTituloRelatorio = "2º Trimestre de " & Year(glbDtMovimento)
                    End If
                    If Val(mskDtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then
                        locTituloRelatorio = "3º Trimestre de " & Year(glbDtMovimento)
                    End If
                    If Val(mskDtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then
                        locTituloRelatorio = "4º Trimestre de " & Year(glbDtMovimento)
                    End If
                    ' A range of 1 to 12 matches none of the quarter tests and is relabelled as
                    ' the whole exercise.
                    If Val(mskDtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
                        locTituloRelatorio = "Exercício de " & Year(glbDtMovimento)
                    End If
                End If
            End If
            ' Options 2 to 5 append a suffix naming the measured amount, after the period text
            ' built above. Options 0 and 1 already carry their full title. Each test is
            ' independent, so if more than one item were set every matching suffix would be
            ' appended in turn.
            If optOpcaoRelatorio.Item(2).Value = True Then
                locTituloRelatorio = Trim(locTituloRelatorio) & " - " & _
                                     "Anexo 2, da Lei 4.320/64 - Consolidação Geral"
            End If
            If optOpcaoRelatorio.Item(3).Value = True Then
                locTituloRelatorio = Trim(locTituloRelatorio) & " - Despesa Paga - Consolidação Geral"
            End If
            If optOpcaoRelatorio.Item(4).Value = True Then
                locTituloRelatorio = Trim(locTituloRelatorio) & " - Saldo Disponível - Consolidação Geral"
            End If
            If optOpcaoRelatorio.Item(5).Value = True Then
                locTituloRelatorio = Trim(locTituloRelatorio) & " - Despesa Liquidada - Consolidação Geral"
            End If

            ' Shared counter reset before printing starts; nothing in this method reads it
            ' afterwards.
            listaLinhaEmBranco = 0

            ' The hourglass is restored in the Finally block, so every exit path puts the pointer
            ' back, including the early Exit Sub calls.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Header directives for the report engine. They are three text tags (state,
            ' municipality, title); the starting page padded to five digits (e.g. 12 becomes
            ' <PAG:00012>); top margin lines and left margin spaces as two digits each; and the
            ' <1/6> tag. <SR> is added only when ConfiguracaoRelatorio.ImprimeRodape is "N".
            locComandoSQL = "<@ " & glbnmEstado & "@>" & _
                            "<@ " & glbnmPrefeitura & "@>" & _
                            "<@ " & locTituloRelatorio & "@>" & _
                            "<PAG:" & VB6Methods.Format6(Val(mskNrPaginaInicial.Text), "00000") & ">" & _
                            "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
                            "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
                            "<1/6>" & _
                            IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

            ' fugPublicaTB receives the directive string, the exercise, the fixed arguments 4, 6
            ' and 3, the period and the unit code, and its return value replaces the string.
            ' CShort throws on a blank or non-numeric unit field, which sends control to the Catch
            ' block before anything is printed.
            locComandoSQL = fugPublicaTB(locComandoSQL, glbExercicio, 4, 6, 3, locDtPrincipal, locDtSecundaria, CShort(mskcdUG.Text))
            ' If publishing the signers fails, the method leaves before the report is opened. The
            ' Finally block still resets the mouse pointer.
            If Not FugPublicarAssinantesRelatorio(loccdRelatorio, CStr(loccdUG), enuTipoSaidaRelatorio.enuTexto, locComandoSQL) Then
                Exit Sub
            End If

            ' Opens the report with loccdRelatorio and the assembled directives. Every
            ' supMontaLinha and supImprimeLinha call below depends on this, so a failure ends the
            ' method here.
            If Not supInicializaRelatorio(loccdRelatorio, locComandoSQL, Nothing) Then
                Exit Sub
            End If

            '== atualiza do variável que identifica o Tipo de Categoria de Despesa ==
            glbSQL = "Select idCategoriaDespesa From ParametrosMovimento"
            ' idCategoriaDespesa later decides which pair of column header lines is printed. When
            ' ParametrosMovimento has no rows, locidCategoriaDespesa keeps whatever value it
            ' already had, because it is only assigned inside the EOF check.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, snpParametros) Then
                Exit Sub
            Else
                If Not snpParametros.EOF Then
                    locidCategoriaDespesa = snpParametros("idCategoriaDespesa").Value
                End If
                ' Closed immediately, since only the single value was needed.
                snpParametros.Close()
            End If

            ' Only option 0 loads corrections: movements with cdHistoricoSistema 551, 552 or 553
            ' are summed per category and later subtracted from the budgeted amount.
            ' snpDespesaCorrecao is opened only under this option, and every later access to it
            ' sits behind the same test.
            If optOpcaoRelatorio.Item(0).Value = True Then
                '=== varre as categorias a serem consideradas ===
                glbSQL = "SELECT cdCategoriaNivel1 AS Nivel1, cdCategoriaNivel2 AS Nivel2, "
                ' The select list goes exactly as deep as the level in mskcdNivel. At levels 2 to
                ' 4, columns beyond that depth are forced to 0 through IIF, except on rows whose
                ' first level is 9, which keep their real values down to level 5. Those rows are
                ' therefore grouped more finely than the rest. A level outside 2 to 7 adds no
                ' extra columns at all.
                If Val(mskcdNivel.Text) = 7 Then
                    glbSQL = glbSQL & "cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, cdCategoriaNivel5 AS Nivel5, cdCategoriaNivel6 AS Nivel6, cdCategoriaNivel7 AS Nivel7, "
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    glbSQL = glbSQL & "cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, cdCategoriaNivel5 AS Nivel5, cdCategoriaNivel6 AS Nivel6, "
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    glbSQL = glbSQL & "cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, cdCategoriaNivel5 AS Nivel5, "

                ElseIf Val(mskcdNivel.Text) = 4 Then
                    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4, "
                    ' At level 4 only level 5 is conditional; levels 3 and 4 are always real
                    ' values.
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5, "

                ElseIf Val(mskcdNivel.Text) = 3 Then
                    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, "
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) AS Nivel4, "
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5, "

                ElseIf Val(mskcdNivel.Text) = 2 Then
                    ' At level 2 even level 3 is zeroed, unless the first level is 9.
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0) AS Nivel3, "
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) AS Nivel4, "
                    glbSQL = glbSQL & " IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) AS Nivel5, "
                End If

                ' Sum of VlMovimento per group, read later under the name vlCorrecao.
                glbSQL = glbSQL & "SUM(VlMovimento) as vlCorrecao "
                ' Implicit join on both the expense code and the unit, so a movement is only
                ' counted against the expense of its own unit.
                glbSQL = glbSQL & " FROM Despesa, Movimento"
                glbSQL = glbSQL & " WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553)"
                ' When the group is not consolidated, inGrupoUnidadeGestora is concatenated
                ' directly after IN. It therefore has to hold a parenthesised list of unit codes
                ' for the query to parse.
                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                '== Tratamento utilizado no exercício de 2016 ===
                '== retira o parâmetro 91 caso a UG seja intra-orçamentário ===
                If Val(mskcdUG.Text) >= 9000 And chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    ' Applies only when the typed unit code is 9000 or above and chkIntra is
                    ' unchecked. For example, unit 9100 with chkIntra off drops every row whose
                    ' third level is 91, while unit 120 keeps them whatever the box says.
                    glbSQL = glbSQL & " AND Despesa.cdCategoriaNivel3 <> 91"
                End If

                '== inclui o agrupamento das categorias ===
                glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2 "
                ' GROUP BY repeats the non-aggregate expressions of the select list exactly,
                ' including the IIF ones. Every selected non-aggregate column must be grouped, so
                ' editing one list without the other breaks the query.
                If Val(mskcdNivel.Text) = 7 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7"
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6"
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5 "
                ElseIf Val(mskcdNivel.Text) = 4 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4 "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) "
                ElseIf Val(mskcdNivel.Text) = 3 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3 "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) "
                ElseIf Val(mskcdNivel.Text) = 2 Then
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0) "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) "
                End If
                ' Ordering by the same levels makes correction rows arrive in category order. The
                ' correction cursor only moves forward when a row is applied, so a row out of that
                ' order would block the ones behind it.
                glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2 "
                If Val(mskcdNivel.Text) = 7 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7"
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6"
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5 "
                ElseIf Val(mskcdNivel.Text) = 4 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3, cdCategoriaNivel4 "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) "
                ElseIf Val(mskcdNivel.Text) = 3 Then
                    glbSQL = glbSQL & ", cdCategoriaNivel3 "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) "
                ElseIf Val(mskcdNivel.Text) = 2 Then
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel3, 0) "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel4, 0) "
                    glbSQL = glbSQL & ", IIF(cdCategoriaNivel1 = 9, cdCategoriaNivel5, 0) "
                End If
                ' The correction snapshot stays open for the whole walk and is advanced only when
                ' a correction is applied below.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, snpDespesaCorrecao) Then
                    Exit Sub
                End If
            End If

            ' Lockstep walk: on each pass snpCategoria is advanced until it reaches the category
            ' of the current snpValores row, then that row's amount is accumulated and printed,
            ' and snpValores moves on. The walk ends when either cursor runs out or
            ' glbRelatorioCancelado is set.
            Do Until snpCategoria.EOF

                ' Cancellation leaves the loop but not the method, so totals, footer and
                ' finalisation still run for whatever was printed so far.
                If glbRelatorioCancelado Then Exit Do
                ' locLinha is reset to 132 blanks on every pass so supMontaLinha can place text by
                ' position into a clean line.
                locLinha = VB6Methods.String6(132, " ")

                '=== imprime o cabeçalho do relatório ==
                If glbSaltouPagina Then
                    '=== linha de identificação da UG ===
                    supMontaLinha(locLinha, "Unidade Gestora.....:  ", 23, "E", 2)
                    ' This block runs only while glbSaltouPagina is True, a flag this method never
                    ' sets, so the unit line and column headers repeat whenever page handling
                    ' elsewhere raises it.
                    supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 25)
                    supImprimeLinha(locLinha, "")
                    ' A code of 3 prints headers with "Grupo de Natureza" and "Natureza da
                    ' Despesa" columns; any other value puts "Elemento" in the middle column. The
                    ' header lines are printed with the <N> option, the unit line without it.
                    If locidCategoriaDespesa = 3 Then
                        locLinhaCabecalho = "                                                                                              Grupo de Natureza           Natureza "
                        supImprimeLinha(locLinhaCabecalho, "<N>")
                        locLinhaCabecalho = "Código             Especificação                                              Desdobramento          da Despesa          da Despesa"
                        supImprimeLinha(locLinhaCabecalho, "<N>")
                    Else
                        locLinhaCabecalho = "                                                                                                                          Natureza "
                        supImprimeLinha(locLinhaCabecalho, "<N>")
                        locLinhaCabecalho = "Código             Especificação                                              Desdobramento            Elemento          da Despesa"
                        supImprimeLinha(locLinhaCabecalho, "<N>")

                    End If
                    supImprimeLinha(locLinha, "")
                End If

                ' Both keys are built to the selected depth: levels 1 and 2 as they come, levels 3
                ' onward as two digits, and zeros padding the unused depth, so keys of every depth
                ' have the same width and compare as strings. For example, at level 4 with codes
                ' 3, 1, 90 and 11 the key is 3 & 1 & 90 & 11 & 000000 = 319011000000. Levels 1 and
                ' 2 are not padded, so equal widths hold only while they are single digits.
                If Val(mskcdNivel.Text) = 7 Then
                    ' snpCategoria reads levels 6 and 7 by ordinals 5 and 6, while snpValores
                    ' reads them by name. The column order of the category query must therefore
                    ' keep those two levels at those positions.
                    locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                            snpCategoria("cdCategoriaNivel2").Value & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                            VB6Methods.Format6(snpCategoria(6).Value, "00")
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel5").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel6").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel7").Value, "00")
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                            snpCategoria("cdCategoriaNivel2").Value & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                            "00"
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel5").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel6").Value, "00") & _
                                          "00"
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                            snpCategoria("cdCategoriaNivel2").Value & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                            "0000"
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel5").Value, "00") & _
                                          "0000"

                ElseIf Val(mskcdNivel.Text) = 4 Then
                    locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                            snpCategoria("cdCategoriaNivel2").Value & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                            "000000"
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          "000000"

                ElseIf Val(mskcdNivel.Text) = 3 Then
                    locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                            snpCategoria("cdCategoriaNivel2").Value & _
                                            VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                            "00000000"
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          "00000000"
                ElseIf Val(mskcdNivel.Text) = 2 Then
                    locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                            snpCategoria("cdCategoriaNivel2").Value & _
                                            "0000000000"
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          "0000000000"

                End If

                '== monta a categoria de despesa a ser considerada no movimento de correção de saldo de despesa ===
                If optOpcaoRelatorio.Item(0).Value = True Then
                    ' The correction key is rebuilt on every pass from the current correction row,
                    ' which stays put until a match consumes it. Once that cursor reaches EOF the
                    ' last key remains but is never compared, because every use checks EOF first.
                    If Not snpDespesaCorrecao.EOF Then
                        If Val(mskcdNivel.Text) = 7 Then
                            ' At level 7 the key takes all seven grouped levels.
                            locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                                   snpDespesaCorrecao("Nivel2").Value & _
                                                   VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00") & _
                                                   VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00") & _
                                                   VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00") & _
                                                   VB6Methods.Format6(snpDespesaCorrecao("Nivel6").Value, "00") & _
                                                   VB6Methods.Format6(snpDespesaCorrecao("Nivel7").Value, "00")
                        ElseIf Val(mskcdNivel.Text) = 6 Then
                            locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                                snpDespesaCorrecao("Nivel2").Value & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00") & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00") & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00") & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel6").Value, "00") & _
                                                "00"
                        ElseIf Val(mskcdNivel.Text) = 5 Then
                            locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                            snpDespesaCorrecao("Nivel2").Value & _
                                            VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00") & _
                                            VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00") & _
                                            VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00") & _
                                            "0000"
                        ElseIf Val(mskcdNivel.Text) = 4 Then
                            locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                            snpDespesaCorrecao("Nivel2").Value & _
                                            VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00") & _
                                            VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00") & _
                                            "000000"
                            ' Rows with first level 9 were grouped down to level 5 by the query,
                            ' so their key is extended to level 5 with 0000 padding to match. For
                            ' example, codes 9, 1, 91, 30 and 12 give 919130120000.
                            If snpDespesaCorrecao("Nivel1").Value = 9 Then
                                locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                                snpDespesaCorrecao("Nivel2").Value & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00") & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00") & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00") & _
                                                "0000"
                            End If
                        ElseIf Val(mskcdNivel.Text) = 3 Then
                            locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                            snpDespesaCorrecao("Nivel2").Value & _
                                            VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00") & _
                                            "00000000"
                            ' Same first-level 9 extension for level 3: the query kept levels 4
                            ' and 5 for these rows, so the key carries them instead of zeros.
                            If snpDespesaCorrecao("Nivel1").Value = 9 Then
                                locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                                snpDespesaCorrecao("Nivel2").Value & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel3").Value, "00") & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel4").Value, "00") & _
                                                VB6Methods.Format6(snpDespesaCorrecao("Nivel5").Value, "00") & _
                                                "0000"
                            End If
                        ElseIf Val(mskcdNivel.Text) = 2 Then
                            ' At level 2 the key is the first two levels followed by ten zeros.
                            locCategoriaCorrecao = snpDespesaCorrecao("Nivel1").Value & _
                                            snpDespesaCorrecao("Nivel2").Value & _
                                            "0000000000"
                        End If
                    End If
                End If

                '=== Soma os valores dos movimentos  ===
                If Val(mskcdNivel.Text) = 7 Then
                    ' Compares raw field values, not keys, and moves snpCategoria forward until
                    ' its row has the same level codes as the current snpValores row. If they
                    ' already agree the body never runs. Each category row the cursor leaves goes
                    ' through TotalizaNiveis first. If snpCategoria runs out, the loop exits with
                    ' locCategoriaPrincipal still holding the last category's key.
                    Do Until snpValores("cdCategoriaNivel1").Value = snpCategoria("cdCategoriaNivel1").Value And _
                             snpValores("cdCategoriaNivel2").Value = snpCategoria("cdCategoriaNivel2").Value And _
                             snpValores("cdCategoriaNivel3").Value = snpCategoria("cdCategoriaNivel3").Value And _
                             snpValores("cdCategoriaNivel4").Value = snpCategoria("cdCategoriaNivel4").Value And _
                             snpValores("cdCategoriaNivel5").Value = snpCategoria("cdCategoriaNivel5").Value And _
                             snpValores("cdCategoriaNivel6").Value = snpCategoria(5).Value And _
                             snpValores("cdCategoriaNivel7").Value = snpCategoria(6).Value

                        '=== totaliza os níveis imediatamente anteriores para imprimir ===
                        TotalizaNiveis()

                        snpCategoria.MoveNext()
                        If snpCategoria.EOF = True Then Exit Do

                        locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                snpCategoria("cdCategoriaNivel2").Value & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                VB6Methods.Format6(snpCategoria(6).Value, "00")
                        ' When the newly reached category already matches the values key,
                        ' testa_se_tem_subNiveis runs for it before the loop's exit test is
                        ' evaluated again.
                        If locCategoriaPrincipal = locCategoriaValores Then

                            '=== testa para ver se o subprojeto ou subatividade tem outros níveis ===
                            testa_se_tem_subNiveis()
                        End If
                    Loop
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    ' Level 6 form of the same advance: five named levels plus ordinal 5 must
                    ' agree.
                    Do Until snpValores("cdCategoriaNivel1").Value = snpCategoria("cdCategoriaNivel1").Value And _
                             snpValores("cdCategoriaNivel2").Value = snpCategoria("cdCategoriaNivel2").Value And _
                             snpValores("cdCategoriaNivel3").Value = snpCategoria("cdCategoriaNivel3").Value And _
                             snpValores("cdCategoriaNivel4").Value = snpCategoria("cdCategoriaNivel4").Value And _
                             snpValores("cdCategoriaNivel5").Value = snpCategoria("cdCategoriaNivel5").Value And _
                             snpValores("cdCategoriaNivel6").Value = snpCategoria(5).Value

                        '=== totaliza os níveis imediatamente anteriores para imprimir ===
                        TotalizaNiveis()

                        snpCategoria.MoveNext()
                        If snpCategoria.EOF = True Then Exit Do

                        locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                snpCategoria("cdCategoriaNivel2").Value & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                "00"

                        If locCategoriaPrincipal = locCategoriaValores Then

                            '=== testa para ver se o subprojeto ou subatividade tem outros níveis ===
                            testa_se_tem_subNiveis()
                        End If
                    Loop
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    ' Level 5 form: the first five levels must agree.
                    Do Until snpValores("cdCategoriaNivel1").Value = snpCategoria("cdCategoriaNivel1").Value And _
                             snpValores("cdCategoriaNivel2").Value = snpCategoria("cdCategoriaNivel2").Value And _
                             snpValores("cdCategoriaNivel3").Value = snpCategoria("cdCategoriaNivel3").Value And _
                             snpValores("cdCategoriaNivel4").Value = snpCategoria("cdCategoriaNivel4").Value And _
                             snpValores("cdCategoriaNivel5").Value = snpCategoria("cdCategoriaNivel5").Value

                        '=== totaliza os níveis imediatamente anteriores para imprimir ===
                        TotalizaNiveis()

                        snpCategoria.MoveNext()
                        If snpCategoria.EOF = True Then Exit Do

                        locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                snpCategoria("cdCategoriaNivel2").Value & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                "0000"

                        If locCategoriaPrincipal = locCategoriaValores Then

                            '=== testa para ver se o subprojeto ou subatividade tem outros níveis ===
                            testa_se_tem_subNiveis()
                        End If
                    Loop

                ElseIf Val(mskcdNivel.Text) = 4 Then
                    ' Level 4 form: the first four levels must agree.
                    Do Until snpValores("cdCategoriaNivel1").Value = snpCategoria("cdCategoriaNivel1").Value And _
                             snpValores("cdCategoriaNivel2").Value = snpCategoria("cdCategoriaNivel2").Value And _
                             snpValores("cdCategoriaNivel3").Value = snpCategoria("cdCategoriaNivel3").Value And _
                             snpValores("cdCategoriaNivel4").Value = snpCategoria("cdCategoriaNivel4").Value

                        '=== totaliza os níveis imediatamente anteriores para imprimir ===
                        TotalizaNiveis()

                        snpCategoria.MoveNext()
                        If snpCategoria.EOF = True Then Exit Do

                        locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                snpCategoria("cdCategoriaNivel2").Value & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                "000000"
                        ' For first-level 9 categories the level 4 walk switches to full
                        ' seven-level keys. It also overwrites locCategoriaValores with that same
                        ' category key, so the two keys are equal and testa_se_tem_subNiveis runs
                        ' for every such category reached here. locCategoriaValores then holds
                        ' this category's key, not the values row's, until it is rebuilt after
                        ' snpValores moves.
                        If snpCategoria("cdCategoriaNivel1").Value = 9 Then
                            locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                    snpCategoria("cdCategoriaNivel2").Value & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(6).Value, "00")
                            locCategoriaValores = snpCategoria("cdCategoriaNivel1").Value & _
                                                    snpCategoria("cdCategoriaNivel2").Value & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(6).Value, "00")
                        End If
                        If locCategoriaPrincipal = locCategoriaValores Then

                            '=== testa para ver se o subprojeto ou subatividade tem outros níveis ===
                            testa_se_tem_subNiveis()
                        End If

                    Loop

                ElseIf Val(mskcdNivel.Text) = 3 Then
                    ' Level 3 form: the first three levels must agree.
                    Do Until snpValores("cdCategoriaNivel1").Value = snpCategoria("cdCategoriaNivel1").Value And _
                             snpValores("cdCategoriaNivel2").Value = snpCategoria("cdCategoriaNivel2").Value And _
                             snpValores("cdCategoriaNivel3").Value = snpCategoria("cdCategoriaNivel3").Value

                        '=== totaliza os níveis imediatamente anteriores para imprimir ===
                        TotalizaNiveis()

                        snpCategoria.MoveNext()
                        If snpCategoria.EOF = True Then Exit Do

                        locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                snpCategoria("cdCategoriaNivel2").Value & _
                                                VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                "00000000"
                        ' Same first-level 9 handling as in the level 4 walk, including the
                        ' overwrite of locCategoriaValores.
                        If snpCategoria("cdCategoriaNivel1").Value = 9 Then
                            locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                    snpCategoria("cdCategoriaNivel2").Value & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(6).Value, "00")
                            locCategoriaValores = snpCategoria("cdCategoriaNivel1").Value & _
                                                    snpCategoria("cdCategoriaNivel2").Value & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(6).Value, "00")
                        End If
                        If locCategoriaPrincipal = locCategoriaValores Then

                            '=== testa para ver se o subprojeto ou subatividade tem outros níveis ===
                            testa_se_tem_subNiveis()
                        End If
                    Loop

                ElseIf Val(mskcdNivel.Text) = 2 Then
                    ' Level 2 form: only the first two levels must agree.
                    Do Until snpValores("cdCategoriaNivel1").Value = snpCategoria("cdCategoriaNivel1").Value And _
                             snpValores("cdCategoriaNivel2").Value = snpCategoria("cdCategoriaNivel2").Value

                        '=== totaliza os níveis imediatamente anteriores para imprimir ===
                        TotalizaNiveis()

                        snpCategoria.MoveNext()
                        If snpCategoria.EOF = True Then Exit Do

                        locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                snpCategoria("cdCategoriaNivel2").Value & _
                                                "0000000000"

                        ' Same first-level 9 handling as in the level 4 and 3 walks.
                        If snpCategoria("cdCategoriaNivel1").Value = 9 Then
                            locCategoriaPrincipal = snpCategoria("cdCategoriaNivel1").Value & _
                                                    snpCategoria("cdCategoriaNivel2").Value & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(6).Value, "00")
                            locCategoriaValores = snpCategoria("cdCategoriaNivel1").Value & _
                                                    snpCategoria("cdCategoriaNivel2").Value & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel3").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel4").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria("cdCategoriaNivel5").Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(5).Value, "00") & _
                                                    VB6Methods.Format6(snpCategoria(6).Value, "00")
                        End If

                        If locCategoriaPrincipal = locCategoriaValores Then

                            '=== testa para ver se o subprojeto ou subatividade tem outros níveis ===
                            testa_se_tem_subNiveis()
                        End If
                    Loop
                End If

                ' Accumulates only when the keys agree, which after the advance loop means the
                ' category cursor reached the values row; otherwise nothing is added or printed
                ' for this values row. Each option reads its own column, treats Null as 0, adds it
                ' to its subtotal and leaves the same amount in locValor before ImprimeLinha runs.
                If locCategoriaValores = locCategoriaPrincipal Then
                    If optOpcaoRelatorio.Item(0).Value = True Or optOpcaoRelatorio.Item(1).Value = True Then
                        ' Options 0 and 1 take ValorOrcado.
                        subTotalOrcado = subTotalOrcado + IIf(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                        locValor = IIf(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)

                        ' Only rows whose first level is 7 or 9 add to totalOrcado, and only when
                        ' optListar item 2 is selected.
                        If (snpValores("cdCategoriaNivel1").Value = 7 Or snpValores("cdCategoriaNivel1").Value = 9) And optListar.Item(2).Value = True Then

                            totalOrcado = totalOrcado + locValor

                        End If

                        If optOpcaoRelatorio.Item(0).Value = True Then
                            If Not snpDespesaCorrecao.EOF Then
                                ' A correction applies only when its key equals the values key. It
                                ' is then subtracted from the subtotal and from locValor, and from
                                ' totalOrcado for first level 7 or 9 (without the optListar test
                                ' used when adding). For example, ValorOrcado 1000 with vlCorrecao
                                ' 150 leaves locValor at 850 and a net 850 in subTotalOrcado.
                                If locCategoriaValores = locCategoriaCorrecao Then
                                    subTotalOrcado = subTotalOrcado - IIf(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                                    locValor = locValor - IIf(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                                    If snpValores("cdCategoriaNivel1").Value = 7 Or snpValores("cdCategoriaNivel1").Value = 9 Then
                                        totalOrcado = totalOrcado - IIf(IsNull(snpDespesaCorrecao("vlCorrecao").Value), 0, snpDespesaCorrecao("vlCorrecao").Value)
                                    End If
                                    ' Moving past the applied row keeps the correction cursor in
                                    ' step with the walk, and a correction row is never applied
                                    ' twice.
                                    snpDespesaCorrecao.MoveNext()
                                End If
                            End If
                        End If

                    End If
                    ' Option 2 takes ValorEmpenhado into its subtotal only; no grand total is kept
                    ' for it here.
                    If optOpcaoRelatorio.Item(2).Value = True Then
                        subTotalEmpenhado = subTotalEmpenhado + IIf(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                        locValor = IIf(IsNull(snpValores("ValorEmpenhado").Value), 0, snpValores("ValorEmpenhado").Value)
                    End If
                    If optOpcaoRelatorio.Item(3).Value = True Then
                        ' Option 3 takes ValorPago.
                        subTotalPago = subTotalPago + IIf(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                        locValor = IIf(IsNull(snpValores("ValorPago").Value), 0, snpValores("ValorPago").Value)
                    End If
                    If optOpcaoRelatorio.Item(4).Value = True Then
                        ' Option 4 reads saldodespesa. Like the budget, it adds to totalSaldo only
                        ' for first level 7 or 9 with optListar item 2 selected.
                        subTotalSaldo = subTotalSaldo + IIf(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                        locValor = IIf(IsNull(snpValores("saldodespesa").Value), 0, snpValores("saldodespesa").Value)
                        If (snpValores("cdCategoriaNivel1").Value = 7 Or snpValores("cdCategoriaNivel1").Value = 9) And optListar.Item(2).Value = True Then

                            totalSaldo = totalSaldo + locValor

                        End If

                    End If
                    If optOpcaoRelatorio.Item(5).Value = True Then
                        ' Option 5 takes ValorLiquidado.
                        subTotalLiquidado = subTotalLiquidado + IIf(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                        locValor = IIf(IsNull(snpValores("ValorLiquidado").Value), 0, snpValores("ValorLiquidado").Value)
                    End If
                    ' Runs once per matched values row, after locValor and the subtotals have been
                    ' updated for it.
                    ImprimeLinha()
                End If

                ' The values cursor moves exactly once per pass, so each values row is visited
                ' once. Its EOF ends the walk even when categories remain.
                snpValores.MoveNext()
                If snpValores.EOF = True Then Exit Do

                ' Rebuilds the values key for the new row at the same depth and with the same
                ' padding as the category key, ready for the next comparison.
                If Val(mskcdNivel.Text) = 7 Then
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel5").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel6").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel7").Value, "00")
                ElseIf Val(mskcdNivel.Text) = 6 Then
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel5").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel6").Value, "00") & _
                                          "00"
                ElseIf Val(mskcdNivel.Text) = 5 Then
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel5").Value, "00") & _
                                          "0000"
                ElseIf Val(mskcdNivel.Text) = 4 Then
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel4").Value, "00") & _
                                          "000000"
                ElseIf Val(mskcdNivel.Text) = 3 Then
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          VB6Methods.Format6(snpValores("cdCategoriaNivel3").Value, "00") & _
                                          "00000000"
                ElseIf Val(mskcdNivel.Text) = 2 Then
                    locCategoriaValores = snpValores("cdCategoriaNivel1").Value & _
                                          snpValores("cdCategoriaNivel2").Value & _
                                          "0000000000"
                End If
            Loop
            ' With the flag still 0 from the reset above, Not yields True and the totals run; this
            ' also happens after a cancellation. listaSubTotais is called only for options 3, 4
            ' and 5, while listaTotalGeral and ListaResumo run for every option.
            If Not locFlagFimCategoria Then
                ' Zeroed just before the total routines below.
                locTotalGeral = 0
                If optOpcaoRelatorio.Item(3).Value = True Or optOpcaoRelatorio.Item(4).Value = True Or optOpcaoRelatorio.Item(5).Value = True Then
                    listaSubTotais()
                End If
                listaTotalGeral()
                ListaResumo()

            End If

            If optOpcaoRelatorio.Item(0).Value = True Then
                ' Closed under the same option that opened it. For the other options
                ' snpDespesaCorrecao is not opened in this method.
                snpDespesaCorrecao.Close()
            End If
            ' The period is worked out again from the same controls and rules as at the start,
            ' giving the same two dates for the additional-information call.
            If optOpcaoRelatorio.Item(0).Value = True Then
                locDtPrincipal = VB6Methods.CDate6("01/01/" & glbExercicio)
                locDtSecundaria = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio))
            Else
                locDtPrincipal = VB6Methods.CDate6("01/" & mskDtMesInicial.Text & "/" & glbExercicio)
                locDtSecundaria = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))
            End If

            ' ImprimeComentarioFinal runs only when fugImprimeInformacaoAdicionalRelatorio returns
            ' False. CShort on the unit field can still throw here.
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text), loccdRelatorio, 1, locDtPrincipal, locDtSecundaria) Then
                '== Imprime Comentario Final do Relatório, caso cadastrado.
                ImprimeComentarioFinal()
            End If

            ' Footer first, then supFinalizaRelatorio, which pairs with the supInicializaRelatorio
            ' call above and is the last report call.
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio()

        Catch ex As Exception
            ' Any exception, including the CShort conversions and recordset reads, goes to
            ' sugTrataMensagensSistema. When that happens the footer and supFinalizaRelatorio
            ' calls are skipped.
            sugTrataMensagensSistema(ex)
        Finally
            ' Runs on every exit: normal end, Exit Sub or exception.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

End Class

' Prints the revenue balance report, either the monthly or the daily version, by walking two
' recordsets in step. snpRelatorio lists the nature codes, including the synthetic parent codes
' that get title lines. snpAcumulado holds the analytic values, grouped by fonte de recurso and,
' when PorCodigoAplicacao is set, by código de aplicação. Each group break prints subtotals and
' then calls funImprimeDeducao2008, whose False result ends the report early. Afterwards it prints
' the additional information or the final comment, then the footer, and closes the report.
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Needs snpAcumulado positioned on its first row before the call. Accumulators and flags
    ''' shared with the form's other printing methods are reset here, so a second run does not carry
    ''' totals over from the first one.
    ''' </summary>
    Private Sub ImprimeDeducaoJunto2008()
        locFonteRecurso = -1
        locImprimiuAnalitica = False
        ' The month in words becomes the second title item in the report header built below.
        locExercicio = locMesExtenso
        TotalPrevisto = 0
        TotalArrecadadoDia = 0
        TotalArrecadadoMes = 0
        TotalArrecadadoAno = 0
        SubTotalPrevisto = 0
        subTotalArrecadadoDia = 0
        subTotalArrecadadoMes = 0
        subTotalArrecadadoAno = 0
        locFRTotalPrevisto = 0
        locFRTotalArrecadadoDia = 0
        locFRTotalArrecadadoMes = 0
        locFRTotalArrecadadoAno = 0
        locNivel8 = False
        locCategoriaFaltante = False
        ' Level 8 is switched on only when the revenue mask, with its separators removed, has more
        ' than 10 characters; a mask of exactly 10 digits leaves it False.
        If Len6(supTiraMascara(modConstantesGerais.glbMascaraReceita)) > 10 Then
            locNivel8 = True
        End If
        ' Definir Cursor como ampulheta
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Builds the header tags: state, period and prefeitura as <@ @> items, the top margin
        ' lines as MS: and the left margin spaces as ME: (each two digits, so 3 becomes "03"), and
        ' <SR> when the footer is off. Nothing is printed if initialisation fails, but the cursor
        ' is still restored at the end.
        If supInicializaRelatorio(loccdRelatorio, "<@ " & modConstantesGerais.glbnmEstado & "@><@ " & locExercicio & "@><@ " & modConstantesGerais.glbnmPrefeitura & "@><MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")) Then
            AplicacaoAnterior = 0
            ' In both report types the first aplicação comes from the current accumulated row when
            ' PorCodigoAplicacao is set, and a null value becomes 0.
            If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
                If PorCodigoAplicacao Then
                    AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)
                End If
            Else
                If PorCodigoAplicacao Then
                    AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)
                End If
            End If
            ' The current fonte starts as the first accumulated row's fonte; each group break
            ' compares against it.
            locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
            ' Outer loop: each pass prints one fonte/aplicação group, then handles the break that
            ' follows it. Every way out is an Exit Do.
            Do
                ' Inner loop: each pass handles one snpAcumulado row and advances snpRelatorio as
                ' far as that row needs.
                Do Until snpRelatorio.EOF
                    ' The cancel flag is checked at every level, so a cancelled report stops
                    ' without printing totals.
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    ' Cleared for each row, so a difference is never carried over from the
                    ' previous account.
                    locDiferenca = 0
                    ' Novo codigo
                    locCategoriaPrincipal = snpRelatorio("cdNaturezaReceita").Value    'veja se tem a conta principal no conjunto
                    locCategoria = snpAcumulado("cdNaturezaReceita").Value             'verifica qual é a proxima conta analítica para comparar com a que esta em locCategoria
                    ' Walks snpRelatorio forward until it reaches the analytic code of the current
                    ' accumulated row, printing each parent title met along the way.
                    Do Until snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If
                        locLinha = String6(132, " ")
                        ' The analytic code is cut to the number of levels of the report row. If
                        ' the cut code equals that row, the row is an ancestor of the analytic
                        ' account, so its totals are computed and its title line printed. Rows
                        ' that are not ancestors are skipped without printing.
                        If fugRetornaCdNaturezaReceitaDespesaAteNivel(locCategoria, fugRetornaQtdNiveisNatureza(locCategoriaPrincipal), True) = locCategoriaPrincipal Then 'enquanto for um superior da maior analitica imprime
                            Call totalizaNivelMensal(locCategoriaPrincipal)
                            locImprimeValores = True

                            imprimeLinhaTituloMensal()
                        End If
                        ' The cursor always advances. Reaching EOF means the analytic code does
                        ' not exist in snpRelatorio at all.
                        snpRelatorio.MoveNext()
                        If snpRelatorio.EOF Then
                            Exit Do
                        Else
                            locCategoriaPrincipal = snpRelatorio("cdNaturezaReceita").Value
                            ' snpRelatorio is ordered by code, so a code greater than the analytic
                            ' one means the match was passed over. The flag sends the row to the
                            ' fallback print while snpRelatorio stays where it is.
                            If locCategoriaPrincipal > locCategoria Then ' se veio categoria de um grupo mais a frente, significa que a conta não esta na tabela financeira, dessa forma 
                                locCategoriaFaltante = True              ' não pode passar para o proximo snpAcumulado e sim para o próximo snpRelatorio
                                Exit Do
                            End If
                        End If
                    Loop

                    ' Fallback for an analytic account with no matching report row: the code and
                    ' description come straight from snpAcumulado.
                    If snpRelatorio.EOF = True Or locCategoriaFaltante = True Then
                        locCategoriaFaltante = False
                        If snpRelatorio.EOF = True Then
                            ' Rewinding only on EOF lets the next accumulated row search from the
                            ' top again. In the missing-category case the cursor already sits on a
                            ' later code and is kept there.
                            snpRelatorio.MoveFirst()
                        End If
                        ' Column layout: code at column 1, description cut to 26 characters at
                        ' column 18, receita code right-aligned at column 9 on the next line, and
                        ' four 20-wide right-aligned value columns at 51, 72, 92 and 112.
                        supMontaLinha(locLinha, snpAcumulado("cdNaturezaReceita").Value, 40, "E", 1)
                        supMontaLinha(locLinha, Mid(funRetornaDescricaoNatureza(snpAcumulado("cdNaturezaReceita").Value), 1, 26), 26, "E", 18)

                        supImprimeLinha(locLinha)
                        If glbSaltouPagina Then ImprimeCabecalho()
                        supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)
                        ' Null amounts become 0 here so the Format6 calls and the running totals
                        ' below always get a number.
                        locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                        ' The day amount is read only for the daily report. The daily layout puts
                        ' it in the second value column, and the monthly layout uses that column
                        ' for the month.
                        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                            locvlDia = If(IsNull(snpAcumulado("ArrecadadoNoDia").Value), 0, snpAcumulado("ArrecadadoNoDia").Value)

                        End If
                        locvlMes = If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)
                        locVlAno = If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                        supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                            supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00"), 20, "D", 72)
                            supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00"), 20, "D", 92)
                            supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 112)
                        Else
                            supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 72)
                            supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 92)
                            ' The monthly report shows year arrecadado minus previsto in the last
                            ' column; 1500 arrecadado against 2000 previsto prints -500,00.
                            locDiferenca = locVlAno - locvlPrevisto
                            supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112)
                        End If
                        supImprimeLinha(locLinha)
                        If glbSaltouPagina Then ImprimeCabecalho()

                        ' Each printed analytic value feeds three levels of totals: the subtotal,
                        ' the aplicação subtotal (only when grouping by aplicação) and the fonte
                        ' total. The break handlers below reset or print these.
                        locImprimiuAnalitica = True
                        SubTotalPrevisto += locvlPrevisto
                        subTotalArrecadadoDia += locvlDia
                        subTotalArrecadadoMes += locvlMes
                        subTotalArrecadadoAno += locVlAno
                        If PorCodigoAplicacao Then
                            subTotalAplicPrevisto += locvlPrevisto
                            subTotalAplicArrecadadoDia += locvlDia
                            subTotalAplicArrecadadoMes += locvlMes
                            subTotalAplicArrecadadoAno += locVlAno
                        End If
                        locFRTotalPrevisto += locvlPrevisto
                        locFRTotalArrecadadoDia += locvlDia
                        locFRTotalArrecadadoMes += locvlMes
                        locFRTotalArrecadadoAno += locVlAno
                    Else
                        ' Normal path: the report cursor sits on the analytic code. The line is
                        ' printed only if the row still belongs to the current fonte, and to the
                        ' current aplicação when grouping by it. Otherwise nothing is printed and
                        ' snpRelatorio is not advanced.
                        If PorCodigoAplicacao Then
                            If snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso And snpAcumulado("cdAplicacao").Value = AplicacaoAnterior Then
                                ' The title line for the matched code is printed first; the value
                                ' line follows with the same column layout as the fallback path.
                                imprimeLinhaTituloMensal()
                                If glbSaltouPagina Then ImprimeCabecalho()
                                supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)
                                locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                                    locvlDia = If(IsNull(snpAcumulado("ArrecadadoNoDia").Value), 0, snpAcumulado("ArrecadadoNoDia").Value)

                                End If
                                locvlMes = If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)
                                locVlAno = If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                                supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                                    supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00"), 20, "D", 72)
                                    supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00"), 20, "D", 92)
                                    supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 112)
                                Else
                                    supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 72)
                                    supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 92)
                                    ' Here the difference is taken from the raw year column, not
                                    ' the null-guarded locVlAno.
                                    locDiferenca = snpAcumulado("ArrecadadoNoAno").Value - locvlPrevisto
                                    supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112)
                                End If
                                supImprimeLinha(locLinha)

                                If glbSaltouPagina Then ImprimeCabecalho()
                                locImprimiuAnalitica = True
                                SubTotalPrevisto += locvlPrevisto
                                subTotalArrecadadoDia += locvlDia
                                subTotalArrecadadoMes += locvlMes
                                subTotalArrecadadoAno += locVlAno
                                subTotalAplicPrevisto += locvlPrevisto
                                subTotalAplicArrecadadoDia += locvlDia
                                subTotalAplicArrecadadoMes += locvlMes
                                subTotalAplicArrecadadoAno += locVlAno
                                locFRTotalPrevisto += locvlPrevisto
                                locFRTotalArrecadadoDia += locvlDia
                                locFRTotalArrecadadoMes += locvlMes
                                locFRTotalArrecadadoAno += locVlAno
                                ' Moving past the matched code makes the next accumulated row
                                ' start its search from the following report row.
                                snpRelatorio.MoveNext()
                            End If
                        Else
                            ' Same as the aplicação branch but matched on nature and fonte only,
                            ' and without the aplicação subtotals.
                            If snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso Then
                                imprimeLinhaTituloMensal()
                                If glbSaltouPagina Then ImprimeCabecalho()
                                supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)
                                locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                                    locvlDia = If(IsNull(snpAcumulado("ArrecadadoNoDia").Value), 0, snpAcumulado("ArrecadadoNoDia").Value)

                                End If
                                locvlMes = If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)
                                locVlAno = If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                                supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                                If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
                                    supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00"), 20, "D", 72)
                                    supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00"), 20, "D", 92)
                                    supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 112)
                                Else
                                    supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 72)
                                    supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 92)
                                    locDiferenca = snpAcumulado("ArrecadadoNoAno").Value - locvlPrevisto
                                    supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112)
                                End If
                                supImprimeLinha(locLinha)

                                If glbSaltouPagina Then ImprimeCabecalho()
                                locImprimiuAnalitica = True
                                SubTotalPrevisto += locvlPrevisto
                                subTotalArrecadadoDia += locvlDia
                                ' The year subtotal is updated before the month subtotal here; the
                                ' two are independent, so the order does not matter.
                                subTotalArrecadadoAno += locVlAno
                                subTotalArrecadadoMes += locvlMes
                                locFRTotalPrevisto += locvlPrevisto
                                locFRTotalArrecadadoDia += locvlDia
                                locFRTotalArrecadadoMes += locvlMes
                                locFRTotalArrecadadoAno += locVlAno
                                ' Advances past the matched code, as in the aplicação branch.
                                snpRelatorio.MoveNext()
                            End If
                        End If
                    End If
                    ' Moves to the next accumulated row. EOF, or a change of fonte (or of
                    ' aplicação when grouping by it), leaves the inner loop so the break can be
                    ' printed.
                    snpAcumulado.MoveNext()
                    If snpAcumulado.EOF Then
                        Exit Do
                    End If
                    ' The next analytic code is kept for the comparisons of the following pass.
                    locCategoria = snpAcumulado("cdNaturezaReceita").Value
                    If PorCodigoAplicacao Then
                        If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Or AplicacaoAnterior <> snpAcumulado("cdAplicacao").Value Then
                            Exit Do
                        End If
                    Else
                        If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Then
                            Exit Do
                        End If
                    End If
                Loop

                ' Break handling for grouping by aplicação: it tells a fonte change apart from a
                ' change of aplicação within the same fonte.
                If PorCodigoAplicacao Then
                    If Not glbRelatorioCancelado Then
                        If Not snpAcumulado.EOF Then
                            locQuebroufonte = 0
                            locQuebrouAplicacao = 0
                            ' A fonte change needs room for the aplicação subtotal, the fonte
                            ' subtotal and the new fonte header.
                            If snpAcumulado("cdFonteRecurso").Value <> locFonteRecurso Then
                                ' With fewer than 6 lines left, a form feed (character 12) and a
                                ' fresh header keep the subtotal block on one page.
                                ' locQuebroufonte is set to -1, which is VB's True.
                                If glbLinhasRestantes < 6 Then
                                    supImprimeLinha(VB6VariantMethods.Chr6(12S))
                                    ImprimeCabecalho()
                                    locQuebroufonte = -1
                                End If
                                ' The aplicação subtotal is printed before the fonte subtotal,
                                ' matching the nesting of the groups.
                                ListaSubTotaisAplicacao()
                                listaSubTotais()

                                supImprimeLinha(locLinha)
                                If glbSaltouPagina Then ImprimeCabecalho()
                                ' funImprimeDeducao2008 prints the deductions for the group. A
                                ' False result leaves the outer loop, so no later groups and no
                                ' total geral are printed.
                                If funImprimeDeducao2008() Then
                                    ' Fonte totals restart at zero for the new fonte, which is
                                    ' read from the row that caused the break.
                                    locFRTotalPrevisto = 0
                                    locFRTotalArrecadadoDia = 0
                                    locFRTotalArrecadadoMes = 0
                                    locFRTotalArrecadadoAno = 0
                                    locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
                                    If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
                                        If PorCodigoAplicacao Then
                                            AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)
                                        End If
                                    End If
                                    ' Fonte header: the masked code at column 1, then its
                                    ' description word-wrapped from column 7.
                                    supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso), 6, "D", 1)
                                    supImprimeLinha(locLinha, "<CR>")
                                    funWordWrapString(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 7, True, True)
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                    ' Each group searches snpRelatorio from the start, because its
                                    ' codes may come earlier than the last code matched.
                                    snpRelatorio.MoveFirst()
                                    ' When a single aplicação was chosen, it is read again from
                                    ' the new row.
                                    If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then
                                        AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)
                                    End If
                                    ' A non-zero aplicação prints its code column. Zero, which
                                    ' includes a null read as 0, prints "Não Informado" instead.
                                    If AplicacaoAnterior Then
                                        subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7, 100, 1, 2, 0, 132)
                                    Else
                                        supImprimeLinha("              Não Informado")
                                    End If
                                    supImprimeLinha(locLinha, "<N>")
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                Else
                                    Exit Do
                                End If
                            Else
                                ' Same fonte, new aplicação: the block is shorter, so 5 remaining
                                ' lines are enough before forcing a new page.
                                If glbLinhasRestantes < 5 Then
                                    supImprimeLinha(VB6VariantMethods.Chr6(12S))
                                    ImprimeCabecalho()
                                    locQuebrouAplicacao = -1
                                End If
                                ListaSubTotaisAplicacao()
                                listaSubTotais()

                                ' The rewind happens before the deductions here, and the new
                                ' aplicação header follows them.
                                snpRelatorio.MoveFirst()
                                supImprimeLinha(locLinha)
                                If glbSaltouPagina Then ImprimeCabecalho()
                                If funImprimeDeducao2008() Then
                                    locFRTotalPrevisto = 0
                                    locFRTotalArrecadadoDia = 0
                                    locFRTotalArrecadadoMes = 0
                                    locFRTotalArrecadadoAno = 0
                                    ' Only the aplicação changes; locFonteRecurso keeps the
                                    ' current fonte.
                                    AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)
                                    If AplicacaoAnterior Then
                                        subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7, 100, 1, 2, 0, 132)
                                    Else
                                        supImprimeLinha("              Não Informado")
                                    End If
                                    supImprimeLinha(locLinha, "<N>")
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                Else
                                    Exit Do
                                End If
                            End If
                        Else
                            ' End of data when grouping by aplicação: the last subtotals and
                            ' deductions are printed, and the total geral only if the deductions
                            ' return True.
                            ListaSubTotaisAplicacao()
                            listaSubTotais()
                            If funImprimeDeducao2008() Then      'funcao exclusiva para municipios dm e similares para imprimir as deducoes no total geral (E.C. 53/2006)
                                listaTotalGeral()
                            End If
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Else
                    ' Break handling when grouping by fonte only: every break is a fonte change.
                    If Not glbRelatorioCancelado Then
                        If Not snpAcumulado.EOF Then
                            ' The subtotal is printed before the rewind and the deductions; the
                            ' fonte totals are reset only if the deductions return True.
                            listaSubTotais()
                            snpRelatorio.MoveFirst()
                            If funImprimeDeducao2008() Then       'funcao exclusiva para municipios dm e similares para imprimir as deducoes no total geral (E.C. 53/2006)
                                locFRTotalPrevisto = 0
                                locFRTotalArrecadadoDia = 0
                                locFRTotalArrecadadoMes = 0
                                locFRTotalArrecadadoAno = 0
                                ' The new fonte comes from the row that ended the inner loop, and
                                ' its header is printed as in the aplicação branch.
                                locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
                                supImprimeLinha(locLinha)
                                If glbSaltouPagina Then ImprimeCabecalho()
                                supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso), 6, "D", 1)
                                supImprimeLinha(locLinha, "<CR>")
                                funWordWrapString(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 7, True, True)
                                If glbSaltouPagina Then ImprimeCabecalho()
                            Else
                                Exit Do
                            End If
                        Else
                            ' At end of data, the subtotals and deductions are printed only when a
                            ' fonte has been read. A False result from the deductions exits before
                            ' the total geral, and an empty True branch falls through to it.
                            If locFonteRecurso >= 0 Then 'se ja processou o primeiro snpAcumulado
                                listaSubTotais()
                                If funImprimeDeducao2008() Then   'funcao exclusiva para municipios dm e similares para imprimir as deducoes no total geral (E.C. 53/2006)
                                Else
                                    Exit Do
                                End If
                            End If
                            ' Reached after the final subtotals, or directly when no fonte has
                            ' been read.
                            listaTotalGeral()
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                End If
            Loop
            ' Additional information is looked up by UG, report code, a fixed type 1 and a date
            ' range. When the lookup returns False, the standard final comment is printed instead.
            If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
                Dim intUG As Short, intcdRelatorio As Short, recebemenos As Integer

                Dim locDtInicio As Date
                Dim locDtFinal As Date

                intUG = CShort(mskcdUG.Text)
                intcdRelatorio = loccdRelatorio
                recebemenos = 1

                ' Monthly range: from the first day of the month in mskdtMes to the last day of
                ' the month typed in mskdtDia, both in glbExercicio.
                locDtInicio = fugRetornaPrimeiroDiaMes(CDate6("01" & "/" & mskdtMes.Text & "/" & glbExercicio))
                locDtFinal = fugRetornaUltimoDiaMes(CDate6("01" & "/" & mskdtDia.Text & "/" & glbExercicio))

                If fugImprimeInformacaoAdicionalRelatorio(intUG, intcdRelatorio, recebemenos, locDtInicio, locDtFinal) = False Then   'verifica se tem informações adicionais
                    ImprimeComentarioFinal()                                'imprime o comentário final do relatório
                End If
            Else
                Dim intUG As Short, intcdRelatorio As Short, tipodespesa As Integer

                Dim locDtInicio As Date
                Dim locDtFinal As Date
                intUG = CShort(mskcdUG.Text)
                intcdRelatorio = loccdRelatorio
                tipodespesa = 1 'para receita nessa variavel deve estar no padrao '1
                ' Daily range: start and end are the same day, built from day, month and
                ' glbExercicio.
                locDtInicio = CDate6(mskdtDia.Text & "/" & mskdtMes.Text & "/" & glbExercicio)
                locDtFinal = CDate6(mskdtDia.Text & "/" & mskdtMes.Text & "/" & glbExercicio)

                If (fugImprimeInformacaoAdicionalRelatorio(intUG, intcdRelatorio, tipodespesa, locDtInicio, locDtFinal)) = False Then   'ver se tem alguma informação adiconal caso tenha imprime ela no relatório
                    ImprimeComentarioFinal()                                'imprime o comentário final do relatório
                End If
            End If
            ' imprime o rodape
            ImprimeRodapeRelatorioRel()

            ' Closes the report after the footer. It runs only if initialisation succeeded, and it
            ' also runs when the report was cancelled.
            Call supFinalizaRelatorio()
        End If
        ' Definir Cursor como padrão
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
End Class

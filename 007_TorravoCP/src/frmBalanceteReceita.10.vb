' Prints the daily revenue balance report by merging three recordsets. snpRelatorio gives the
' structure rows that are printed as titles. snpAcumulado gives one detail row per revenue with
' its forecast, and snpAcumuladoNoAno gives the day, month and year collected values. The
' structure cursor is walked forward to each detail's natureza, while the collected cursor is
' moved in step so each of its rows is used at most once. When grouping by fonte de recurso, and
' optionally by aplicação, a change in the detail rows ends the inner loop; subtotals and the new
' heading are printed, the structure cursor is rewound and the walk restarts.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Output happens only when supInicializaRelatorio accepts the header, and the mouse pointer is
    ''' restored afterwards either way. glbRelatorioCancelado is checked at every loop level; it
    ''' stops the walk, but the additional information, footer and finalization still run.
    ''' </summary>
    Private Sub ImprimeBalanceteDiario()
        ' SubItemRelatorio follows the natureza of the current detail row and
        ' SubItemRelatorioAnoAnterior that of the collected cursor; their equality decides whether
        ' the collected columns are filled.
        Dim SubItemRelatorio As String
        Dim SubItemRelatorioAnoAnterior As String

        SubItemRelatorio = ""
        SubItemRelatorioAnoAnterior = ""
        ' Loaded only when PorCodigoAplicacao is set, so in other layouts it stays 0.
        AplicacaoAnterior = 0

        'Verifica se a FR possui saldo de receita
        If (Not snpAcumulado.EOF) Then
            ' The first detail row seeds the current fonte and aplicação, which the break tests at
            ' the end of each pass compare against. A null aplicação becomes 0. When snpAcumulado
            ' is empty, locFonteRecurso keeps the value it already held.
            If PorCodigoAplicacao Then AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value) = True, 0, snpAcumulado("cdAplicacao").Value)
            locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
        End If

        ' Set True after each detail line printed below.
        locImprimiuAnalitica = False

        ' Period text for the header: the month name held in locMesExtenso, then " de ", then the
        ' year of the movement date.
        locExercicio = locMesExtenso & " de " & Year(VariaveisGlobais.glbDtMovimento)

        ' These totals are form fields shared with the listing methods, so they are zeroed here or
        ' a previous run's amounts would carry over.
        TotalPrevisto = 0
        SubTotalPrevisto = 0
        TotalArrecadadoDia = 0
        subTotalArrecadadoDia = 0
        TotalArrecadadoMes = 0
        subTotalArrecadadoMes = 0
        TotalArrecadadoAno = 0
        subTotalArrecadadoAno = 0

        ' The level flag and the deduction subtotals are reset here; this method does not update
        ' the deduction subtotals itself.
        locNivel8 = False
        locSubTotalPrevistoDeducao = 0
        locSubTotalNoDiaDeducao = 0
        locSubTotalNoMesDeducao = 0
        locSubTotalNoAnoDeducao = 0
        locSubTotalRestNoMesDeducao = 0
        locSubTotalRestNoAnoDeducao = 0
        locSubTotalReceitaLiquidaDeducao = 0

        ' True when the revenue mask, stripped of its separators, has more than 10 characters: 11
        ' digit positions set it, 10 do not.
        If Len6(SULibrary.supTiraMascara(glbMascaraReceita)) > 10 Then
            locNivel8 = True
        End If

        ' Hourglass stays until the pointer is reset at the end, whatever the outcome.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' The header packs the state, period and prefeitura into <@ ... @> fields, and the top
        ' margin lines and left margin spaces as two digits, so 3 lines becomes <MS:03>. It
        ' appends <SR> when ImprimeRodape is "N". Nothing is printed unless this returns True.
        If supInicializaRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura &
                  "@><MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") &
                  "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
                  If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")) = True Then

            ' This outer Do runs once and ends at the Exit Do after the totals. It lets a fonte or
            ' aplicação break use Continue Do to re-enter the walk with the structure cursor
            ' rewound.
            Do
                ' Each pass handles one detail row. The loop is also left when snpAcumulado runs
                ' out, or when the next row belongs to another fonte or aplicação.
                Do While Not snpRelatorio.EOF
                    If glbRelatorioCancelado Then Exit Do
                    ' glbSaltouPagina is checked here and after most prints below, so the page
                    ' header is reprinted as soon as a page turn is flagged.
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If

                    locCategoriaPrincipal = snpRelatorio("cdNaturezaReceita").Value
                    ' Re-read on every pass, which also refreshes it after a Continue Do.
                    SubItemRelatorio = snpAcumulado("cdNaturezaReceita").Value
                    If Not snpAcumuladoNoAno.EOF Then SubItemRelatorioAnoAnterior = snpAcumuladoNoAno("cdNaturezaReceita").Value

                    ' Walks the structure cursor forward until it reaches the detail's natureza. A
                    ' row passed on the way is totalized and printed as a title only when
                    ' fugRetornaCdNaturezaReceitaDespesaAteNivel returns that row's own code. The
                    ' call is given the detail code and the row's level count from
                    ' fugRetornaQtdNiveisNatureza. Other rows are passed without output.
                    Do Until snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value
                        If glbRelatorioCancelado Then Exit Do

                        ' locLinha is a 132-column buffer: supMontaLinha writes fields into it and
                        ' supImprimeLinha prints it, so it is blanked before each line is built.
                        locLinha = String6(132, " ")

                        If fugRetornaCdNaturezaReceitaDespesaAteNivel(SubItemRelatorio, fugRetornaQtdNiveisNatureza(locCategoriaPrincipal), True) = locCategoriaPrincipal Then
                            totalizaNivelDiario(locCategoriaPrincipal)
                            ' Set True for every title printed during the walk; this method never
                            ' sets it back to False.
                            locImprimeValores = True
                            imprimeLinhaTituloDiario()
                        End If

                        snpRelatorio.MoveNext()
                        ' Leaving with snpRelatorio at EOF means no structure row matched the
                        ' detail's natureza; the branch below handles that case.
                        If snpRelatorio.EOF Then Exit Do
                        locCategoriaPrincipal = snpRelatorio("cdNaturezaReceita").Value

                    Loop

                    ' Unmatched natureza: the structure cursor is rewound for the next detail. The
                    ' detail then gets its own heading: its code in 40 columns from column 1 and
                    ' the first 26 characters of its description from column 45. This path ignores
                    ' the fonte and aplicação layouts.
                    If snpRelatorio.EOF Then

                        snpRelatorio.MoveFirst()

                        supMontaLinha(locLinha, snpAcumulado("cdNaturezaReceita").Value, 40, "E", 1)

                        supMontaLinha(locLinha, Mid(funRetornaDescricaoNatureza(snpAcumulado("cdNaturezaReceita").Value), 1, 26), 26, "E", 45)

                        supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then ImprimeCabecalho()

                        ' cdReceita is 5 wide at column 9. The value columns follow at 51, 72, 92
                        ' and 112, each 20 wide, so the last ends at column 131 of the
                        ' 132-character line.
                        supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)

                        ' A null forecast counts as 0 in the printed column and in
                        ' SubTotalPrevisto. With this mask and comma grouping, 1234567.5 prints as
                        ' 1,234,567.50 and 0 prints as 0.00.
                        locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value) = True, 0, snpAcumulado("ReceitaPrevista").Value)
                        supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                        SubTotalPrevisto += locvlPrevisto
                        If glbSaltouPagina Then ImprimeCabecalho()

                        ' Collected values are used only when the collected cursor sits on the
                        ' same natureza as the detail. Otherwise the day, month and year columns
                        ' stay blank and nothing is added to the collected subtotals.
                        If SubItemRelatorio = SubItemRelatorioAnoAnterior Then

                            If Not snpAcumuladoNoAno.EOF Then

                                locvlDia = If(IsNull(snpAcumuladoNoAno("NoDia").Value) = True, 0, snpAcumuladoNoAno("NoDia").Value)
                                locvlMes = If(IsNull(snpAcumuladoNoAno("NoMes").Value) = True, 0, snpAcumuladoNoAno("NoMes").Value)
                                locVlAno = If(IsNull(snpAcumuladoNoAno("NoAno").Value) = True, 0, snpAcumuladoNoAno("NoAno").Value)

                                supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00"), 20, "D", 72)
                                supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00"), 20, "D", 92)
                                supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 112)

                                subTotalArrecadadoDia += locvlDia
                                subTotalArrecadadoMes += locvlMes
                                subTotalArrecadadoAno += locVlAno

                                If PorCodigoAplicacao Then
                                    subTotalAplicArrecadadoDia += locvlDia
                                    subTotalAplicArrecadadoMes += locvlMes
                                    subTotalAplicArrecadadoAno += locVlAno
                                End If

                                ' Consumes the collected row so a later detail cannot reuse it.
                                snpAcumuladoNoAno.MoveNext()

                            End If

                        End If
                        supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then ImprimeCabecalho()
                        locImprimiuAnalitica = True

                        snpRelatorio.MoveNext()

                    Else

                        ' A structure row matched. Three layouts follow: by fonte and aplicação,
                        ' by fonte only, and ungrouped, where the fonte appears on the detail line
                        ' itself.
                        If PorFonteRecurso Then

                            If PorCodigoAplicacao Then

                                ' The natureza test repeats the walk's exit condition, which fails
                                ' when the walk stopped on cancellation. The fonte and aplicação
                                ' tests keep the row inside the current group. If any test fails,
                                ' nothing is printed and the structure cursor stays put.
                                If (snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso) And snpAcumulado("cdAplicacao").Value = AplicacaoAnterior Then

                                    locLinha = String6(132, " ")

                                    ' The matched row's title is printed without calling
                                    ' totalizaNivelDiario, unlike the titles printed during the
                                    ' walk.
                                    imprimeLinhaTituloDiario()

                                    supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)

                                    locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value) = True, 0, snpAcumulado("ReceitaPrevista").Value)
                                    supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                                    SubTotalPrevisto += locvlPrevisto
                                    If glbSaltouPagina Then ImprimeCabecalho()

                                    If SubItemRelatorio = SubItemRelatorioAnoAnterior Then

                                        If Not snpAcumuladoNoAno.EOF Then

                                            locvlDia = If(IsNull(snpAcumuladoNoAno("NoDia").Value) = True, 0, snpAcumuladoNoAno("NoDia").Value)
                                            locvlMes = If(IsNull(snpAcumuladoNoAno("NoMes").Value) = True, 0, snpAcumuladoNoAno("NoMes").Value)
                                            locVlAno = If(IsNull(snpAcumuladoNoAno("NoAno").Value) = True, 0, snpAcumuladoNoAno("NoAno").Value)

                                            supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00"), 20, "D", 72)
                                            supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00"), 20, "D", 92)
                                            supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 112)

                                            subTotalArrecadadoDia += locvlDia
                                            subTotalArrecadadoMes += locvlMes
                                            subTotalArrecadadoAno += locVlAno

                                            ' Always true inside this branch, so the aplicação
                                            ' subtotals grow together with the fonte subtotals.
                                            If PorCodigoAplicacao Then
                                                subTotalAplicArrecadadoDia += locvlDia
                                                subTotalAplicArrecadadoMes += locvlMes
                                                subTotalAplicArrecadadoAno += locVlAno
                                            End If


                                            snpAcumuladoNoAno.MoveNext()

                                        End If

                                    End If
                                    supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                    locImprimiuAnalitica = True
                                    ' Moves past the matched structure row so the next detail's
                                    ' walk starts after it.
                                    snpRelatorio.MoveNext()
                                End If

                            Else
                                ' Fonte-only layout: the same test without the aplicação. Here the
                                ' collected amounts update only the plain subtotals.
                                If (snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso) Then

                                    locLinha = String6(132, " ")

                                    imprimeLinhaTituloDiario()

                                    supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)

                                    locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value) = True, 0, snpAcumulado("ReceitaPrevista").Value)
                                    supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                                    SubTotalPrevisto += locvlPrevisto
                                    If glbSaltouPagina Then ImprimeCabecalho()

                                    If SubItemRelatorio = SubItemRelatorioAnoAnterior Then

                                        If Not snpAcumuladoNoAno.EOF Then

                                            locvlDia = If(IsNull(snpAcumuladoNoAno("NoDia").Value) = True, 0, snpAcumuladoNoAno("NoDia").Value)
                                            locvlMes = If(IsNull(snpAcumuladoNoAno("NoMes").Value) = True, 0, snpAcumuladoNoAno("NoMes").Value)
                                            locVlAno = If(IsNull(snpAcumuladoNoAno("NoAno").Value) = True, 0, snpAcumuladoNoAno("NoAno").Value)

                                            supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00"), 20, "D", 72)
                                            supMontaLinha(locLinha, Format6(locvlMes, "####,###,###,##0.00"), 20, "D", 92)
                                            supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 112)

                                            subTotalArrecadadoDia += locvlDia
                                            subTotalArrecadadoMes += locvlMes
                                            subTotalArrecadadoAno += locVlAno


                                            snpAcumuladoNoAno.MoveNext()

                                        End If

                                    End If
                                    supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                    locImprimiuAnalitica = True
                                    snpRelatorio.MoveNext()
                                End If
                            End If

                        Else
                            ' Ungrouped layout: only the natureza has to match.
                            If snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value Then

                                locLinha = String6(132, " ")

                                imprimeLinhaTituloDiario()

                                ' cdReceita starts at column 1 here to make room for "Fonte: " at
                                ' column 7, the masked fonte code at 15 and up to 29 characters of
                                ' its description at 22. The description ends at column 50, just
                                ' before the forecast at 51.
                                supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 1)

                                supMontaLinha(locLinha, "Fonte: ", 7, "E", 7)
                                supMontaLinha(locLinha, Format6(snpAcumulado("cdFonteRecurso").Value, glfMascaraFonteRecurso), 6, "D", 15)
                                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpAcumulado("cdFonteRecurso").Value, False, False, 0, ""), 1, 29), 29, "E", 22)

                                locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value) = True, 0, snpAcumulado("ReceitaPrevista").Value)
                                supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                                SubTotalPrevisto += locvlPrevisto
                                If glbSaltouPagina Then ImprimeCabecalho()

                                If SubItemRelatorio = SubItemRelatorioAnoAnterior Then

                                    If Not snpAcumuladoNoAno.EOF Then

                                        locvlDia = If(IsNull(snpAcumuladoNoAno("NoDia").Value) = True, 0, snpAcumuladoNoAno("NoDia").Value)
                                        locvlMes = If(IsNull(snpAcumuladoNoAno("NoMes").Value) = True, 0, snpAcumuladoNoAno("NoMes").Value)
                                        locVlAno = If(IsNull(snpAcumuladoNoAno("NoAno").Value) = True, 0, snpAcumuladoNoAno("NoAno").Value)

                                        supMontaLinha(locLinha, Format6(locvlDia, "#####,###,###,##0.00"), 20, "D", 72)
                                        supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 92)
                                        supMontaLinha(locLinha, Format6(locVlAno, "#####,###,###,##0.00"), 20, "D", 112)

                                        subTotalArrecadadoDia += locvlDia
                                        subTotalArrecadadoMes += locvlMes
                                        subTotalArrecadadoAno += locVlAno

                                        snpAcumuladoNoAno.MoveNext()

                                    End If

                                End If
                                supImprimeLinha(locLinha, "")
                                If glbSaltouPagina Then ImprimeCabecalho()
                                locImprimiuAnalitica = True
                                snpRelatorio.MoveNext()

                            End If

                        End If

                    End If

                    ' Moves to the next detail; at EOF the inner loop ends and the closing totals
                    ' follow.
                    snpAcumulado.MoveNext()
                    If snpAcumulado.EOF Then Exit Do

                    SubItemRelatorio = snpAcumulado("cdNaturezaReceita").Value

                    ' Realigns the collected cursor with the new detail. Codes are compared as
                    ' strings, so this relies on equal-length codes in the same order. With the
                    ' detail at "4112" and the collected row at "4110", collected rows are skipped
                    ' until one equals "4112", one sorts after it, or the recordset ends.
                    If Not snpAcumuladoNoAno.EOF Then

                        SubItemRelatorioAnoAnterior = snpAcumuladoNoAno("cdNaturezaReceita").Value

                        If PorFonteRecurso Then
                            If PorCodigoAplicacao Then

                                ' In the grouped layouts the skip runs only while the collected
                                ' row is still in the group held in locFonteRecurso and
                                ' AplicacaoAnterior. Those still describe the previous detail at
                                ' this point.
                                If SubItemRelatorioAnoAnterior < SubItemRelatorio And locFonteRecurso = snpAcumuladoNoAno("cdFonteRecurso").Value And AplicacaoAnterior = snpAcumuladoNoAno("cdAplicacao").Value Then

                                    ' Stops on a match, on a collected code past the detail, on
                                    ' EOF or on cancellation. If it stops past the detail, the
                                    ' equality test fails and the detail gets blank collected
                                    ' columns.
                                    Do Until SubItemRelatorio = SubItemRelatorioAnoAnterior Or snpAcumuladoNoAno.EOF 'Foi adicionado verificação de EOF
                                        If glbRelatorioCancelado Then Exit Do
                                        snpAcumuladoNoAno.MoveNext()
                                        If Not snpAcumuladoNoAno.EOF Then
                                            SubItemRelatorioAnoAnterior = snpAcumuladoNoAno("cdNaturezaReceita").Value
                                        End If

                                        If snpAcumuladoNoAno.EOF Or (SubItemRelatorioAnoAnterior > SubItemRelatorio) Then
                                            Exit Do
                                        End If
                                    Loop

                                End If
                            Else

                                If SubItemRelatorioAnoAnterior < SubItemRelatorio And locFonteRecurso = snpAcumuladoNoAno("cdFonteRecurso").Value Then

                                    Do Until SubItemRelatorio = SubItemRelatorioAnoAnterior Or snpAcumuladoNoAno.EOF 'Foi adicionado verificação de EOF
                                        If glbRelatorioCancelado Then Exit Do
                                        snpAcumuladoNoAno.MoveNext()
                                        If Not snpAcumuladoNoAno.EOF Then
                                            SubItemRelatorioAnoAnterior = snpAcumuladoNoAno("cdNaturezaReceita").Value
                                        End If

                                        If snpAcumuladoNoAno.EOF Or (SubItemRelatorioAnoAnterior > SubItemRelatorio) Then
                                            Exit Do
                                        End If
                                    Loop

                                End If

                            End If
                        Else

                            If SubItemRelatorioAnoAnterior < SubItemRelatorio Then

                                Do Until SubItemRelatorio = SubItemRelatorioAnoAnterior Or snpAcumuladoNoAno.EOF 'Foi adicionado verificação de EOF
                                    If glbRelatorioCancelado Then Exit Do
                                    snpAcumuladoNoAno.MoveNext()
                                    If Not snpAcumuladoNoAno.EOF Then
                                        SubItemRelatorioAnoAnterior = snpAcumuladoNoAno("cdNaturezaReceita").Value
                                    End If

                                    If snpAcumuladoNoAno.EOF Or (SubItemRelatorioAnoAnterior > SubItemRelatorio) Then
                                        Exit Do
                                    End If
                                Loop

                            End If

                        End If

                        ' A change of fonte, or of aplicação when grouping by it, ends the inner
                        ' loop so subtotals can be printed. The new row stays current and is
                        ' printed after the break.
                        If PorFonteRecurso Then
                            If PorCodigoAplicacao Then

                                If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Or AplicacaoAnterior <> snpAcumulado("cdAplicacao").Value Then
                                    Exit Do
                                End If
                            Else

                                If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Then
                                    Exit Do
                                End If
                            End If
                        End If

                    End If
                Loop

                ' With snpAcumulado not at EOF, the inner loop stopped on a group break; at EOF
                ' the data ran out and only the closing totals remain.
                If PorFonteRecurso Then
                    If PorCodigoAplicacao Then
                        If Not glbRelatorioCancelado Then
                            If Not snpAcumulado.EOF Then
                                Dim locProximaLinha As String
                                locQuebroufonte = 0
                                locQuebrouAplicacao = 0
                                ' A fonte change needs 6 free lines, one more than an
                                ' aplicação-only change, since both subtotal blocks print. With
                                ' glbLinhasRestantes at 5, a fonte break ejects the page with a
                                ' form feed and reprints the header, but an aplicação break does
                                ' not.
                                If snpAcumulado("cdFonteRecurso").Value <> locFonteRecurso Then
                                    If glbLinhasRestantes < 6 Then

                                        locProximaLinha = Chr6(12S)
                                        supImprimeLinha(locProximaLinha, "")

                                        ImprimeCabecalho()
                                        ' Marks that this break forced a page turn; both flags
                                        ' start at 0 at each break.
                                        locQuebroufonte = -1
                                    End If
                                    ' Subtotals print before locFonteRecurso and AplicacaoAnterior
                                    ' are replaced, so they close the old group.
                                    ListaSubTotaisAplicacao()

                                    listaSubTotais()

                                    supImprimeLinha(locLinha, "")

                                    If glbSaltouPagina Then ImprimeCabecalho()

                                    locFonteRecurso = snpAcumulado("cdFonteRecurso").Value

                                    If glbSaltouPagina Then ImprimeCabecalho()
                                    ' New fonte heading: the masked code at column 1, printed with
                                    ' <CR>, then the description wrapped from column 7 by
                                    ' funWordWrapString.
                                    supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso), 5, "D", 1)
                                    supImprimeLinha(locLinha, "<CR>")

                                    funWordWrapString(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 7, True, True)

                                    If glbSaltouPagina Then ImprimeCabecalho()
                                    ' Rewinding lets the walk print the title rows again for the
                                    ' new group.
                                    snpRelatorio.MoveFirst()
                                    AplicacaoAnterior = snpAcumulado("cdAplicacao").Value
                                    'Aplicação
                                    If AplicacaoAnterior <> 0 Then
                                        ' Aplicação 0 prints as "Não Informado" indented 14
                                        ' spaces. Otherwise subMontaColunaCodAplicacao writes the
                                        ' aplicação identifier into locLinha, which is then
                                        ' printed with <N>.
                                        subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7, 100, 1, 2, 0, 132)
                                    Else
                                        locProximaLinha = "              Não Informado"
                                        supImprimeLinha(locProximaLinha, "")
                                    End If
                                    supImprimeLinha(locLinha, "<N>")
                                    If glbSaltouPagina Then ImprimeCabecalho()

                                Else
                                    ' Aplicação-only change within the same fonte: needs 5 free
                                    ' lines and prints only the aplicação subtotals before the new
                                    ' aplicação heading.
                                    If glbLinhasRestantes < 5 Then
                                        locProximaLinha = Chr6(12S)
                                        supImprimeLinha(locProximaLinha, "")
                                        ImprimeCabecalho()
                                        locQuebrouAplicacao = -1
                                    End If
                                    ListaSubTotaisAplicacao()
                                    snpRelatorio.MoveFirst()
                                    supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                    AplicacaoAnterior = snpAcumulado("cdAplicacao").Value
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                    'Aplicação
                                    If AplicacaoAnterior <> 0 Then
                                        subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7, 100, 1, 2, 0, 132)
                                    Else
                                        locProximaLinha = "              Não Informado"
                                        supImprimeLinha(locProximaLinha, "")
                                    End If
                                    supImprimeLinha(locLinha, "<N>")
                                    If glbSaltouPagina Then ImprimeCabecalho()
                                End If

                                ' Re-enters the walk with the current detail, which is already the
                                ' first row of the new group.
                                Continue Do

                            Else
                                ' Data ran out: the last aplicação, the last fonte and the whole
                                ' report are closed, in that order.
                                ListaSubTotaisAplicacao()
                                listaSubTotais()
                                listaTotalGeral()
                            End If
                        End If
                    Else
                        If Not glbRelatorioCancelado Then

                            ' Fonte-only break: fonte subtotals, rewind, then the new fonte
                            ' heading. There is no free-line check before the subtotals here.
                            If Not snpAcumulado.EOF Then
                                listaSubTotais()
                                snpRelatorio.MoveFirst()
                                locFonteRecurso = snpAcumulado("cdFonteRecurso").Value

                                supImprimeLinha(locLinha, "")
                                If glbSaltouPagina Then ImprimeCabecalho()
                                supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso), 5, "D", 1)
                                supImprimeLinha(locLinha, "<CR>")

                                If funWordWrapString(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 7, True, True) > 0 Then
                                End If

                                Continue Do

                            Else

                                ' The last fonte's subtotals print only when locFonteRecurso is
                                ' not negative; the grand total always follows.
                                If locFonteRecurso >= 0 Then
                                    listaSubTotais()
                                End If

                                listaTotalGeral()

                            End If

                        End If

                    End If

                Else
                    ' Ungrouped: the grand total is the only closing line. It runs even after
                    ' cancellation, since no cancellation test guards it.
                    listaTotalGeral()
                End If

                ' Ends the single pass of the outer loop once the totals are printed.
                Exit Do
            Loop

            ' The deduction summary is skipped on cancellation; the additional information, footer
            ' and finalization below still run.
            If Not glbRelatorioCancelado Then
                ImprimeResumoDeducoes()
            End If

            'Monta Comentários
            If Not fugImprimeInformacaoAdicionalRelatorio(
                mskcdUG.Text, loccdRelatorio,
                enuTipoSaidaRelatorio.Relatorio,
                CDate6(mskdtDia.Text & "/" & mskdtMes.Text & "/" & modConstantesGerais.glbExercicio),
                CDate6(mskdtDia.Text & "/" & mskdtMes.Text & "/" & modConstantesGerais.glbExercicio)) Then
                ' The final comment prints only when fugImprimeInformacaoAdicionalRelatorio
                ' returns False. It is given one date, built from the typed day and month and the
                ' exercise year, as both start and end.
                ImprimeComentarioFinal()
            End If

            ' The footer goes out before supFinalizaRelatorio closes the report.
            ImprimeRodapeRelatorioRel()

            supFinalizaRelatorio()
        End If

        ' Restored even when supInicializaRelatorio returned False.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class

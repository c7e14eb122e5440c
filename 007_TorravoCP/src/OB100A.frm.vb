' Prints a fixed-width, 132-column text report of each expense's budget balance, accumulated up to
' the month typed in mskDtMes. It groups the rows by funding source, application code, órgão,
' unidade, departamento and functional classification. A detail phase reads one aggregated row per
' expense in an order that matches that grouping. Whenever a key differs from the form-level
' "Anterior" values it prints subtotals, innermost level first, from a set of Decimal
' accumulators. A summary phase, run when reporting by funding source with every source selected,
' lists the totals per source and, when asked, per application code. It follows the detail on a
' new page, or is the whole report when optOpcao(1) suppresses the detail. The shared closing then
' adds extra information or a closing comment, the footer and supFinalizaRelatorio, after
' supInicializaRelatorio opened the report.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacaoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs the whole report in one call: it builds the SQL text in glbSQL, opens snapshot
    ''' recordsets, writes lines through supMontaLinha/supImprimeLinha and the form's Imprime*
    ''' helpers, and uses the form-level fields locFonteRecurso, AplicacaoAnterior, OrgaoAnterior,
    ''' UnidadeAnterior and DepartamentoAnterior as the keys of the previous row.
    ''' </summary>
    Private Sub ImprimeDespesas()
        Dim locNomeVariavel As String
        Dim primeiroDiaMes As Date
        Dim ultimoDiaMes As Date
        ' Orçado accumulators hold one level each, going by where they are printed and reset: the
        ' O suffix is the department total, M the unidade, no suffix the órgão, F the application
        ' code, E the funding source and G the grand total. In normal mode they add up the
        ' balance; in reserved mode they add up the amount before reserve and block.
        Dim locSomaOrcadoE As Decimal
        Dim locSomaOrcado As Decimal
        Dim locSomaOrcadoF As Decimal
        Dim locSomaOrcadoM As Decimal
        Dim locSomaOrcadoO As Decimal
        Dim locSomaOrcadoG As Decimal
        ' Reserve and blocked accumulators follow the same suffix scheme (O department, M unidade,
        ' no suffix órgão, F application, E source, G grand total). They are only filled when
        ' chkDespesaReservada is checked.
        Dim locSomaReservaE As Decimal
        Dim locSomaReservaM As Decimal
        Dim locSomaReservaO As Decimal
        Dim locSomaReservaG As Decimal
        Dim locSomaBloquadoE As Decimal
        Dim locSomaBloquadoM As Decimal
        Dim locSomaBloquadoO As Decimal
        Dim locSomaBloquadoF As Decimal
        Dim locSomaBloquadoG As Decimal
        ' In reserved mode the balance column of each total line comes from these mismatched
        ' names: locSomaBloqueadoOr for the department, locSomaBloqueadoF for the unidade,
        ' locSomaReservaOr for the órgão, locSomaBloqueadoFE for the application code,
        ' locSomaReservaFp for the source and locSomaReservaTg for the grand total. Keep this
        ' mapping in mind before renaming or reusing any of them.
        Dim locSomaReserva As Decimal
        Dim locSomaReservaF As Decimal
        Dim locSomaReservaOr As Decimal
        Dim locSomaReservaFp As Decimal
        Dim locSomaReservaTg As Decimal
        Dim locSomaBloqueado As Decimal
        Dim locSomaBloqueadoF As Decimal
        Dim locSomaBloqueadoFE As Decimal
        Dim locSomaBloqueadoOr As Decimal
        ' locSaldoDespesa is the per-row balance after reserve and block. locOrcadoDespesa is the
        ' same sum before they are deducted and is only computed in reserved mode.
        Dim locSaldoDespesa As Decimal
        Dim locOrcadoDespesa As Decimal
        ' Grand total of SomaOrcamentario for the reserved-mode summary line. It is only used in
        ' the summary phase.
        Dim locSomaOrcamentarioTg As Decimal
        ' Previous functional codes. A change in any of them prints a new function, program or
        ' subprogram heading but no subtotal.
        Dim locCdFuncaoAnterior As Short
        Dim locCdProgramaAnterior As Short
        Dim locCdSubprogramaAnterior As Short
        ' Previous destino, projeto/atividade and subprojeto/subatividade codes joined as text, so
        ' one string comparison detects a change in any of the three.
        Dim locDestinoProjatividadeSubprojsubativ As String = ""
        Dim locAnoExercicio As Integer
        ' Application code as printed in the summary: either a plain number or the masked form
        ' from funEditaCodigoAplicacao.
        Dim locCodigoAplicacaoFormatado As String = ""
        ' Width given to the application description in the summary. It shrinks in reserved mode
        ' so the text does not run into the first amount column.
        Dim tamanhoDescricao As Short
        ' The hourglass is set back to the default pointer on the empty-result and
        ' initialization-failure exits and at the normal end.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Parsed with Val from mskcdUG and later passed through CShort as the exercise-year
        ' argument of FugPublicarAssinantesRelatorio and fugImprimeInformacaoAdicionalRelatorio.
        locAnoExercicio = Val(mskcdUG.Text)
        ' The detail phase runs unless all three hold: grouping by source, the "all sources" code
        ' in mskcdFonteRecurso, and optOpcao(1). When all three hold, only the summary at the end
        ' is printed.
        If Not (PorFonteRecurso And (Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso) And optOpcao(1).Value) Then 'Diferente de todas as Fonte de Recurso
            'monta instrucao sql para trazer o saldo ate o mes informado
            glbSQL = "SELECT Despesa.CdDespesa as cdDespesa, 0 as cdDespesaSecundaria,"
            ' One row per expense. cdDespesaSecundaria is the constant 0, so every row returned
            ' here counts as a main expense in the check made after MoveNext.
            glbSQL = glbSQL & " despesa.cdOrgao, despesa.cdUnidade, despesa.cdDepartamento, despesa.cdFuncao,"
            glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino, despesa.cdFonteRecurso,"

            ' The application column only exists when PorCodigoAplicacao is set. The same
            ' condition adds cdAplicacao to the GROUP BY further down, and the two must change
            ' together or the query becomes invalid.
            If PorCodigoAplicacao Then
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(despesa.cdAplicacao) AS cdAplicacao,"
            End If

            glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubprojetoSubatividade, Despesa.idNaturezaDespesa,"
            ' The natureza code and description come from functions in the PPA database whose name
            ' begins with glbPrefixoPPA. The description is looked up as of the last day of the
            ' exercise year, so a description changed during the year shows its year-end text.
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa) AS cdNaturezaDespesa,"
            glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(Despesa.idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa,"
            ' Each movement column is summed over the matched movements. An expense with no
            ' matching movement gets NULL sums, which the printing code later treats as 0.
            glbSQL = glbSQL & " Sum(vlOrcadoMenosEstorno) as SomaOrcado, Sum(vlCreditoSuplementarMenosEstorno) as SomaSuplementado,"
            glbSQL = glbSQL & " Sum (vlCreditoEspecialMenosEstorno) as SomaCredEsp, Sum(vlCreditoExtraordinarioMenosEstorno) as SomaCredExt,"
            glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) as SomaReducao, Sum(vlEmpenhadoBruto) as SomaEmpenhado, Sum(VlAnulado-vlEstornoAnulado) as SomaAnulado,"
            glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) as SomaReserva, Sum(vlBloqueadoMenosEstorno) as SomaBloqueado"
            ' LEFT JOIN keeps every expense row. Whether expenses without movements survive then
            ' depends on where the month filter is placed, as below.
            glbSQL = glbSQL & " FROM Despesa LEFT JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa"
            glbSQL = glbSQL & " ON (Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora)"
            ' With chksemMovimento checked, the month condition goes into the ON clause. Expenses
            ' with no movement up to the month stay in the result with NULL sums. Example: mês
            ' "06" gives month(dtmovimento) <= 6, so months 1 to 6 count towards the balance.
            If chksemMovimento.Value = 1 Then
                glbSQL = glbSQL & " AND month(dtmovimento) <= " & Val(mskDtMes.Text)
            End If
            ' "1 = 1" lets every optional filter below start with " AND" whatever filters come
            ' before it.
            glbSQL = glbSQL & " WHERE 1 = 1 "

            ' Unchecked, the month filter sits in WHERE. Rows whose dtmovimento is NULL, meaning
            ' expenses with no joined movement, then fail the comparison and are left out of the
            ' report.
            If chksemMovimento.Value = 0 Then
                glbSQL = glbSQL & " AND month(dtmovimento) <= " & Val(mskDtMes.Text)
            End If

            ' When not consolidated, only the management units in the group are read.
            ' inGrupoUnidadeGestora is appended straight after IN, so it must already be a
            ' parenthesized list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' The locTodasFonteRecurso code means "every source", so no source filter is added for
            ' it.
            If PorFonteRecurso And (Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso) Then
                glbSQL = glbSQL & " AND Despesa.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
            End If
            ' The filter is skipped when locCodigoAplicacao holds the "all codes" value. Otherwise
            ' the row is matched against glfIdCodigoAplicacao.
            If PorCodigoAplicacao And Val(locCodigoAplicacao) <> locTodosCodigoAplicacao Then
                glbSQL = glbSQL & " AND Despesa.cdAplicacao = " & Val(glfIdCodigoAplicacao)
            End If
            ' 99 in the órgão field means every órgão. The unidade and departamento filters only
            ' apply inside a single órgão.
            If Val(mskcdOrgao.Text) <> 99 Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskcdOrgao.Text)
                ' The "all" code for the unidade depends on the mask length: with a 2-digit mask
                ' 99 means every unit, otherwise 999 does. For example, 999 under a 3-digit mask
                ' adds no unit filter.
                If glbTamMascaraUnidade = 2 Then
                    If Val(mskCdUnidade.Text) <> 99 Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    End If
                Else
                    If Val(mskCdUnidade.Text) <> 999 Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    End If
                End If

                ' Departments are filtered only when the installation uses them. The "all" code
                ' grows with the mask: 99 for 2 digits, 999 for 3 and 9999 for any other length.
                If glbUsaDepartamento Then
                    If glbTamMascaraDepartamento = 2 Then
                        If Val(mskcdDepartamento.Text) <> 99 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    ElseIf glbTamMascaraDepartamento = 3 Then
                        If Val(mskcdDepartamento.Text) <> 999 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    Else
                        If Val(mskcdDepartamento.Text) <> 9999 Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If
                    End If
                End If
            End If

            ' The GROUP BY lists every non-aggregated column of the SELECT. The natureza columns
            ' are computed from idNaturezaDespesa, which is grouped.
            glbSQL = glbSQL & " GROUP BY Despesa.cdDespesa, Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
            glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino, Despesa.cdFonteRecurso,"
            If PorCodigoAplicacao Then
                glbSQL = glbSQL & " Despesa.cdAplicacao,"
            End If
            glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubprojetoSubatividade, Despesa.idNaturezaDespesa"
            ' The sort order has to follow the break hierarchy used in the loop: source, then
            ' application code, then órgão, unidade, departamento and the functional codes. Each
            ' break only compares the current row with the previous one, so rows of one group must
            ' be next to each other.
            If PorFonteRecurso Then
                glbSQL = glbSQL & " ORDER BY Despesa.cdFonteRecurso,"
                If PorCodigoAplicacao Then
                    glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(Despesa.cdAplicacao),"
                End If
                glbSQL = glbSQL & " Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
                glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa)"
            Else
                glbSQL = glbSQL & " ORDER BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, Despesa.cdFuncao,"
                glbSQL = glbSQL & " Despesa.cdPrograma, Despesa.cdSubprograma, Despesa.cdDestino,"
                glbSQL = glbSQL & " Despesa.cdProjetoAtividade, Despesa.cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(Despesa.idNaturezaDespesa),"
                glbSQL = glbSQL & " Despesa.cdFonteRecurso"
            End If

            ' If the recordset cannot be opened, the method returns without printing anything.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, _
                                           glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpSaldoDespesaMes) Then
                Exit Sub
            End If
            ' An empty result shows a message, closes the recordset, restores the pointer and ends
            ' the method, so the summary phase is skipped too.
            If snpSaldoDespesaMes.EOF Then
                supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
                snpSaldoDespesaMes.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else

                'inicializar variáveis
                'inicializar relatorio

                locNomeVariavel = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

                ' The header text carries the state, exercise and city-hall names, plus the top
                ' and left margins formatted as two digits (a margin of 5 becomes "05"). A
                ' footer-suppression tag is added when ImprimeRodape is "N". Signer publication
                ' comes first and report initialization second; a failure in either stops the
                ' report before any line is written.
                If Not FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(locAnoExercicio), enuTipoSaidaRelatorio.enuTexto, locNomeVariavel) Then
                    snpSaldoDespesaMes.Close()
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not supInicializaRelatorio(loccdRelatorio, locNomeVariavel, Nothing) Then
                    snpSaldoDespesaMes.Close()
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' All level accumulators start at zero, including the grand totals, which are
                ' never cleared again during the detail loop.
                locSaldoDespesa = 0 'inicializa contadores
                locOrcadoDespesa = 0
                locSomaOrcadoO = 0
                locSomaOrcadoM = 0
                locSomaOrcado = 0
                locSomaOrcadoF = 0
                locSomaOrcadoE = 0
                locSomaOrcadoG = 0
                locSomaReservaO = 0
                locSomaReservaM = 0
                locSomaReserva = 0
                locSomaReservaF = 0
                locSomaReservaE = 0
                locSomaReservaG = 0
                locSomaBloquadoO = 0
                locSomaBloquadoM = 0
                locSomaBloqueado = 0
                locSomaBloquadoF = 0
                locSomaBloquadoE = 0
                locSomaBloquadoG = 0
                locSomaBloqueadoOr = 0
                locSomaBloqueadoF = 0
                locSomaReservaOr = 0
                locSomaBloqueadoFE = 0
                locSomaReservaFp = 0
                locSomaReservaTg = 0
                ' Seeds the previous-row keys from the first row, so the first pass of the loop
                ' does not fire any break and print empty totals.
                locFonteRecurso = snpSaldoDespesaMes!cdFonteRecurso.Value
                If PorCodigoAplicacao Then
                    AplicacaoAnterior = snpSaldoDespesaMes!cdAplicacao.Value
                End If
                OrgaoAnterior = snpSaldoDespesaMes!cdOrgao.Value
                UnidadeAnterior = snpSaldoDespesaMes!cdUnidade.Value
                If glbUsaDepartamento = True Then
                    DepartamentoAnterior = snpSaldoDespesaMes!cdDepartamento.Value
                End If
                locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value

                ' Builds the composite key by joining text, not by adding numbers. For example,
                ' destino 1, projeto 23 and subprojeto 4 give "1234".
                locDestinoProjatividadeSubprojsubativ = snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value

                ' Every output line is a 132-character blank buffer that supMontaLinha fills at
                ' fixed columns. locLinhaSalva holds a line that has to be carried over a page
                ' break.
                locLinha = VB6Methods.String6(132, " ")
                locLinhaSalva.Value = VB6Methods.String6(132, " ")

                ' Headings for the first group are printed before the loop. Afterwards they are
                ' printed only when a break starts a new page.
                ImprimeOrgaoUnidade()
                If chkFuncional.Value = 1 Then
                    ImprimeFuncional()
                End If
                ImprimeProjetoAtividade()

                ' A subprojeto/subatividade heading is printed only for codes above zero.
                If snpSaldoDespesaMes!cdSubprojetoSubatividade.Value > 0 Then
                    ImprimeSubProjetoSubAtividade()
                End If

                ' Each pass handles the breaks from the outermost level inwards, then prints the
                ' expense line, adds its amounts to the accumulators and moves to the next row.
                Do While Not snpSaldoDespesaMes.EOF

                    ' The buffer is cleared at the start of each row so leftover text from the
                    ' previous line is not printed again.
                    locLinha = VB6Methods.String6(132, " ")

                    ' A cancelled report jumps straight to the closing totals, so the lines
                    ' already printed still end with their subtotals.
                    If glbRelatorioCancelado Then
                        GoTo LabelsaidaDespesa
                    End If

                    'verifica se mudou a fonte de recurso
                    If PorFonteRecurso Then

                        ' A change of source closes every open level, printing the department,
                        ' unidade, órgão, application and source totals in that order. It then
                        ' resets all non-grand accumulators, reseeds every previous key from the
                        ' current row and starts a new page.
                        If locFonteRecurso <> snpSaldoDespesaMes!cdFonteRecurso.Value Then

                            ' A department subtotal is printed only when the previous group had a
                            ' real department (code above 0), matching how the accumulation adds
                            ' only rows with cdDepartamento > 0.
                            If glbUsaDepartamento = True Then
                                'Emite tatal Depto anterior se for > 0
                                If DepartamentoAnterior > 0 Then

                                    If chkDespesaReservada.Value = 0 Then

                                        ' The label is "Total " plus the department caption
                                        ' without its last character. Its width is Len+5: a
                                        ' 12-character caption gives 6 + 11 = 17.
                                        supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                        supImprimeLinha(locLinha, "")
                                    Else


                                        supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaO, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                        supImprimeLinha(locLinha, "")
                                    End If
                                End If
                            End If
                            ' In normal mode a total has only the balance, at column 113. In
                            ' reserved mode it has four 20-wide columns at 40, 62, 84 and 106.
                            If chkDespesaReservada.Value = 0 Then

                                'Emite total Unid.Orçamentaria anterior
                                supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)

                                ' With fewer than 2 lines left, the built total is parked in
                                ' locLinhaSalva. The page is turned, the previous órgão/unidade
                                ' heading is reprinted, then the parked line is written and the
                                ' buffer cleared. This keeps the total under the heading of the
                                ' group it closes.
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If
                            Else


                                'Emite total Unid.Orçamentaria anterior
                                supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaM, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)

                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If

                            End If

                            ' The órgão total uses the no-suffix accumulators, which collect every
                            ' row of the órgão across its units.
                            If chkDespesaReservada.Value = 0 Then
                                supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                ' tem que imprimir em uma linha só para o texto ficar alinhado
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If
                            Else
                                supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReserva, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueado, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                ' tem que imprimir em uma linha só para o texto ficar alinhado
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If
                            End If

                            'Emitindo subtotal da quebra por aplicação,
                            If PorCodigoAplicacao = True Then
                                ' The application subtotal is labelled as a source detail when
                                ' glbidUtilizaAplicacao is 2, and as an application code
                                ' otherwise. The amounts come from the F-suffix accumulators
                                ' either way.
                                If chkDespesaReservada.Value = 0 Then
                                    'Emitindo subtotal da quebra por aplicação
                                    If glbidUtilizaAplicacao = 2 Then
                                        supMontaLinha(locLinha, "Total Det. Fonte Recursos", 25, "D", 1)
                                    Else
                                        supMontaLinha(locLinha, "Total Código Aplicação", 22, "D", 1)
                                    End If
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                    If glbLinhasRestantes < 2 Then
                                        locLinhaSalva.Value = locLinha
                                        locLinha = VB6Methods.String6(132, " ")
                                        supNovaPagina()
                                        ImprimeOrgaoUnidadeAnterior()
                                        ImprimeLinhaSalva()
                                        locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                    Else
                                        ImprimeLinha()
                                    End If

                                Else
                                    'Emitindo subtotal da quebra por aplicação
                                    If glbidUtilizaAplicacao = 2 Then
                                        supMontaLinha(locLinha, "Total Det. Fonte Recursos", 25, "D", 1)
                                    Else
                                        supMontaLinha(locLinha, "Total Código Aplicação", 22, "D", 1)
                                    End If
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaF, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoFE, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                    If glbLinhasRestantes < 2 Then
                                        locLinhaSalva.Value = locLinha
                                        locLinha = VB6Methods.String6(132, " ")
                                        supNovaPagina()
                                        ImprimeOrgaoUnidadeAnterior()
                                        ImprimeLinhaSalva()
                                        locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                    Else
                                        ImprimeLinha()
                                    End If

                                End If
                            End If

                            ' The source total is the last line for the group that is ending. Its
                            ' balance column in reserved mode comes from locSomaReservaFp.
                            If chkDespesaReservada.Value = 0 Then
                                supMontaLinha(locLinha, "Total Fonte", 11, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoE, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If

                            Else

                                supMontaLinha(locLinha, "Total Fonte", 11, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoE, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaE, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoE, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaFp, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)

                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If

                            End If

                            ' Every level below the grand total restarts at zero for the new
                            ' source. The G accumulators and locSomaReservaTg keep running.
                            locSomaOrcadoO = 0
                            locSomaOrcadoM = 0
                            locSomaOrcado = 0
                            locSomaOrcadoF = 0
                            locSomaOrcadoE = 0
                            locSomaReservaO = 0
                            locSomaReservaM = 0
                            locSomaReserva = 0
                            locSomaReservaF = 0
                            locSomaReservaE = 0
                            locSomaBloquadoO = 0
                            locSomaBloquadoM = 0
                            locSomaBloqueado = 0
                            locSomaBloquadoF = 0
                            locSomaBloquadoE = 0
                            locSomaBloqueadoOr = 0
                            locSomaBloqueadoF = 0
                            locSomaReservaOr = 0
                            locSomaBloqueadoFE = 0
                            locSomaReservaFp = 0
                            ' Reseeding every key here means the application, órgão, unidade and
                            ' departamento checks below do not fire again for this row.
                            locFonteRecurso = snpSaldoDespesaMes!cdFonteRecurso.Value
                            If PorCodigoAplicacao Then
                                AplicacaoAnterior = snpSaldoDespesaMes!cdAplicacao.Value
                            End If
                            OrgaoAnterior = snpSaldoDespesaMes!cdOrgao.Value
                            UnidadeAnterior = snpSaldoDespesaMes!cdUnidade.Value
                            If glbUsaDepartamento = True Then
                                DepartamentoAnterior = snpSaldoDespesaMes!cdDepartamento.Value
                            End If
                            locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                            locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                            locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value

                            locDestinoProjatividadeSubprojsubativ = snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value

                            ' Each source starts on its own page with fresh headings.
                            supNovaPagina()

                            ImprimeOrgaoUnidade()
                            If chkFuncional.Value = 1 Then
                                ImprimeFuncional()
                            End If
                            ImprimeProjetoAtividade()

                            If snpSaldoDespesaMes!cdSubprojetoSubatividade.Value > 0 Then
                                ImprimeSubProjetoSubAtividade()
                            End If

                        End If

                    End If

                    ' An application-code change inside the same source closes the department,
                    ' unidade, órgão and application levels. The source-level (E) totals keep
                    ' accumulating across application codes.
                    If PorCodigoAplicacao Then
                        If snpSaldoDespesaMes!cdAplicacao.Value <> AplicacaoAnterior Then
                            If glbUsaDepartamento = True Then
                                'Emite tatal Depto anterior se for > 0
                                If DepartamentoAnterior > 0 Then
                                    If chkDespesaReservada.Value = 0 Then
                                        supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                        supImprimeLinha(locLinha, "")
                                    Else
                                        supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaO, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                        supImprimeLinha(locLinha, "")
                                    End If
                                End If
                            End If
                            'Emite tatal Unid.Orçamentaria anterior
                            If chkDespesaReservada.Value = 0 Then
                                supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If
                            Else

                                supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaM, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If

                            End If

                            If chkDespesaReservada.Value = 0 Then
                                supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If
                            Else

                                supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReserva, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueado, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If
                            End If
                            If chkDespesaReservada.Value = 0 Then
                                If glbidUtilizaAplicacao = 2 Then
                                    supMontaLinha(locLinha, "Total Det. Fonte Recursos", 25, "D", 1)
                                Else
                                    supMontaLinha(locLinha, "Total Código Aplicação", 22, "D", 1)
                                End If
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If

                            Else
                                If glbidUtilizaAplicacao = 2 Then
                                    supMontaLinha(locLinha, "Total Det. Fonte Recursos", 25, "D", 1)
                                Else
                                    supMontaLinha(locLinha, "Total Código Aplicação", 22, "D", 1)
                                End If
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaF, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoFE, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                If glbLinhasRestantes < 2 Then
                                    locLinhaSalva.Value = locLinha
                                    locLinha = VB6Methods.String6(132, " ")
                                    supNovaPagina()
                                    ImprimeOrgaoUnidadeAnterior()
                                    ImprimeLinhaSalva()
                                    locLinhaSalva.Value = VB6Methods.String6(132, " ")
                                Else
                                    ImprimeLinha()
                                End If
                            End If

                            ' This reset leaves out the E-level accumulators and locSomaReservaFp,
                            ' because the source group continues.
                            locSomaOrcadoO = 0
                            locSomaOrcadoM = 0
                            locSomaOrcadoF = 0
                            locSomaOrcado = 0
                            locSomaReservaO = 0
                            locSomaReservaM = 0
                            locSomaReservaF = 0
                            locSomaReserva = 0
                            locSomaBloquadoO = 0
                            locSomaBloquadoM = 0
                            locSomaBloquadoF = 0
                            locSomaBloqueado = 0
                            locSomaBloqueadoOr = 0
                            locSomaBloqueadoF = 0
                            locSomaBloqueadoFE = 0
                            locSomaReservaOr = 0
                            ' The keys are reseeded so the órgão and unidade checks below see no
                            ' change for this row.
                            AplicacaoAnterior = snpSaldoDespesaMes!cdAplicacao.Value
                            OrgaoAnterior = snpSaldoDespesaMes!cdOrgao.Value
                            UnidadeAnterior = snpSaldoDespesaMes!cdUnidade.Value
                            If glbUsaDepartamento = True Then
                                DepartamentoAnterior = snpSaldoDespesaMes!cdDepartamento.Value
                            End If
                            locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                            locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                            locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value

                            locDestinoProjatividadeSubprojsubativ = snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value

                            ' Each application code starts on a new page with full headings.
                            supNovaPagina()

                            ImprimeOrgaoUnidade()
                            If chkFuncional.Value = 1 Then
                                ImprimeFuncional()
                            End If
                            ImprimeProjetoAtividade()
                            If snpSaldoDespesaMes!cdSubprojetoSubatividade.Value > 0 Then
                                ImprimeSubProjetoSubAtividade()
                            End If
                        End If
                    End If

                    'verifica se mudou o Orgao
                    If snpSaldoDespesaMes!cdOrgao.Value <> OrgaoAnterior Then
                        ' An órgão change prints the department, unidade and órgão totals, resets
                        ' those three levels and starts a new page. The application and source
                        ' totals keep running.
                        If glbUsaDepartamento = True Then
                            If DepartamentoAnterior > 0 Then
                                If chkDespesaReservada.Value = 0 Then
                                    supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                    supImprimeLinha(locLinha, "")
                                Else
                                    supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaO, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                    supImprimeLinha(locLinha, "")
                                End If
                            End If
                        End If

                        ' The same page-break protocol as in the source break, except that
                        ' locLinhaSalva is not cleared afterwards in this block.
                        If chkDespesaReservada.Value = 0 Then
                            supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                            If glbLinhasRestantes < 2 Then
                                locLinhaSalva.Value = locLinha
                                locLinha = VB6Methods.String6(132, " ")
                                supNovaPagina()
                                ImprimeOrgaoUnidadeAnterior()
                                ImprimeLinhaSalva()
                            Else
                                ImprimeLinha()
                            End If

                        Else
                            supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaM, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                            If glbLinhasRestantes < 2 Then
                                locLinhaSalva.Value = locLinha
                                locLinha = VB6Methods.String6(132, " ")
                                supNovaPagina()
                                ImprimeOrgaoUnidadeAnterior()
                                ImprimeLinhaSalva()
                            Else
                                ImprimeLinha()
                            End If


                        End If

                        If chkDespesaReservada.Value = 0 Then
                            supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                            If glbLinhasRestantes < 2 Then
                                locLinhaSalva.Value = locLinha
                                locLinha = VB6Methods.String6(132, " ")
                                supNovaPagina()
                                ImprimeOrgaoUnidadeAnterior()
                                ImprimeLinhaSalva()
                            Else
                                ImprimeLinha()
                            End If

                        Else

                            supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaReserva, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueado, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                            If glbLinhasRestantes < 2 Then
                                locLinhaSalva.Value = locLinha
                                locLinha = VB6Methods.String6(132, " ")
                                supNovaPagina()
                                ImprimeOrgaoUnidadeAnterior()
                                ImprimeLinhaSalva()
                            Else
                                ImprimeLinha()
                            End If
                        End If

                        ' Only the department, unidade and órgão accumulators are reset. The F, E
                        ' and G levels carry on.
                        locSomaOrcadoO = 0
                        locSomaOrcado = 0
                        locSomaOrcadoM = 0
                        locSomaReservaO = 0
                        locSomaReservaM = 0
                        locSomaReserva = 0
                        locSomaBloquadoO = 0
                        locSomaBloquadoM = 0
                        locSomaBloqueado = 0
                        locSomaBloqueadoOr = 0
                        locSomaBloqueadoF = 0
                        locSomaReservaOr = 0
                        OrgaoAnterior = snpSaldoDespesaMes!cdOrgao.Value
                        UnidadeAnterior = snpSaldoDespesaMes!cdUnidade.Value
                        If glbUsaDepartamento = True Then
                            DepartamentoAnterior = snpSaldoDespesaMes!cdDepartamento.Value
                        End If
                        locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                        locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                        locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value

                        locDestinoProjatividadeSubprojsubativ = snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value

                        ' Each órgão starts on a new page.
                        supNovaPagina()

                        ImprimeOrgaoUnidade()
                        If chkFuncional.Value = 1 Then
                            ImprimeFuncional()
                        End If
                        ImprimeProjetoAtividade()
                        If snpSaldoDespesaMes!cdSubprojetoSubatividade.Value > 0 Then
                            ImprimeSubProjetoSubAtividade()
                        End If
                    End If

                    'verifica se trocou de unidade orcamentaria
                    If snpSaldoDespesaMes!cdUnidade.Value <> UnidadeAnterior Then

                        ' A unidade change inside the same órgão prints the department and unidade
                        ' totals, resets only the O and M levels and reseeds the keys below the
                        ' órgão.
                        If glbUsaDepartamento = True Then
                            'Emite tatal Depto anterior se for > 0
                            If DepartamentoAnterior > 0 Then

                                If chkDespesaReservada.Value = 0 Then

                                    supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                    supImprimeLinha(locLinha, "")
                                    If snpSaldoDespesaMes!cdUnidade.Value <> UnidadeAnterior Then
                                        supImprimeLinha(locLinha, "")
                                    End If
                                Else


                                    supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaO, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                                    supImprimeLinha(locLinha, "")
                                End If
                            End If
                        End If
                        ' The unidade total is written directly with supImprimeLinha, with no
                        ' check on lines left.
                        If chkDespesaReservada.Value = 0 Then

                            'Emite total Unid.Orçamentaria anterior
                            supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                            supImprimeLinha(locLinha, "")

                        Else


                            'Emite total Unid.Orçamentaria anterior
                            supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaM, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                            supImprimeLinha(locLinha, "")

                        End If


                        ' The órgão-level accumulators are kept, because the órgão continues.
                        locSomaOrcadoO = 0
                        locSomaOrcadoM = 0
                        locSomaReservaO = 0
                        locSomaReservaM = 0
                        locSomaBloquadoO = 0
                        locSomaBloquadoM = 0
                        locSomaBloqueadoOr = 0
                        locSomaBloqueadoF = 0

                        If glbUsaDepartamento = True Then
                            DepartamentoAnterior = snpSaldoDespesaMes!cdDepartamento.Value
                        End If
                        UnidadeAnterior = snpSaldoDespesaMes!cdUnidade.Value
                        locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                        locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                        locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value

                        locDestinoProjatividadeSubprojsubativ = snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value

                        ' The new page and headings are taken only when not grouping by source, or
                        ' when the row's source still equals locFonteRecurso.
                        If Not PorFonteRecurso Or (PorFonteRecurso And locFonteRecurso = snpSaldoDespesaMes!cdFonteRecurso.Value) Then
                            supNovaPagina()

                            ImprimeOrgaoUnidade()
                            If chkFuncional.Value = 1 Then
                                ImprimeFuncional()
                            End If
                            ImprimeProjetoAtividade()
                            If snpSaldoDespesaMes!cdSubprojetoSubatividade.Value > 0 Then
                                ImprimeSubProjetoSubAtividade()
                            End If
                        End If

                    End If


                    'verifica se trocou de departamento
                    If glbUsaDepartamento = True AndAlso ((snpSaldoDespesaMes!cdDepartamento.Value <> DepartamentoAnterior) And _
                       (DepartamentoAnterior > 0)) Then

                        'Emite tatal Depto anterior
                        If chkDespesaReservada.Value = 0 Then

                            ' A department change (from a real department, code above 0) prints
                            ' that department's total, resets only the O level and starts a new
                            ' page under the same unidade.
                            supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                            supImprimeLinha(locLinha, "")

                        Else

                            supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaO, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                            supImprimeLinha(locLinha, "")
                        End If
                        ' These four hold the department's balance, orçado, reserve and blocked
                        ' amounts.
                        locSomaOrcadoO = 0
                        locSomaReservaO = 0
                        locSomaBloquadoO = 0
                        locSomaBloqueadoOr = 0

                        DepartamentoAnterior = snpSaldoDespesaMes!cdDepartamento.Value
                        locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                        locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                        locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value


                        locDestinoProjatividadeSubprojsubativ = snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value

                        ' Same source guard as for the unidade break before a new page with full
                        ' headings.
                        If Not PorFonteRecurso Or (PorFonteRecurso And locFonteRecurso = snpSaldoDespesaMes!cdFonteRecurso.Value) Then
                            supNovaPagina()

                            ImprimeOrgaoUnidade()
                            If chkFuncional.Value = 1 Then
                                ImprimeFuncional()
                            End If
                            ImprimeProjetoAtividade()
                            If snpSaldoDespesaMes!cdSubprojetoSubatividade.Value > 0 Then
                                ImprimeSubProjetoSubAtividade()
                            End If
                        End If

                    End If

                    'verifica se trocou de Funcional
                    If snpSaldoDespesaMes!cdFuncao.Value <> locCdFuncaoAnterior Then

                        ' Functional headings are only printed when chkFuncional is checked. All
                        ' three functional keys are still updated, so a later check is not fooled
                        ' by stale values.
                        If chkFuncional.Value = 1 Then
                            ' imprime funcional se estiver marcada a opçao de funcional
                            ImprimeFuncional()
                        End If

                        locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                        locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                        locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value
                    End If

                    ' A program change prints a program heading without repeating the function.
                    If snpSaldoDespesaMes!cdPrograma.Value <> locCdProgramaAnterior Then

                        If chkFuncional.Value = 1 Then
                            ' imprime programa se estiver marcada a opçao de funcional
                            ImprimePrograma()
                        End If

                        locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                        locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                        locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value
                    End If

                    ' A subprogram change prints only the subprogram heading.
                    If snpSaldoDespesaMes!cdSubprograma.Value <> locCdSubprogramaAnterior Then

                        If chkFuncional.Value = 1 Then
                            ' imprime subprograma se estiver marcada a opçao de funcional
                            ImprimeSubprograma()
                        End If

                        locCdFuncaoAnterior = snpSaldoDespesaMes!cdFuncao.Value
                        locCdProgramaAnterior = snpSaldoDespesaMes!cdPrograma.Value
                        locCdSubprogramaAnterior = snpSaldoDespesaMes!cdSubprograma.Value
                    End If

                    ' The joined text key is compared with the saved one. A difference in destino,
                    ' projeto or subprojeto prints new headings without printing any total.
                    If snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value <> locDestinoProjatividadeSubprojsubativ Then
                        If snpSaldoDespesaMes!cdSubprojetoSubatividade.Value > 0 Then
                            ' When a subprojeto exists, the projeto heading is repeated only if
                            ' destino plus projeto differs from the first three characters of the
                            ' saved key. For example, keys "1234" then "1235" compare "123" with
                            ' 123, which are equal, so only the subprojeto heading is printed.
                            If (snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value) <> Val(Mid(locDestinoProjatividadeSubprojsubativ, 1, 3)) Then
                                ImprimeProjetoAtividade()
                            End If
                            ImprimeSubProjetoSubAtividade()
                        Else
                            ImprimeProjetoAtividade()
                        End If
                        locDestinoProjatividadeSubprojsubativ = snpSaldoDespesaMes!cdDestino.Value & snpSaldoDespesaMes!cdProjetoAtividade.Value & snpSaldoDespesaMes!cdSubprojetoSubatividade.Value
                    End If

                    ' Detail line: the natureza code at column 1 (18 wide) and the first 40
                    ' characters of its description at column 21.
                    supMontaLinha(locLinha, snpSaldoDespesaMes!cdNaturezaDespesa.Value, 18, "E", 1)
                    supMontaLinha(locLinha, Mid(snpSaldoDespesaMes!dsNaturezaDespesa.Value, 1, 40), 40, "E", 21)
                    ' Without source grouping, each line also shows the source code formatted with
                    ' glbMascaraFonteRecurso at column 65 and the first 40 characters of its name
                    ' at column 72.
                    If PorFonteRecurso = False And snpSaldoDespesaMes!cdFonteRecurso.Value >= 0 Then
                        supMontaLinha(locLinha, VB6Methods.Format6(snpSaldoDespesaMes!cdFonteRecurso.Value, glbMascaraFonteRecurso, 0, 0), 6, "D", 65)
                        supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpSaldoDespesaMes!cdFonteRecurso.Value, False, False, 0, ""), 1, 40), 40, "E", 72)
                    End If

                    ' In reserved mode the natureza line is printed on its own, and the expense
                    ' code and amounts go on the following line.
                    If chkDespesaReservada.Value = 1 Then
                        ImprimeLinha()
                    End If
                    ' The expense code sits at column 13 in reserved mode and at column 107, just
                    ' before the balance, in normal mode.
                    If chkDespesaReservada.Value = 1 Then
                        supMontaLinha(locLinha, snpSaldoDespesaMes!cdDespesa.Value, 5, "D", 13)
                    Else
                        supMontaLinha(locLinha, snpSaldoDespesaMes!cdDespesa.Value, 5, "D", 107)
                    End If

                    ' NULL sums from expenses without movements count as 0. balance = orçado +
                    ' suplementado + crédito especial + crédito extraordinário − (redução +
                    ' (empenhado − anulado)) − (reserva + bloqueado). Example: 1000 + 200 − (50 +
                    ' (400 − 100)) − (30 + 20) = 800.
                    If chkDespesaReservada.Value = 0 Then
                        locSaldoDespesa = If(IsNull(snpSaldoDespesaMes!SomaOrcado.Value), 0, snpSaldoDespesaMes!SomaOrcado.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaSuplementado.Value), 0, snpSaldoDespesaMes!SomaSuplementado.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaCredEsp.Value), 0, snpSaldoDespesaMes!SomaCredEsp.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaCredExt.Value), 0, snpSaldoDespesaMes!SomaCredExt.Value) - _
                                    (If(IsNull(snpSaldoDespesaMes!SomaReducao.Value), 0, snpSaldoDespesaMes!SomaReducao.Value) + _
                                    (If(IsNull(snpSaldoDespesaMes!SomaEmpenhado.Value), 0, snpSaldoDespesaMes!SomaEmpenhado.Value) - _
                                    If(IsNull(snpSaldoDespesaMes!SomaAnulado.Value), 0, snpSaldoDespesaMes!SomaAnulado.Value))) - _
                                    (If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value))
                        supMontaLinha(locLinha, VB6Methods.Format6(locSaldoDespesa, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                        ImprimeLinha()
                    Else
                        ' Reserved mode first takes the amount before reserve and block. With the
                        ' same figures this gives 1200 − 350 = 850.
                        locOrcadoDespesa = If(IsNull(snpSaldoDespesaMes!SomaOrcado.Value), 0, snpSaldoDespesaMes!SomaOrcado.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaSuplementado.Value), 0, snpSaldoDespesaMes!SomaSuplementado.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaCredEsp.Value), 0, snpSaldoDespesaMes!SomaCredEsp.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaCredExt.Value), 0, snpSaldoDespesaMes!SomaCredExt.Value) - _
                                    (If(IsNull(snpSaldoDespesaMes!SomaReducao.Value), 0, snpSaldoDespesaMes!SomaReducao.Value) + _
                                    (If(IsNull(snpSaldoDespesaMes!SomaEmpenhado.Value), 0, snpSaldoDespesaMes!SomaEmpenhado.Value) - _
                                    If(IsNull(snpSaldoDespesaMes!SomaAnulado.Value), 0, snpSaldoDespesaMes!SomaAnulado.Value)))

                        ' Columns: orçado 850 at 40, reserve 30 at 62, blocked 20 at 84. The
                        ' balance of 800 follows at 106.
                        supMontaLinha(locLinha, VB6Methods.Format6(locOrcadoDespesa, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                        supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                        supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 84)

                        ' The balance is worked out again in full here, because locSaldoDespesa is
                        ' also what the reserved-mode balance accumulators add up.
                        locSaldoDespesa = If(IsNull(snpSaldoDespesaMes!SomaOrcado.Value), 0, snpSaldoDespesaMes!SomaOrcado.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaSuplementado.Value), 0, snpSaldoDespesaMes!SomaSuplementado.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaCredEsp.Value), 0, snpSaldoDespesaMes!SomaCredEsp.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaCredExt.Value), 0, snpSaldoDespesaMes!SomaCredExt.Value) - _
                                    (If(IsNull(snpSaldoDespesaMes!SomaReducao.Value), 0, snpSaldoDespesaMes!SomaReducao.Value) + _
                                    (If(IsNull(snpSaldoDespesaMes!SomaEmpenhado.Value), 0, snpSaldoDespesaMes!SomaEmpenhado.Value) - _
                                    If(IsNull(snpSaldoDespesaMes!SomaAnulado.Value), 0, snpSaldoDespesaMes!SomaAnulado.Value))) - _
                                    (If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value) + _
                                    If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value))
                        supMontaLinha(locLinha, VB6Methods.Format6(locSaldoDespesa, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                        ImprimeLinha()
                    End If

                    ' When breakdowns are listed, funImprimeDesdobramento prints them under the
                    ' expense. If it returns False, the loop jumps to the closing totals.
                    If chkListaDespesaSecund.Value = 1 Then
                        If Not funImprimeDesdobramento() Then
                            GoTo LabelsaidaDespesa
                        End If
                    End If

                    'acumula totais
                    If chkDespesaReservada.Value = 0 Then

                        ' Normal mode adds the row balance to every open level. The department
                        ' level takes only rows with a real department, and the application level
                        ' only when grouping by application.
                        If glbUsaDepartamento = True And _
                            snpSaldoDespesaMes!cdDepartamento.Value > 0 Then
                            locSomaOrcadoO = locSomaOrcadoO + locSaldoDespesa
                        End If
                        locSomaOrcadoM = locSomaOrcadoM + locSaldoDespesa

                        locSomaOrcado = locSomaOrcado + locSaldoDespesa

                        If PorCodigoAplicacao Then
                            locSomaOrcadoF = locSomaOrcadoF + locSaldoDespesa
                        End If
                        locSomaOrcadoE = locSomaOrcadoE + locSaldoDespesa
                        locSomaOrcadoG = locSomaOrcadoG + locSaldoDespesa
                    Else
                        ' Reserved mode adds orçado, reserve and blocked amounts separately for
                        ' each level. The per-level balance goes into the mismatched accumulators
                        ' listed with the declarations.
                        If glbUsaDepartamento = True And _
                            snpSaldoDespesaMes!cdDepartamento.Value > 0 Then
                            locSomaOrcadoO = locSomaOrcadoO + locOrcadoDespesa
                            locSomaReservaO = locSomaReservaO + If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value)
                            locSomaBloquadoO = locSomaBloquadoO + If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value)
                            locSomaBloqueadoOr = locSomaBloqueadoOr + locSaldoDespesa
                        End If
                        If PorCodigoAplicacao Then
                            locSomaOrcadoF = locSomaOrcadoF + locOrcadoDespesa
                            locSomaReservaF = locSomaReservaF + If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value)
                            locSomaBloquadoF = locSomaBloquadoF + If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value)
                            locSomaBloqueadoFE = locSomaBloqueadoFE + locSaldoDespesa
                        End If
                        ' The unidade, órgão, source and grand orçado totals take every row, with
                        ' no department or application condition.
                        locSomaOrcadoM = locSomaOrcadoM + locOrcadoDespesa
                        locSomaOrcado = locSomaOrcado + locOrcadoDespesa
                        locSomaOrcadoE = locSomaOrcadoE + locOrcadoDespesa

                        locSomaOrcadoG = locSomaOrcadoG + locOrcadoDespesa
                        ' guarda o saldo reserva para contabilizar os totais
                        locSomaReservaM = locSomaReservaM + If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value)

                        locSomaReserva = locSomaReserva + If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value)
                        locSomaReservaE = locSomaReservaE + If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value)
                        locSomaReservaG = locSomaReservaG + If(IsNull(snpSaldoDespesaMes!SomaReserva.Value), 0, snpSaldoDespesaMes!SomaReserva.Value)

                        locSomaBloquadoM = locSomaBloquadoM + If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value)

                        locSomaBloqueado = locSomaBloqueado + If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value)
                        locSomaBloquadoE = locSomaBloquadoE + If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value)
                        locSomaBloquadoG = locSomaBloquadoG + If(IsNull(snpSaldoDespesaMes!SomaBloqueado.Value), 0, snpSaldoDespesaMes!SomaBloqueado.Value)

                        ' Balance columns for the unidade, órgão, source and grand total lines.
                        locSomaBloqueadoF = locSomaBloqueadoF + locSaldoDespesa
                        locSomaReservaOr = locSomaReservaOr + locSaldoDespesa
                        locSomaReservaFp = locSomaReservaFp + locSaldoDespesa
                        locSomaReservaTg = locSomaReservaTg + locSaldoDespesa
                    End If

                    ' The row is consumed only after its amounts are added, so the break checks on
                    ' the next pass see the new row against keys from this one.
                    snpSaldoDespesaMes.MoveNext()

                    ' After a listed breakdown, ImprimeLinha is called again before the next row
                    ' whose cdDespesaSecundaria is 0, separating the groups.
                    If chkListaDespesaSecund.Value = 1 Then
                        If snpSaldoDespesaMes.EOF = False Then
                            If snpSaldoDespesaMes!cdDespesaSecundaria.Value = 0 Then
                                ImprimeLinha()
                            End If
                        End If
                    End If

                Loop

' Reached at the end of the data, on cancellation or on a breakdown failure. It prints the totals
' of the last open groups and then the grand total.
LabelsaidaDespesa:

                ' The last department total is printed only for a real department, as in the
                ' breaks.
                If glbUsaDepartamento = True Then
                    'Emite tatal Depto anterior se for > 0
                    If DepartamentoAnterior > 0 Then

                        If chkDespesaReservada.Value = 0 Then

                            supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                            supImprimeLinha(locLinha, "")
                        Else


                            supMontaLinha(locLinha, "Total " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1), VB6Methods.Len6(lblmskDepartamento.Caption) + 5, "D", 1)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaO, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoO, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                            supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                            supImprimeLinha(locLinha, "")
                        End If
                    End If
                End If

                ' The closing totals go through ImprimeLinha, with no parked-line handling for a
                ' page break.
                If chkDespesaReservada.Value = 0 Then

                    'Emite total Unid.Orçamentaria anterior
                    supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                    ImprimeLinha()
                Else


                    'Emite total Unid.Orçamentaria anterior
                    supMontaLinha(locLinha, "Total Unidade Orçamentária", 26, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaM, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoM, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                    ImprimeLinha()

                End If


                ' The closing órgão total covers only the last órgão, because the órgão
                ' accumulators are reset at each órgão break.
                If chkDespesaReservada.Value = 0 Then
                    supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                    ImprimeLinha()

                Else
                    supMontaLinha(locLinha, "Total Orgão", 11, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcado, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReserva, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueado, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaOr, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                    ImprimeLinha()
                End If

                ' "Total por Codigo de Aplicacao"
                If PorCodigoAplicacao = True Then

                    ' The closing application total is printed only when grouping by application.
                    If chkDespesaReservada.Value = 0 Then
                        If glbidUtilizaAplicacao = 2 Then
                            supMontaLinha(locLinha, "Total Det. Fonte Recursos", 25, "D", 1)
                        Else
                            supMontaLinha(locLinha, "Total Código Aplicação", 22, "D", 1)
                        End If
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                        ImprimeLinha()
                    Else
                        If glbidUtilizaAplicacao = 2 Then
                            supMontaLinha(locLinha, "Total Det. Fonte Recursos", 25, "D", 1)
                        Else
                            supMontaLinha(locLinha, "Total Código Aplicação", 22, "D", 1)
                        End If
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaF, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoF, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloqueadoFE, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                        ImprimeLinha()
                    End If

                End If

                ' "Total por Fonte de recursos"
                If PorFonteRecurso Then
                    ' The closing source total is printed only when grouping by source.
                    If chkDespesaReservada.Value = 0 Then
                        supMontaLinha(locLinha, "Total Fonte", 11, "D", 1)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoE, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                        ImprimeLinha()
                    Else
                        supMontaLinha(locLinha, "Total Fonte", 11, "D", 1)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoE, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaE, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoE, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                        supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaFp, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)
                        ImprimeLinha()
                    End If

                End If

                ' The grand total uses the G accumulators, and in reserved mode locSomaReservaTg
                ' for the balance. None of these is reset after the start.
                If chkDespesaReservada.Value = 0 Then

                    supMontaLinha(locLinha, "Total Geral", 11, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoG, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                    ImprimeLinha()
                Else
                    supMontaLinha(locLinha, "Total Geral", 11, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcadoG, "#,###,###,###,##0.00", 0, 0), 20, "D", 40)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaG, "#,###,###,###,##0.00", 0, 0), 20, "D", 62)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoG, "#,###,###,###,##0.00", 0, 0), 20, "D", 84)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaTg, "#,###,###,###,##0.00", 0, 0), 20, "D", 106)

                    ImprimeLinha()

                End If


                ' The detail recordset is closed here, on every path that reaches the closing
                ' totals.
                snpSaldoDespesaMes.Close()

            End If
        End If

        ' The summary runs whenever grouping by source with every source selected. Depending on
        ' optOpcao it follows the detail or replaces it.
        If PorFonteRecurso And (Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso) Then 'Todas as Fonte de Recurso
            ' The per-application summary query is opened only when every application code is
            ' selected. The loop below reads it side by side with the per-source query.
            If PorCodigoAplicacao And Val(locCodigoAplicacao) = locTodosCodigoAplicacao Then

                ' Montagem do SQL do Resumo por Codigo de Aplicacao
                glbSQL = "SELECT despesa.cdFonteRecurso, " & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(despesa.cdAplicacao) AS cdAplicacao,"

                ' SomaOrcamentario uses the net committed amount, while the detail query uses
                ' gross committed minus annulled. Example: 1000 + 200 − (50 + 300) = 850 before
                ' reserve and block are taken off.
                glbSQL = glbSQL & " Sum((vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno) - (vlReducaoOrcamentariaMenosEstorno + (vlEmpenhadoLiquido))) AS SomaOrcamentario,"
                glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) AS SomaReserva,"
                glbSQL = glbSQL & " Sum(vlBloqueadoMenosEstorno) AS SomaBloqueado"
                glbSQL = glbSQL & " FROM Despesa LEFT JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa"
                glbSQL = glbSQL & " ON (Despesa.cdDespesa = SaldoDespesa.cdDespesa"
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora)"
                ' Here the month filter is always in WHERE, so expenses with no movement up to the
                ' month do not take part in the summary, whatever chksemMovimento says.
                glbSQL = glbSQL & " WHERE month(dtmovimento) <= " & Val(mskDtMes.Text)
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskcdOrgao.Text)
                    ' Same "all" codes as in the detail query, written as an inline If: 99 for a
                    ' 2-digit unidade mask, otherwise 999.
                    If Val(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                        glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                    End If

                    If glbUsaDepartamento = True Then
                        ' Department "all" code by mask length: 99, 999, or 9999 for any other
                        ' length.
                        If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                        End If

                    End If

                End If
                ' Grouped on the raw cdAplicacao but sorted by its PPA-formatted value within each
                ' source. The source must stay first in the sort for the merge in the loop below.
                glbSQL = glbSQL & " GROUP BY despesa.cdFonteRecurso, despesa.cdAplicacao"

                glbSQL = glbSQL & " ORDER BY despesa.cdFonteRecurso, " & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(despesa.cdAplicacao)"

                ' On failure the method returns before the per-source query runs.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpResumoAplicacaoMes) Then Exit Sub

            End If

            ' Montagem do SQL do Resumo por Fonte de Recursos
            glbSQL = "SELECT despesa.cdFonteRecurso,"

            ' Same orçamentário formula as the application query, totalled per source only.
            glbSQL = glbSQL & " Sum((vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno) - (vlReducaoOrcamentariaMenosEstorno + (vlEmpenhadoLiquido))) AS SomaOrcamentario,"
            glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) AS SomaReserva,"
            glbSQL = glbSQL & " Sum(vlBloqueadoMenosEstorno) AS SomaBloqueado"
            glbSQL = glbSQL & " FROM Despesa LEFT JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa"
            glbSQL = glbSQL & " ON (Despesa.cdDespesa = SaldoDespesa.cdDespesa"
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora)"
            glbSQL = glbSQL & " WHERE month(dtmovimento) <= " & Val(mskDtMes.Text)
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If Val(mskcdOrgao.Text) <> 99 Then
                glbSQL = glbSQL & " AND Despesa.cdOrgao = " & Val(mskcdOrgao.Text)
                If Val(mskCdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
                End If
                If glbUsaDepartamento = True Then
                    If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        glbSQL = glbSQL & " AND Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If

                End If

            End If

            ' Ordered by source, like the application recordset, so both can be walked in step.
            glbSQL = glbSQL & " GROUP BY despesa.cdFonteRecurso"
            glbSQL = glbSQL & " ORDER BY Despesa.cdFonteRecurso"
            ' On failure the method returns before any summary output.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpResumoDespesaMes) Then
                Exit Sub
            End If

            ' An empty summary shows the message and returns before the additional information,
            ' footer and finalize calls below.
            If snpResumoDespesaMes.EOF Then
                supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
                snpResumoDespesaMes.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else

                ' With optOpcao(0) the detail phase has already initialized the report, so the
                ' summary only needs a new page. Otherwise the summary is the first output and
                ' must publish signers and initialize the report itself.
                If optOpcao(0).Value Then
                    supNovaPagina()
                Else
                    locNomeVariavel = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

                    If Not FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(locAnoExercicio), enuTipoSaidaRelatorio.enuTexto, locNomeVariavel) Then
                        snpResumoDespesaMes.Close()
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not supInicializaRelatorio(loccdRelatorio, locNomeVariavel, Nothing) Then
                        snpResumoDespesaMes.Close()
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If

                ' The grand-total variables reused from the detail phase are zeroed, so the
                ' summary totals do not include the detail figures.
                locSaldoDespesa = 0
                locSomaOrcamentarioTg = 0
                locSomaReservaG = 0
                locSomaBloquadoG = 0
                locSomaReservaTg = 0
                ' Prints one line per source, each followed by its application lines when those
                ' were queried. Cancellation leaves the loop and goes on to the closing lines.
                While Not snpResumoDespesaMes.EOF

                    locLinha = VB6Methods.String6(132, " ")

                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' When the printing layer reports a page skip, the summary header is printed
                    ' again before more lines. The same check follows each printed line.
                    If glbSaltouPagina Then
                        CabecalhoResumo()
                    End If
                    ' The first 40 characters of the source name at column 1.
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpResumoDespesaMes!cdFonteRecurso.Value, False, False, 0, ""), 1, 40), 40, "E", 1)

                    If chkDespesaReservada.Value = 0 Then

                        ' Summary balance = SomaOrcamentario − (reserve + blocked), with NULL
                        ' taken as 0. Example: 850 − (30 + 20) = 800, printed at column 113.
                        locSaldoDespesa = If(IsNull(snpResumoDespesaMes!SomaOrcamentario.Value), 0, snpResumoDespesaMes!SomaOrcamentario.Value) - _
                                    (If(IsNull(snpResumoDespesaMes!SomaReserva.Value), 0, snpResumoDespesaMes!SomaReserva.Value) + _
                                    If(IsNull(snpResumoDespesaMes!SomaBloqueado.Value), 0, snpResumoDespesaMes!SomaBloqueado.Value))
                        supMontaLinha(locLinha, VB6Methods.Format6(locSaldoDespesa, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                        supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            CabecalhoResumo()
                        End If

                    Else
                        ' Reserved-mode summary columns: orçamentário at 47, reserve at 69,
                        ' blocked at 91 and balance at 113.
                        supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpResumoDespesaMes!SomaOrcamentario.Value), 0, snpResumoDespesaMes!SomaOrcamentario.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 47)
                        supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpResumoDespesaMes!SomaReserva.Value), 0, snpResumoDespesaMes!SomaReserva.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 69)
                        supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpResumoDespesaMes!SomaBloqueado.Value), 0, snpResumoDespesaMes!SomaBloqueado.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 91)
                        locSaldoDespesa = If(IsNull(snpResumoDespesaMes!SomaOrcamentario.Value), 0, snpResumoDespesaMes!SomaOrcamentario.Value) - _
                                    (If(IsNull(snpResumoDespesaMes!SomaReserva.Value), 0, snpResumoDespesaMes!SomaReserva.Value) + _
                                    If(IsNull(snpResumoDespesaMes!SomaBloqueado.Value), 0, snpResumoDespesaMes!SomaBloqueado.Value))
                        supMontaLinha(locLinha, VB6Methods.Format6(locSaldoDespesa, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                        supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            CabecalhoResumo()
                        End If
                    End If
                    'acumula totais
                    If chkDespesaReservada.Value = 0 Then
                        ' In normal mode only the balance is totalled, kept in locSomaReservaTg.
                        locSomaReservaTg = locSomaReservaTg + locSaldoDespesa

                    Else
                        ' Reserved mode totals all four summary columns.
                        locSomaOrcamentarioTg = locSomaOrcamentarioTg + If(IsNull(snpResumoDespesaMes!SomaOrcamentario.Value), 0, snpResumoDespesaMes!SomaOrcamentario.Value)
                        locSomaReservaG = locSomaReservaG + If(IsNull(snpResumoDespesaMes!SomaReserva.Value), 0, snpResumoDespesaMes!SomaReserva.Value)

                        locSomaBloquadoG = locSomaBloquadoG + If(IsNull(snpResumoDespesaMes!SomaBloqueado.Value), 0, snpResumoDespesaMes!SomaBloqueado.Value)
                        locSomaReservaTg = locSomaReservaTg + locSaldoDespesa
                    End If

                    ' Merges the two recordsets on their source code: it prints application rows
                    ' while their source matches the current source row. At the first mismatch it
                    ' prints a blank line and stops, leaving the application cursor on the first
                    ' row of the next source. This only works while both recordsets stay sorted by
                    ' source.
                    If PorCodigoAplicacao And locCodigoAplicacao = locTodosCodigoAplicacao Then
                        ' verifica se o Sql por codigo de aplicacao esta no EOF
                        Do While Not snpResumoAplicacaoMes.EOF
                            ' Verificando se o codigo da fonte recursos eh o mesmo para a mesma aplicacao
                            If snpResumoDespesaMes!cdFonteRecurso.Value = snpResumoAplicacaoMes!cdFonteRecurso.Value Then

                                ' Cancellation only leaves the application loop here. The outer
                                ' While sees the same flag on its next pass.
                                If glbRelatorioCancelado Then
                                    Exit Do
                                End If

                                If glbSaltouPagina Then
                                    CabecalhoResumo()
                                End If

                                ' A code of 0, an installation without application codes or an
                                ' empty mask gives the plain numeric form. Otherwise
                                ' funEditaCodigoAplicacao applies the mask.
                                If Val(snpResumoAplicacaoMes!cdAplicacao.Value) = 0 Or glbidUtilizaAplicacao = 0 Or Trim(glbMascaraAplicacao) = "" Then
                                    locCodigoAplicacaoFormatado = VB6Methods.Format6(snpResumoAplicacaoMes!cdAplicacao.Value, "#####0", 0, 0)
                                Else
                                    locCodigoAplicacaoFormatado = funEditaCodigoAplicacao(snpResumoAplicacaoMes!cdAplicacao.Value)
                                End If
                                supMontaLinha(locLinha, locCodigoAplicacaoFormatado, VB6Methods.Len6(locCodigoAplicacaoFormatado), "D", 2)

                                ' In reserved mode, codes longer than 8 characters shorten the
                                ' description so it ends at column 40, before the amount column at
                                ' 47. For example, a 10-character code gives a width of 30 − (10 +
                                ' 33 − 41) = 28, starting at column 13.
                                If chkDespesaReservada.Value <> 0 And VB6Methods.Len6(locCodigoAplicacaoFormatado) + 33 > 41 Then
                                    tamanhoDescricao = 30 - (VB6Methods.Len6(locCodigoAplicacaoFormatado) + 33 - 41)
                                Else
                                    tamanhoDescricao = 30
                                End If
                                ' The description starts two blanks after the code, at Len+3. For
                                ' example, a 10-character code at column 2 puts the description at
                                ' column 13.
                                supMontaLinha(locLinha, Mid(funBuscaCodigoAplicacao(snpResumoAplicacaoMes!cdAplicacao.Value, False, 1, 1, 0), 1, tamanhoDescricao), tamanhoDescricao, "E", VB6Methods.Len6(locCodigoAplicacaoFormatado) + 3)

                                If chkDespesaReservada.Value = 0 Then

                                    ' Per-application balance, using the same formula as the
                                    ' source line: orçamentário minus reserve and blocked.
                                    locSaldoDespesa = If(IsNull(snpResumoAplicacaoMes!SomaOrcamentario.Value), 0, snpResumoAplicacaoMes!SomaOrcamentario.Value) - _
                                                (If(IsNull(snpResumoAplicacaoMes!SomaReserva.Value), 0, snpResumoAplicacaoMes!SomaReserva.Value) + _
                                                If(IsNull(snpResumoAplicacaoMes!SomaBloqueado.Value), 0, snpResumoAplicacaoMes!SomaBloqueado.Value))
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSaldoDespesa, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                    supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then
                                        CabecalhoResumo()
                                    End If

                                Else
                                    supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpResumoAplicacaoMes!SomaOrcamentario.Value), 0, snpResumoAplicacaoMes!SomaOrcamentario.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 47)
                                    supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpResumoAplicacaoMes!SomaReserva.Value), 0, snpResumoAplicacaoMes!SomaReserva.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 69)
                                    supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(snpResumoAplicacaoMes!SomaBloqueado.Value), 0, snpResumoAplicacaoMes!SomaBloqueado.Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 91)
                                    locSaldoDespesa = If(IsNull(snpResumoAplicacaoMes!SomaOrcamentario.Value), 0, snpResumoAplicacaoMes!SomaOrcamentario.Value) - _
                                                (If(IsNull(snpResumoAplicacaoMes!SomaReserva.Value), 0, snpResumoAplicacaoMes!SomaReserva.Value) + _
                                                If(IsNull(snpResumoAplicacaoMes!SomaBloqueado.Value), 0, snpResumoAplicacaoMes!SomaBloqueado.Value))
                                    supMontaLinha(locLinha, VB6Methods.Format6(locSaldoDespesa, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                                    supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then
                                        CabecalhoResumo()
                                    End If
                                End If
                                ' Only rows of the current source are consumed. The row that ends
                                ' the inner loop stays for the next source.
                                snpResumoAplicacaoMes.MoveNext()
                            Else
                                ' A blank line separates one source's application lines from the
                                ' next source.
                                locLinha = VB6Methods.String6(132, " ")
                                supImprimeLinha(locLinha, "")
                                Exit Do
                            End If
                        Loop    ' Fim do Laco por codigo de Aplicacao
                    End If

                    ' Code para ler proximo fonte de recursos

                    snpResumoDespesaMes.MoveNext()
                End While

                ' The per-source recordset is closed once every source has been printed.
                snpResumoDespesaMes.Close()

                'Final do Resumo
                If glbLinhasRestantes < 2 Then
                    ' The grand total needs room. With fewer than 2 lines left it goes on a new
                    ' page under a repeated summary header, otherwise a spacer line comes first.
                    supNovaPagina()
                    CabecalhoResumo()
                Else
                    supImprimeLinha(locLinha, "")
                End If

                ' Exibe Totais Gerais
                If chkDespesaReservada.Value = 0 Then
                    ' The summary grand total in normal mode is the sum of the per-source
                    ' balances.
                    supMontaLinha(locLinha, "Total Geral", 11, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaTg, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                    supImprimeLinha(locLinha, "")
                Else
                    supMontaLinha(locLinha, "Total Geral", 11, "D", 1)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaOrcamentarioTg, "#,###,###,###,##0.00", 0, 0), 20, "D", 47)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaG, "#,###,###,###,##0.00", 0, 0), 20, "D", 69)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaBloquadoG, "#,###,###,###,##0.00", 0, 0), 20, "D", 91)
                    supMontaLinha(locLinha, VB6Methods.Format6(locSomaReservaTg, "#,###,###,###,##0.00", 0, 0), 20, "D", 113)
                    supImprimeLinha(locLinha, "")
                End If

            End If

        End If

        ' The first and last day of the chosen month are built from a day-first string. For
        ' example, month "03" gives "01/03/" followed by glbExercicio, and both are passed on as
        ' the report period.
        primeiroDiaMes = fugRetornaPrimeiroDiaMes(VB6Methods.CDate6("01/" & mskDtMes.Text & "/" & glbExercicio))
        ultimoDiaMes = fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & mskDtMes.Text & "/" & glbExercicio))
        ' When no additional information is printed for this report, a closing comment is printed
        ' instead.
        If Not fugImprimeInformacaoAdicionalRelatorio(CShort(locAnoExercicio), loccdRelatorio, 1, primeiroDiaMes, ultimoDiaMes, 0, 0, Nothing, 0, enuOrientacao.Retrato, False, 0, 0, #1/1/1900#) Then
            ImprimeComentarioFinal()
        End If

        ' Footer first, then supFinalizaRelatorio, which closes the report started by
        ' supInicializaRelatorio.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio(Nothing)

        ' The pointer is restored only after the report is finalized.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


End Class

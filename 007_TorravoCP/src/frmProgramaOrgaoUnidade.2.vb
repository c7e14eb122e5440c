' Prints the Anexo 6 expense report as paged text. It walks the snpValores recordset once and
' breaks on órgão, unidade, departamento, função, programa, subprograma, projeto/atividade and
' subprojeto/subatividade. Each row can yield a category detail line and feeds budgeted or
' realized subtotals split into projeto, atividade and, under the complete Portaria 42 layout,
' operações especiais columns. The template, signatories and report initialization must all
' succeed before the Try block starts; from then on the footer and finalization run in Finally.
' Control-break keys and subtotals are form-level fields, so they are set here before the loop
' reads them.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Reads its settings from the form's masked fields, option buttons and checkboxes. In budget
    ''' mode (locPeloOrcamento) it prints the ValorOrcado* columns, otherwise the ValorRealizado*
    ''' columns. With the annual option, budgeted amounts are reduced by matching rows of
    ''' snpDespesaCorrecao, both on the detail line and in every subtotal level.
    ''' </summary>
    Private Sub ImprimeAnexo6()

        ' Set for each row in realized mode; when False the row's detail line is still printed but
        ' its amounts are left out of every realized subtotal and the grand total.
        Dim locImprimeAnexo As Boolean
        ' Grand totals for the whole run. Unlike the form-level órgão, unidade and departamento
        ' subtotals, they are never reset inside the loop and are printed only as the "Total
        ' Geral" line, when the órgão field is 99.
        Dim locTotalRealizadoProjeto, locTotalRealizadoAtividade, locTotalRealizadoOperEsp As Decimal
        Dim locTotalOrcadoProjeto, locTotalOrcadoAtividade, locTotalOrcadoOperEsp As Decimal
        ' Accumulates the report template: header markers first, then table 4 from fugPublicaTB,
        ' before the template is handed to the signatory and initialization calls.
        Dim nmTempArquivoPrincipal As String

        locTotalRealizadoProjeto = 0
        locTotalRealizadoAtividade = 0
        locTotalRealizadoOperEsp = 0

        locTotalOrcadoProjeto = 0
        locTotalOrcadoAtividade = 0
        locTotalOrcadoOperEsp = 0

        nmTempArquivoPrincipal = ""

        Dim locSugestaoNumeroFolha As Integer
        ' The Val of the UG field is passed as the suggested sheet number to both the signatory
        ' routine and the additional-information routine; Val gives 0 for empty or non-numeric
        ' text.
        locSugestaoNumeroFolha = Val(mskcdUG.Text)

        ' Control-break keys start at zero so values from a previous run are cleared; the real
        ' keys are loaded from the first row inside the Try block before the loop compares
        ' anything.
        locOrgao = 0
        locUnidade = 0
        locDepartamento = 0
        locFuncao = 0
        locPrograma = 0
        locSubprograma = 0
        locProjetoAtividade = "0"
        locSubProjetoSubAtividade = "0"

        'Total Órgão
        locTotalOrgaoOrcadoProjeto = 0
        ' These subtotals are form-level fields, not locals, so without this reset a second run on
        ' the same form would start from the previous run's amounts.
        locTotalOrgaoOrcadoAtividade = 0
        locTotalOrgaoOrcadoOperEsp = 0

        locTotalOrgaoRealizadoProjeto = 0
        locTotalOrgaoRealizadoAtividade = 0
        locTotalOrgaoRealizadoOperEsp = 0

        'Total Unidade
        locTotalUnidadeOrcadoProjeto = 0
        locTotalUnidadeOrcadoAtividade = 0
        locTotalUnidadeOrcadoOperEsp = 0

        locTotalUnidadeRealizadoProjeto = 0
        locTotalUnidadeRealizadoAtividade = 0
        locTotalUnidadeRealizadoOperEsp = 0

        'Total Departamento
        locTotalDeptoOrcadoProjeto = 0
        locTotalDeptoOrcadoAtividade = 0
        locTotalDeptoOrcadoOperEsp = 0

        locTotalDeptoRealizadoProjeto = 0
        locTotalDeptoRealizadoAtividade = 0
        locTotalDeptoRealizadoOperEsp = 0

        locDeletarNivel = True
        locDeletarNivelTotal = True
        ' Builds the period heading. In budget mode, Periodo gives "<initial month> a <final
        ' month> de <ano>" and any other option gives "Exercício de <ano>". Otherwise a single
        ' month gives "<month> de <ano>", and the ranges 1–3, 4–6, 7–9, 10–12 and 1–12 replace the
        ' range text with a quarter or full-year label. For example, months 4 and 6 become "2º
        ' Trimestre de <ano>", while months 2 and 5 keep the "a" form.
        If locPeloOrcamento Then
            If locOpcao = enuTipoRelatorio.Periodo Then
                locExercicio = Trim$(funMesExtenso(Val(mskdtMesInicial.Text))) & " a " & Trim$(funMesExtenso(Val(mskDtMesFinal.Text))) & " de " & locAnoMvto & ""
            Else
                locExercicio = "Exercício de " & locAnoMvto & ""
            End If
        ElseIf Val(mskdtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
            locExercicio = Trim$(funMesExtenso(Val(mskDtMesFinal.Text))) & " de " & locAnoMvto & ""
        Else
            locExercicio = Trim$(funMesExtenso(Val(mskdtMesInicial.Text))) & " a " & Trim$(funMesExtenso(Val(mskDtMesFinal.Text))) & " de " & locAnoMvto & ""
            ' The generic range text is built first and each check below overwrites it only on an
            ' exact match of both months. No quarter matches 1 to 12, so at most one label
            ' applies.
            If Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then
                locExercicio = "1º Trimestre de " & locAnoMvto & ""
            End If
            If Val(mskdtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then
                locExercicio = "2º Trimestre de " & locAnoMvto & ""
            End If
            If Val(mskdtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then
                locExercicio = "3º Trimestre de " & locAnoMvto & ""
            End If
            If Val(mskdtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then
                locExercicio = "4º Trimestre de " & locAnoMvto & ""
            End If
            If Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
                locExercicio = "Exercício de " & locAnoMvto & ""
            End If
        End If
        ' The suffix is appended in every mode. For example, "1º Trimestre de <ano>" becomes "1º
        ' Trimestre de <ano> - Anexo 6, da Lei 4.320/64".
        locExercicio = Trim$(locExercicio) & " - Anexo 6, da Lei 4.320/64"
        ' 11 is the VB6 hourglass pointer; the two early exits below reset it to 0 themselves
        ' before leaving.
        VisualBasic6_Support.Screen6.MousePointer = 11

        Dim locInicio As Date
        Dim locFinal As Date

        'Obtém o período da impressão
        If optOpcaoRelatorio(0).Value Then
            locInicio = CDate6("01/01/" & glbExercicio)
            locFinal = CDate6("31/12/" & glbExercicio)
        Else
            locInicio = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
            locFinal = fugRetornaUltimoDiaMes("01/" & mskDtMesFinal.Text & "/" & glbExercicio)
        End If

        'Obtém o TEMPLATE do arquivo que será gerado para impressão ...
        nmTempArquivoPrincipal = "<@ " & glbnmEstado & "@>" & _
                                 "<@ " & glbnmPrefeitura & "@>" & _
                                 "<@ " & locExercicio & "@>" & _
                                 "<PAG:" & Format6(Val(mskNrPaginaInicial.Text), "000000") & ">" & _
                                 "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
                                 "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
                                 "<1/6>" & _
                                 If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        'Necessário adicionar os Templates das demais tabelas, que são impressas neste relatório ...

        'TABELA 4. Vínculo para o período: DETALHAMENTO POR CLASSIFICAÇÃO D AFUNÇÃO E SUBFUNÇÃO ...
        nmTempArquivoPrincipal = fugPublicaTB(nmTempArquivoPrincipal, glbExercicio, 4, 6, 5, locInicio, locFinal, mskcdUG.Text)

        ' Both setup calls come before the Try. When either returns False the method leaves
        ' without ImprimeRodapeRelatorioRel or supFinalizaRelatorio running; only the mouse
        ' pointer is restored.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locSugestaoNumeroFolha, enuTipoSaidaRelatorio.enuTexto, nmTempArquivoPrincipal) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        If supInicializaRelatorio(loccdRelatorio, nmTempArquivoPrincipal) = False Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' From here on, the Finally block runs the footer and finalization even if the user
        ' cancels or an exception escapes the loop.
        Try
            ' Every printed line is a 132-character blank buffer that supMontaLinha fills column
            ' by column. It is reset at the top of each loop pass so text from the previous row
            ' never leaks into the next one.
            locLinha = String6(132, " ")

            ' Primes every control-break key from the first row so the loop does not treat that
            ' row as a break. Keys are concatenated text: with cdDestino "1", cdProjetoAtividade 5
            ' and cdSubprojetoSubatividade 12, the projeto/atividade key is "15" and the
            ' subprojeto key is "1005012", with both codes padded to three digits.
            locSubprograma = snpValores("cdSubprograma").Value
            locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
            locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
            locPrograma = snpValores("cdPrograma").Value
            locFuncao = snpValores("cdFuncao").Value
            locOrgao = snpValores("cdOrgao").Value
            ' Unidade is tracked only when the unit field is not the text "0", and departamento
            ' only when the department field's Val is nonzero. Otherwise those keys stay 0 from
            ' the reset above and their break tests never fire.
            If mskCdUnidade.Text <> "0" Then
                locUnidade = snpValores("cdUnidade").Value
            End If
            If Val(mskcdDepartamento.Text) Then
                locDepartamento = snpValores("cdDepartamento").Value
            End If
            ' Prints the first header and calls the Totaliza routines from função downward.
            ' TotalizaSubProjetoSubAtividade runs only for rows whose subprojeto/subatividade code
            ' is nonzero, and every break below repeats this rule.
            ImprimeCabecalho()
            TotalizaFuncao()
            TotalizaPrograma()
            TotalizaSubprograma()
            TotalizaProjetoAtividade()
            If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
            ' Records the starting funcional so the first objective comparison inside the loop has
            ' a baseline.
            MontaFuncionalAnterior()
            Do While Not snpValores.EOF
                locLinha = String6(132, " ")
                ' Cancellation is checked once per row, before any output. Leaving the loop this
                ' way still falls through to the closing totals and then to Finally.
                If glbRelatorioCancelado Then Exit Do
                ' glbSaltouPagina is rechecked after each print in the loop, and the header is
                ' reprinted whenever the last print moved to a new page.
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If

                ' Objectives are listed only when both the objective and category checkboxes are
                ' ticked. ListaObjetivo fires when the funcional built from the current row
                ' differs from the saved one, and the saved baseline then moves to the new
                ' funcional.
                If chkListaObjetivo.Value = CheckBoxConstants.vbChecked And chkListaCategoria.Value = CheckBoxConstants.vbChecked Then
                    MontaFuncional()
                    If locFuncional <> locFuncionalAnterior Then
                        ListaObjetivo()
                        MontaFuncionalAnterior()
                    End If
                End If

                ' The órgão break is the highest level. The department total (when departments are
                ' used and selected) and the órgão total are printed for the group that just
                ' ended, then a new page starts and every lower key is re-primed from the current
                ' row. Because the lower keys now match, the unidade, departamento, função and
                ' later tests in this same pass do not fire again.
                If locOrgao <> snpValores("cdOrgao").Value Then
                    If glbUsaDepartamento And locDepartamento > 0 AndAlso Val(mskcdDepartamento.Text) <> 0 Then
                        ListaTotalDepartamento()
                        supImprimeLinha(locLinha)
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If
                    End If
                    ListaTotalOrgao()
                    locOrgao = snpValores("cdOrgao").Value
                    If mskCdUnidade.Text <> "0" Then
                        locUnidade = snpValores("cdUnidade").Value
                    End If
                    If Val(mskcdDepartamento.Text) Then
                        locDepartamento = snpValores("cdDepartamento").Value
                    End If
                    locOrgao = snpValores("cdOrgao").Value
                    supNovaPagina()
                    ImprimeCabecalho()
                    TotalizaFuncao()
                    TotalizaPrograma()
                    TotalizaSubprograma()
                    TotalizaProjetoAtividade()
                    If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
                    locSubprograma = snpValores("cdSubprograma").Value
                    locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
                    locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                    locPrograma = snpValores("cdPrograma").Value
                    locFuncao = snpValores("cdFuncao").Value
                End If

                ' The unidade break applies only when the unit field's Val is nonzero. It prints a
                ' blank line, the pending department total and the unit total, then starts a new
                ' page and re-primes every key below órgão from the current row.
                If Val(mskCdUnidade.Text) Then
                    If locUnidade <> snpValores("cdUnidade").Value Then
                        supImprimeLinha(locLinha)
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If
                        If glbUsaDepartamento And locDepartamento > 0 AndAlso Val(mskcdDepartamento.Text) <> 0 Then
                            ListaTotalDepartamento()
                            supImprimeLinha(locLinha)
                            If glbSaltouPagina Then
                                ImprimeCabecalho()
                            End If
                        End If
                        ListaTotalUnidade()
                        supNovaPagina()
                        locUnidade = snpValores("cdUnidade").Value
                        If Val(mskcdDepartamento.Text) Then
                            locDepartamento = snpValores("cdDepartamento").Value
                        End If
                        ImprimeCabecalho()
                        TotalizaFuncao()
                        TotalizaPrograma()
                        TotalizaSubprograma()
                        TotalizaProjetoAtividade()
                        If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
                        locSubprograma = snpValores("cdSubprograma").Value
                        locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
                        locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                        locPrograma = snpValores("cdPrograma").Value
                        locFuncao = snpValores("cdFuncao").Value
                        locUnidade = snpValores("cdUnidade").Value
                    End If
                End If


                ' The departamento break comes after the unit test, so a unit change closes the
                ' department first and re-primes locDepartamento, which leaves this test false in
                ' the same pass.
                If glbUsaDepartamento And locDepartamento > 0 AndAlso Val(mskcdDepartamento.Text) <> 0 Then
                    If locDepartamento <> snpValores("cdDepartamento").Value Then
                        supImprimeLinha(locLinha)
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If
                        ListaTotalDepartamento()
                        supNovaPagina()
                        locDepartamento = snpValores("cdDepartamento").Value
                        ImprimeCabecalho()
                        TotalizaFuncao()
                        TotalizaPrograma()
                        TotalizaSubprograma()
                        TotalizaProjetoAtividade()
                        If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
                        locSubprograma = snpValores("cdSubprograma").Value
                        locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
                        locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                        locPrograma = snpValores("cdPrograma").Value
                        locFuncao = snpValores("cdFuncao").Value
                        locUnidade = snpValores("cdUnidade").Value
                    End If
                End If

                ' The função, programa, subprograma, projeto/atividade and subprojeto/subatividade
                ' breaks print no totals. Each calls the Totaliza routines from its own level
                ' downward and re-primes the keys below it, so a single change at função runs the
                ' whole chain only once.
                If locFuncao <> snpValores("cdFuncao").Value Then
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    TotalizaFuncao()
                    TotalizaPrograma()
                    TotalizaSubprograma()
                    TotalizaProjetoAtividade()
                    If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
                    locSubprograma = snpValores("cdSubprograma").Value
                    locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
                    locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                    locPrograma = snpValores("cdPrograma").Value
                    locFuncao = snpValores("cdFuncao").Value
                End If

                If locPrograma <> snpValores("cdPrograma").Value Then
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    TotalizaPrograma()
                    TotalizaSubprograma()
                    TotalizaProjetoAtividade()
                    If snpValores("cdSubprojetoSubatividade").Value <> 0 Then
                        TotalizaSubProjetoSubAtividade()
                    End If
                    locSubprograma = snpValores("cdSubprograma").Value
                    locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
                    locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                    locPrograma = snpValores("cdPrograma").Value
                End If

                If locSubprograma <> snpValores("cdSubprograma").Value Then
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    TotalizaSubprograma()
                    TotalizaProjetoAtividade()
                    If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
                    locSubprograma = snpValores("cdSubprograma").Value
                    locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
                    locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                End If

                ' The test rebuilds the key exactly as it was stored. Changing the concatenation
                ' or the padding in one place but not in the others would make every row look like
                ' a break.
                If locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value Then
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    TotalizaProjetoAtividade()
                    If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
                    locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value
                    locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                End If

                If locSubProjetoSubAtividade <> snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000") Then
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    ' The subprojeto/subatividade key can change while the projeto key stays the
                    ' same. Rows whose code is zero only update the key and call no Totaliza
                    ' routine.
                    If snpValores("cdSubprojetoSubatividade").Value <> 0 Then TotalizaSubProjetoSubAtividade()
                    locSubProjetoSubAtividade = snpValores("cdDestino").Value & Format6(snpValores("cdProjetoAtividade").Value, "000") & Format6(snpValores("cdSubprojetoSubatividade").Value, "000")
                End If

                ' One detail line per row, only when categories are listed. The natureza code goes
                ' in an 18-wide field and the description in 40 columns starting at 23, cut to 40
                ' characters under the complete Portaria 42 layout. Zero amounts leave their
                ' column blank.
                If chkListaCategoria.Value = CheckBoxConstants.vbChecked Then

                    locCategoria = snpValores("cdNaturezaDespesa").Value
                    supMontaLinha(locLinha, locCategoria, 18, "E")
                    If glbPortaria42 = enuPortaria42.Completa Then
                        supMontaLinha(locLinha, Strings.Left(snpValores("dsNaturezaDespesa").Value, 40), 40, "E", 23)
                    Else
                        supMontaLinha(locLinha, snpValores("dsNaturezaDespesa").Value, 40, "E", 23)
                    End If
                    ' In budget mode, annual reports net the row's projeto and atividade amounts
                    ' against the current correction row. VerificaCorrecao sets locTemCorrecao,
                    ' but the correction cursor does not move here; it advances only at the
                    ' subtotal step below, after VerificaCorrecao runs again for this row.
                    If locPeloOrcamento Then
                        ' Null database values become 0 throughout, so a missing amount never
                        ' reaches the arithmetic or the formatting.
                        locVlOrcadoProjeto = If(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                        locVlOrcadoAtividade = If(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                        If locOpcao = enuTipoRelatorio.Anual Then
                            locTemCorrecao = 0
                            If Not snpDespesaCorrecao.EOF Then
                                VerificaCorrecao()
                                If locTemCorrecao Then
                                    locVlOrcadoProjeto = locVlOrcadoProjeto - If(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                                    locVlOrcadoAtividade = locVlOrcadoAtividade - If(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                                End If
                            End If
                        End If

                        ' The complete layout uses four columns, 17/17/17/19 wide, at 63, 80, 97
                        ' and 114, each starting where the previous one ends, so the total ends at
                        ' column 132. For example, projeto 1000 and atividade 500 with no
                        ' operações especiais fill 63 and 80, leave 97 blank and show 1500 at 114.
                        If glbPortaria42 = enuPortaria42.Completa Then
                            locVlOrcadoOperEsp = If(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                            If locTemCorrecao Then
                                locVlOrcadoOperEsp = locVlOrcadoOperEsp - If(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                            End If
                            If locVlOrcadoProjeto <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlOrcadoProjeto, "######,###,##0.00"), 17, "D", 63)
                            End If
                            If locVlOrcadoAtividade <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlOrcadoAtividade, "######,###,##0.00"), 17, "D", 80)
                            End If
                            If locVlOrcadoOperEsp <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlOrcadoOperEsp, "######,###,##0.00"), 17, "D", 97)
                            End If
                            If locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp, "####,###,###,##0.00"), 19, "D", 114)
                            End If
                        Else
                            ' The other layout drops operações especiais and uses three 21-wide
                            ' columns at 70, 91 and 112. They are also contiguous: 112 plus 21
                            ' again ends at column 132.
                            If locVlOrcadoProjeto <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlOrcadoProjeto, "##,###,###,###,##0.00"), 21, "D", 70) 'ORÇADO PROJETO
                            End If
                            If locVlOrcadoAtividade <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlOrcadoAtividade, "##,###,###,###,##0.00"), 21, "D", 91) 'ORÇADO ATIVIDADE
                            End If
                            If locVlOrcadoAtividade + locVlOrcadoProjeto <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlOrcadoAtividade + locVlOrcadoProjeto, "##,###,###,###,##0.00"), 21, "D", 112) 'TOTAL ORCADO
                            End If
                        End If
                    Else
                        ' Realized mode uses the same two column layouts with the ValorRealizado*
                        ' fields and has no correction step.
                        locVlRealizadoProjeto = If(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                        locVlRealizadoAtividade = If(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                        If glbPortaria42 = enuPortaria42.Completa Then
                            locVlRealizadoOperEsp = If(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                            If locVlRealizadoProjeto <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlRealizadoProjeto, "######,###,##0.00"), 17, "D", 63)
                            End If
                            If locVlRealizadoAtividade <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlRealizadoAtividade, "######,###,##0.00"), 17, "D", 80)
                            End If
                            If locVlRealizadoOperEsp <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlRealizadoOperEsp, "######,###,##0.00"), 17, "D", 97)
                            End If
                            If locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp, "####,###,###,##0.00"), 19, "D", 114)
                            End If
                        Else
                            If locVlRealizadoProjeto <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlRealizadoProjeto, "##,###,###,###,##0.00"), 21, "D", 70)
                            End If
                            If locVlRealizadoAtividade <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlRealizadoAtividade, "##,###,###,###,##0.00"), 21, "D", 91)
                            End If
                            If locVlRealizadoAtividade + locVlRealizadoProjeto <> 0 Then
                                supMontaLinha(locLinha, Format6(locVlRealizadoAtividade + locVlRealizadoProjeto, "##,###,###,###,##0.00"), 21, "D", 112)
                            End If
                        End If
                    End If
                    ' The line is printed whether or not any amount was placed, so a category
                    ' whose values are all zero still shows its code and description.
                    supImprimeLinha(locLinha)
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                End If

                ' Subtotals add the raw row amounts, not the netted detail values. In annual
                ' budget mode the correction amounts are then subtracted from each level, which
                ' gives the same net result. Department subtotals accumulate whenever
                ' locDepartamento is positive, whatever glbUsaDepartamento says.
                If locPeloOrcamento Then
                    If locDepartamento > 0 Then
                        locTotalDeptoOrcadoProjeto += If(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                        locTotalDeptoOrcadoAtividade += If(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                        If glbPortaria42 = enuPortaria42.Completa Then
                            locTotalDeptoOrcadoOperEsp += If(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                        End If
                    End If
                    locTotalUnidadeOrcadoProjeto += If(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                    locTotalUnidadeOrcadoAtividade += If(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                    If glbPortaria42 = enuPortaria42.Completa Then
                        locTotalUnidadeOrcadoOperEsp += If(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                    End If
                    locTotalOrgaoOrcadoProjeto += If(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                    locTotalOrgaoOrcadoAtividade += If(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                    If glbPortaria42 = enuPortaria42.Completa Then
                        locTotalOrgaoOrcadoOperEsp += If(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                    End If
                    locTotalOrcadoProjeto += If(IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                    locTotalOrcadoAtividade += If(IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                    If glbPortaria42 = enuPortaria42.Completa Then
                        locTotalOrcadoOperEsp += If(IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                    End If
                    ' Correction step for annual budget reports. MoveNext on snpDespesaCorrecao
                    ' runs only when VerificaCorrecao reports a match, so a correction row stays
                    ' current until some value row matches it.
                    If locOpcao = enuTipoRelatorio.Anual Then
                        locTemCorrecao = 0
                        If Not snpDespesaCorrecao.EOF Then
                            VerificaCorrecao()
                            If locTemCorrecao Then
                                If locDepartamento > 0 Then
                                    locTotalDeptoOrcadoProjeto -= If(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                                    locTotalDeptoOrcadoAtividade -= If(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                                    If glbPortaria42 = enuPortaria42.Completa Then
                                        locTotalDeptoOrcadoOperEsp -= If(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                                    End If
                                End If
                                locTotalUnidadeOrcadoProjeto -= If(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                                locTotalUnidadeOrcadoAtividade -= If(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                                If glbPortaria42 = enuPortaria42.Completa Then
                                    locTotalUnidadeOrcadoOperEsp -= If(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                                End If
                                locTotalOrgaoOrcadoProjeto -= If(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                                locTotalOrgaoOrcadoAtividade -= If(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                                If glbPortaria42 = enuPortaria42.Completa Then
                                    locTotalOrgaoOrcadoOperEsp -= If(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                                End If
                                locTotalOrcadoProjeto -= If(IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                                locTotalOrcadoAtividade -= If(IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                                If glbPortaria42 = enuPortaria42.Completa Then
                                    locTotalOrcadoOperEsp -= If(IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                                End If
                                snpDespesaCorrecao.MoveNext()
                            End If
                        End If
                    End If
                Else
                    ' In realized mode, when categories are listed and option 2 is chosen,
                    ' funCarregarNiveis decides whether this row enters the totals; in every other
                    ' case the row always does.
                    locImprimeAnexo = True
                    If chkListaCategoria.Value = CheckBoxConstants.vbChecked And optOpcaoRelatorio(2).Value Then
                        locImprimeAnexo = funCarregarNiveis(clsNivelCategoriaTotal)
                    End If
                    If locImprimeAnexo Then
                        If locDepartamento > 0 Then
                            locTotalDeptoRealizadoProjeto += If(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                            locTotalDeptoRealizadoAtividade += If(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                            If glbPortaria42 = enuPortaria42.Completa Then
                                locTotalDeptoRealizadoOperEsp += If(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                            End If
                        End If
                        locTotalUnidadeRealizadoProjeto += If(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                        locTotalUnidadeRealizadoAtividade += If(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                        If glbPortaria42 = enuPortaria42.Completa Then
                            locTotalUnidadeRealizadoOperEsp += If(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                        End If
                        locTotalOrgaoRealizadoProjeto += If(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                        locTotalOrgaoRealizadoAtividade += If(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                        If glbPortaria42 = enuPortaria42.Completa Then
                            locTotalOrgaoRealizadoOperEsp += If(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                        End If
                        locTotalRealizadoProjeto += If(IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                        locTotalRealizadoAtividade += If(IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                        If glbPortaria42 = enuPortaria42.Completa Then
                            locTotalRealizadoOperEsp += If(IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                        End If
                    End If
                End If
                ' The value cursor advances last, after all breaks, printing and accumulation for
                ' the row are done.
                snpValores.MoveNext()
            Loop

            ' Flushes the objective listing for the last funcional group, which no break inside
            ' the loop can trigger.
            If chkListaObjetivo.Value = CheckBoxConstants.vbChecked And chkListaCategoria.Value = CheckBoxConstants.vbChecked Then
                ListaObjetivo()
            End If

            ' Closes the final department with a blank line, its total and another blank line,
            ' under the same conditions as the department break inside the loop.
            If glbUsaDepartamento And locDepartamento > 0 AndAlso Val(mskcdDepartamento.Text) <> 0 Then
                supImprimeLinha(locLinha)
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                ListaTotalDepartamento()
                supImprimeLinha(locLinha)
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
            End If

            ' The last órgão total is always printed, including when the loop ended through
            ' cancellation.
            ListaTotalOrgao()

            ' The grand total line is printed only when the órgão field is 99. With more than one
            ' line left on the page, a blank line precedes it; otherwise it starts a new page
            ' under a fresh header. Its columns and formats repeat the detail line's layout for
            ' the active mode.
            If Val(mskcdOrgao.Text) = 99 Then
                If glbLinhasRestantes > 1 Then
                    locLinha = String6(132, " ")
                    supImprimeLinha(locLinha)
                Else
                    supNovaPagina()
                    ImprimeCabecalho()
                End If

                supMontaLinha(locLinha, "Total Geral ............................", 40, "E", 23)
                If locPeloOrcamento Then
                    If glbPortaria42 = enuPortaria42.Completa Then
                        If locTotalOrcadoProjeto <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalOrcadoProjeto, "######,###,##0.00"), 17, "D", 63)
                        End If
                        If locTotalOrcadoAtividade <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalOrcadoAtividade, "######,###,##0.00"), 17, "D", 80)
                        End If
                        If locTotalOrcadoOperEsp <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalOrcadoOperEsp, "######,###,##0.00"), 17, "D", 97)
                        End If
                        If locTotalOrcadoAtividade + locTotalOrcadoProjeto + locTotalOrcadoOperEsp <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalOrcadoAtividade + locTotalOrcadoProjeto + locTotalOrcadoOperEsp, "####,###,###,##0.00"), 19, "D", 114)
                        End If
                    Else
                        If locTotalOrcadoProjeto <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalOrcadoProjeto, "##,###,###,###,##0.00"), 21, "D", 70)
                        End If
                        If locTotalOrcadoAtividade <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalOrcadoAtividade, "##,###,###,###,##0.00"), 21, "D", 91)
                        End If
                        If locTotalOrcadoAtividade + locTotalOrcadoProjeto <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalOrcadoAtividade + locTotalOrcadoProjeto, "##,###,###,###,##0.00"), 21, "D", 112)
                        End If
                    End If
                Else
                    If glbPortaria42 = enuPortaria42.Completa Then
                        If locTotalRealizadoProjeto <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalRealizadoProjeto, "######,###,##0.00"), 17, "D", 63)
                        End If
                        If locTotalRealizadoAtividade <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalRealizadoAtividade, "######,###,##0.00"), 17, "D", 80)
                        End If
                        If locTotalRealizadoOperEsp <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalRealizadoOperEsp, "######,###,##0.00"), 17, "D", 97)
                        End If
                        If locTotalRealizadoAtividade + locTotalRealizadoProjeto + locTotalRealizadoOperEsp <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalRealizadoAtividade + locTotalRealizadoProjeto + locTotalRealizadoOperEsp, "####,###,###,##0.00"), 19, "D", 114)
                        End If
                    Else
                        If locTotalRealizadoProjeto <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalRealizadoProjeto, "##,###,###,###,##0.00"), 21, "D", 70)
                        End If
                        If locTotalRealizadoAtividade <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalRealizadoAtividade, "##,###,###,###,##0.00"), 21, "D", 91)
                        End If
                        If locTotalRealizadoAtividade + locTotalRealizadoProjeto <> 0 Then
                            supMontaLinha(locLinha, Format6(locTotalRealizadoAtividade + locTotalRealizadoProjeto, "##,###,###,###,##0.00"), 21, "D", 112)
                        End If
                    End If
                End If
                supImprimeLinha(locLinha)
            End If

            'Verifica se foi solicitada alguma informação adicional para o relatório

            Dim periodoInicial As Date
            ' The period is recomputed with the same rule used at the start of the method and
            ' passed to fugImprimeInformacaoAdicionalRelatorio. ImprimeComentarioFinal runs only
            ' when that call returns False.
            Dim periodoFinal As Date

            'Obtém o período da impressão
            If optOpcaoRelatorio(0).Value Then
                periodoInicial = CDate6("01/01/" & glbExercicio)
                periodoFinal = CDate6("31/12/" & glbExercicio)
            Else
                periodoInicial = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
                periodoFinal = fugRetornaUltimoDiaMes("01/" & mskDtMesFinal.Text & "/" & glbExercicio)
            End If

            If Not fugImprimeInformacaoAdicionalRelatorio(locSugestaoNumeroFolha,
                                                          Me.loccdRelatorio,
                                                          enuTipoSaidaRelatorio.enuTexto,
                                                          periodoInicial, periodoFinal) Then
                ImprimeComentarioFinal()
            End If

        Finally
            ' Runs after normal completion, cancellation or an exception, but only because
            ' initialization succeeded before the Try. The footer is printed first, then
            ' supFinalizaRelatorio is called.
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio()
        End Try
    End Sub
End Class

' Prints the Anexo 11 (Lei 4.320/64) expense comparison as a text report. It walks two recordsets
' in step: snpOrgao, and snpValores, whose rows carry the program-of-work keys, the category
' levels and the amounts. As órgão, unidade, departamento, função, programa, subprograma or
' projeto/atividade change, it prints subtotals and a heading category found in snpCategoria, then
' prints one detail line per category. Rows that follow with a secondary expense code are folded
' into that line's realized amount. All break keys and accumulators are form-level fields shared
' with the funTotaliza*, funLista* and print helpers, so they are reset at the start and re-read
' at each break.
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Builds the period label and page header, publishes the signatories and starts the report,
    ''' then runs the control-break loop until snpOrgao is exhausted, the user cancels or a category
    ''' lookup fails. It ends with the grand total, the additional information or closing comment,
    ''' and the footer.
    ''' </summary>
    Private Sub funImprimeAnexo11()
        Dim locCodigoUg As Integer
        Dim DataInicio As DateTime, DataFim As DateTime
        ' Val yields 0 for empty or non-numeric text, so a blank UG field passes code 0 to the
        ' signatory and additional-information calls.
        locCodigoUg = Val(mskcdUG.Text)
        ' These accumulators are form fields that the total and listing helpers also read and
        ' write, so they are zeroed here to keep amounts from a previous run out of this one.
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0
        locVlOrcadoSubNivel = 0
        locVlEspecialSubNivel = 0
        locVlRealizadoSubNivel = 0
        locTotalOrcadoOrgao = 0
        locTotalEspecialOrgao = 0
        locTotalRealizadoOrgao = 0
        locTotalOrcadoUnidade = 0
        locTotalEspecialUnidade = 0
        locTotalRealizadoUnidade = 0
        locTotalOrcadoDepartamento = 0
        locTotalEspecialDepartamento = 0
        locTotalRealizadoDepartamento = 0
        locTotalGeralOrcado = 0
        locTotalGeralEspecial = 0
        locTotalGeralRealizado = 0
        ' Break keys start at 0 (projeto/atividade at the text "0"), so the first snpOrgao row
        ' always enters the órgão break and loads real keys before any comparison.
        locOrgao = 0
        locUnidade = 0
        locDepartamento = 0
        locFuncao = 0
        locPrograma = 0
        locSubprograma = 0
        locProjetoAtividade = "0"
        locTemSubNiveis = 0
        locImprimiuLinhaDetalhe = 0
        locSnapShotValoresAberto = 0

        ' Default label names the month range. The exact pairs below replace it: 4 and 6 give "2º
        ' Trimestre de " plus the year, and 1 and 12 give the whole exercise. The comparisons are
        ' on text, so "04" would not match "4".
        locExercicio.Value = "Meses " & mskdtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & locAnoMvto

        If mskdtMesInicial.Text = "1" And mskDtMesFinal.Text = "3" Then
            locExercicio.Value = "1º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "4" And mskDtMesFinal.Text = "6" Then
            locExercicio.Value = "2º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "7" And mskDtMesFinal.Text = "9" Then
            locExercicio.Value = "3º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "10" And mskDtMesFinal.Text = "12" Then
            locExercicio.Value = "4º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "1" And mskDtMesFinal.Text = "12" Then
            locExercicio.Value = "Exercício de " & locAnoMvto
        End If

        ' The legal annex reference is appended whichever label was chosen.
        locExercicio.Value = Trim(locExercicio.Value) & " - Anexo 11, da Lei 4.320/64"

        ' The early exits below set the pointer back to default before leaving.
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' The period dates use glbExercicio, while the label above uses locAnoMvto. The start is
        ' day 1 of the first month, built as day/month/year text. The end is the last day of the
        ' final month.
        DataInicio = CDate6("01" & "/" & mskdtMesInicial.Text & "/" & glbExercicio)
        DataFim = fugRetornaUltimoDiaMes(CDate("01" & "/" & mskDtMesFinal.Text & "/" & glbExercicio))
        ' Header tags: the starting page padded to six digits (page 5 becomes "000005"), the top
        ' and left margins padded to two digits, and "<SR>" only when the configuration's
        ' ImprimeRodape is "N".
        Dim locCabecalhoRelatorio As String = "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@><@ " & locExercicio.Value & "@>" &
                                            "<PAG:" & Format6(Val(mskNrPaginaInicial.Text), "000000") & ">" &
                                            "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" &
                                            "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
                                            "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        ' The header is replaced by whatever fugPublicaTB returns for this exercise, period and
        ' UG.
        locCabecalhoRelatorio = fugPublicaTB(locCabecalhoRelatorio, glbExercicio, 4, 6, 10, DataInicio, DataFim, mskcdUG.Text)
        ' If publishing the signatories fails, the routine stops before the report is opened, so
        ' there is nothing to finalize.
        If FugPublicarAssinantesRelatorio(loccdRelatorio, locCodigoUg, enuTipoSaidaRelatorio.enuTexto, locCabecalhoRelatorio) = False Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Initialization failure also aborts here without calling supFinalizaRelatorio.
        If supInicializaRelatorio(loccdRelatorio, locCabecalhoRelatorio) = False Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' From here on, any runtime error jumps to trataerro, which shows the message and still
        ' prints the footer and finalizes the report.
        On Error GoTo trataerro
        ' Scans locCategoria from character 12 back to 1 for the last character that is not "0".
        ' For "123400000000", locNivel ends at 4. If every character is "0", the loop runs out and
        ' leaves locNivel at 0. The value 4 is tested below.
        For locNivel = 12 To 1 Step -1
            If Mid(locCategoria, locNivel, 1) <> "0" Then
                Exit For
            End If
        Next locNivel
        locNivelSav = locNivel
        locCategoriaSav = locCategoria
        ' snpOrgao advances only when snpValores has reached EOF, so all value rows are consumed
        ' on one órgão pass before the next órgão row is taken.
        Do While Not snpOrgao.EOF
            ' A cancel request leaves the loop but still goes through the grand total and the
            ' finalization below.
            If glbRelatorioCancelado Then Exit Do
            If glbSaltouPagina Then Call funImprimeCabecalho()
            ' locTipo1 is -1 for ordinary rows and 0 while a secondary-expense row is current.
            locTipo1 = -1

            ' Sub-level accumulators are cleared on every pass, not only at breaks.
            locVlOrcadoSubNivel = 0
            locVlEspecialSubNivel = 0
            locVlRealizadoSubNivel = 0
            ' Órgão break. The previous órgão's total and a new page are printed only when
            ' locOrgao is above 0, which skips the first pass.
            If locOrgao <> snpOrgao.Fields.Item("cdOrgao").Value Then
                If locOrgao > 0 Then
                    Call funListaTotalOrgao()
                    Call supNovaPagina()
                    Call funImprimeCabecalho()
                End If
                ' Each break calls the totalize helpers for its own level and every level beneath
                ' it, always from outer to inner, as the later breaks also do.
                Call funTotalizaOrgao()
                Call funTotalizaUnidade()
                ' Department totalizing needs the department option, a current value row and a
                ' department code above 0.
                If glbUsaDepartamento Then
                    If Not snpValores.EOF Then
                        If snpValores.Fields.Item("cdDepartamento").Value > 0 Then
                            Call funTotalizaDepartamento()
                        End If
                    End If
                End If
                Call funTotalizaFuncao()
                Call funTotalizaPrograma()
                Call funTotalizaSubPrograma()
                Call funTotalizaProjetoAtividade()
                ' The new row's keys become the comparison base for the breaks below. Because
                ' every level is loaded here, none of them fires again on this pass. locOrgao
                ' comes from snpOrgao, not snpValores.
                If Not snpValores.EOF Then
                    locSubprograma = snpValores.Fields.Item("cdSubprograma").Value
                    ' The projeto/atividade key is the text concatenation of destino,
                    ' projeto/atividade and subprojeto/subatividade, and it is compared the same
                    ' way below.
                    locProjetoAtividade = snpValores.Fields.Item("cdDestino").Value & _
                                        snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value
                    locPrograma = snpValores.Fields.Item("cdPrograma").Value
                    locFuncao = snpValores.Fields.Item("cdFuncao").Value
                    locDepartamento = snpValores.Fields.Item("cdDepartamento").Value
                    locUnidade = snpValores.Fields.Item("cdUnidade").Value
                    locOrgao = snpOrgao.Fields.Item("cdOrgao").Value
                    locQuebrouProgramaTrabalho = True
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call funImprimeCabecalho()

                End If
                ' Positions snpCategoria on the heading for the row's first level. It matches a
                ' category whose level 1 equals Nivel1 and whose levels 2–8 are all 0. It also
                ' matches, when Nivel1 is 7 or 9, a category with level 1 and level 2 both equal
                ' to that digit. And binds tighter than OrElse, so these are three separate
                ' alternatives. With no match, the cursor stays at EOF.
                If Not snpValores.EOF Then
                    snpCategoria.MoveFirst()
                    Do While Not snpCategoria.EOF
                        If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                            snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel3").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel4").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel5").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel6").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel7").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel8").Value = 0 _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 7 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 7) _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 9 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 9) Then
                            Exit Do
                        End If
                        snpCategoria.MoveNext()
                    Loop
                End If
            End If
            ' Unidade break. locSaltouPagina is cleared first, so a new page and header are forced
            ' only when listing the unit total did not already start one.
            If Not snpValores.EOF Then
                If locUnidade <> snpValores.Fields.Item("cdUnidade").Value Then
                    locSaltouPagina = False
                    Call funListaTotalUnidade()
                    If Not locSaltouPagina Then
                        Call supNovaPagina()
                        Call funImprimeCabecalho()
                    End If
                    Call funTotalizaUnidade()
                    ' Both operands are evaluated here, which is harmless because snpValores was
                    ' just checked for EOF.
                    If glbUsaDepartamento And snpValores.Fields.Item("cdDepartamento").Value > 0 Then
                        Call funTotalizaDepartamento()
                    End If
                    Call funTotalizaFuncao()
                    Call funTotalizaPrograma()
                    Call funTotalizaSubPrograma()
                    Call funTotalizaProjetoAtividade()
                    locSubprograma = snpValores.Fields.Item("cdSubprograma").Value
                    locProjetoAtividade = snpValores.Fields.Item("cdDestino").Value & _
                                        snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value
                    locPrograma = snpValores.Fields.Item("cdPrograma").Value
                    locFuncao = snpValores.Fields.Item("cdFuncao").Value
                    locUnidade = snpValores.Fields.Item("cdUnidade").Value
                    locDepartamento = snpValores.Fields.Item("cdDepartamento").Value
                    locQuebrouProgramaTrabalho = True
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    snpCategoria.MoveFirst()
                    Do While Not snpCategoria.EOF
                        If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                            snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel3").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel4").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel5").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel6").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel7").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel8").Value = 0 _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 7 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 7) _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 9 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 9) Then
                            Exit Do
                        End If
                        snpCategoria.MoveNext()
                    Loop
                End If

                ' Department break, only when departments are in use. The previous department's
                ' total is listed only if its code was above 0. The new department's lower levels
                ' and heading are loaded only if the new code is above 0.
                If glbUsaDepartamento Then
                    If locDepartamento <> snpValores.Fields.Item("cdDepartamento").Value Then
                        If locDepartamento > 0 Then
                            locSaltouPagina = False
                            Call funListaTotalDepartamento()
                            If Not locSaltouPagina Then
                                Call supNovaPagina()
                                Call funImprimeCabecalho()
                            End If
                        End If
                        If snpValores.Fields.Item("cdDepartamento").Value > 0 Then
                            Call funTotalizaDepartamento()
                            Call funTotalizaFuncao()
                            Call funTotalizaPrograma()
                            Call funTotalizaSubPrograma()
                            Call funTotalizaProjetoAtividade()
                            locSubprograma = snpValores.Fields.Item("cdSubprograma").Value
                            locProjetoAtividade = snpValores.Fields.Item("cdDestino").Value & _
                                                snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value
                            locPrograma = snpValores.Fields.Item("cdPrograma").Value
                            locFuncao = snpValores.Fields.Item("cdFuncao").Value
                            locDepartamento = snpValores.Fields.Item("cdDepartamento").Value
                            locQuebrouProgramaTrabalho = True
                            Call supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then Call funImprimeCabecalho()
                            snpCategoria.MoveFirst()
                            Do While Not snpCategoria.EOF
                                If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                                    snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 0 And _
                                    snpCategoria.Fields.Item("cdCategoriaNivel3").Value = 0 And _
                                    snpCategoria.Fields.Item("cdCategoriaNivel4").Value = 0 And _
                                    snpCategoria.Fields.Item("cdCategoriaNivel5").Value = 0 And _
                                    snpCategoria.Fields.Item("cdCategoriaNivel6").Value = 0 And _
                                    snpCategoria.Fields.Item("cdCategoriaNivel7").Value = 0 And _
                                    snpCategoria.Fields.Item("cdCategoriaNivel8").Value = 0 _
                                    OrElse _
                                    (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 7 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 7) _
                                    OrElse _
                                    (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 9 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 9) Then
                                    Exit Do
                                End If
                                snpCategoria.MoveNext()
                            Loop
                        End If
                    End If
                End If

                ' Função break. A separating blank line is printed only if a detail line was
                ' printed since the last break. The flag is then cleared so consecutive breaks do
                ' not stack blank lines.
                If locFuncao <> snpValores.Fields.Item("cdFuncao").Value Then
                    If locImprimiuLinhaDetalhe Then
                        Call supImprimeLinha(locLinha, "")
                    End If
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    locImprimiuLinhaDetalhe = 0
                    Call funTotalizaFuncao()
                    Call funTotalizaPrograma()
                    Call funTotalizaSubPrograma()
                    Call funTotalizaProjetoAtividade()
                    locSubprograma = snpValores.Fields.Item("cdSubprograma").Value
                    locProjetoAtividade = snpValores.Fields.Item("cdDestino").Value & _
                                        snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value
                    locPrograma = snpValores.Fields.Item("cdPrograma").Value
                    locFuncao = snpValores.Fields.Item("cdFuncao").Value
                    locQuebrouProgramaTrabalho = True
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    snpCategoria.MoveFirst()
                    Do While Not snpCategoria.EOF
                        If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                            snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel3").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel4").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel5").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel6").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel7").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel8").Value = 0 _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 7 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 7) _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 9 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 9) Then
                            Exit Do
                        End If
                        snpCategoria.MoveNext()
                    Loop
                End If

                ' Programa break: same pattern, resetting programa, subprograma and
                ' projeto/atividade.
                If locPrograma <> snpValores.Fields.Item("cdPrograma").Value Then
                    If locImprimiuLinhaDetalhe Then
                        Call supImprimeLinha(locLinha, "")
                    End If
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    locImprimiuLinhaDetalhe = 0
                    Call funTotalizaPrograma()
                    Call funTotalizaSubPrograma()
                    Call funTotalizaProjetoAtividade()
                    locSubprograma = snpValores.Fields.Item("cdSubprograma").Value
                    locProjetoAtividade = snpValores.Fields.Item("cdDestino").Value & _
                                snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value
                    locPrograma = snpValores.Fields.Item("cdPrograma").Value
                    locQuebrouProgramaTrabalho = True
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    snpCategoria.MoveFirst()
                    Do While Not snpCategoria.EOF
                        If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                            snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel3").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel4").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel5").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel6").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel7").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel8").Value = 0 _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 7 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 7) _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 9 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 9) Then
                            Exit Do
                        End If
                        snpCategoria.MoveNext()
                    Loop
                End If
                ' Subprograma break: resets subprograma and projeto/atividade.
                If locSubprograma <> snpValores.Fields.Item("cdSubprograma").Value Then
                    If locImprimiuLinhaDetalhe Then
                        Call supImprimeLinha(locLinha, "")
                    End If
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    locImprimiuLinhaDetalhe = 0
                    Call funTotalizaSubPrograma()
                    Call funTotalizaProjetoAtividade()
                    locSubprograma = snpValores.Fields.Item("cdSubprograma").Value
                    locProjetoAtividade = snpValores.Fields.Item("cdDestino").Value & _
                                snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value
                    locQuebrouProgramaTrabalho = True
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    snpCategoria.MoveFirst()
                    Do While Not snpCategoria.EOF
                        If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                            snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel3").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel4").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel5").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel6").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel7").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel8").Value = 0 _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 7 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 7) _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 9 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 9) Then
                            Exit Do
                        End If
                        snpCategoria.MoveNext()
                    Loop
                End If
                ' Projeto/atividade break, comparing the concatenated key built the same way as
                ' when it was stored.
                If locProjetoAtividade <> snpValores.Fields.Item("cdDestino").Value & snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value Then
                    If locImprimiuLinhaDetalhe Then
                        Call supImprimeLinha(locLinha, "")
                    End If
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    locImprimiuLinhaDetalhe = 0
                    Call funTotalizaProjetoAtividade()
                    locProjetoAtividade = snpValores.Fields.Item("cdDestino").Value & _
                                snpValores.Fields.Item("cdProjetoAtividade").Value & snpValores.Fields.Item("cdSubprojetoSubatividade").Value
                    locQuebrouProgramaTrabalho = True
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then Call funImprimeCabecalho()
                    snpCategoria.MoveFirst()
                    Do While Not snpCategoria.EOF
                        If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                            snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel3").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel4").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel5").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel6").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel7").Value = 0 And _
                            snpCategoria.Fields.Item("cdCategoriaNivel8").Value = 0 _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 7 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 7) _
                            OrElse _
                            (snpCategoria.Fields.Item("cdCategoriaNivel1").Value = 9 And snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And snpCategoria.Fields.Item("cdCategoriaNivel2").Value = 9) Then
                            Exit Do
                        End If
                        snpCategoria.MoveNext()
                    Loop
                End If
                ' snpCategoria is at EOF when its most recent search found nothing: either a
                ' break's heading search above, or, when no break ran, the previous pass's exact
                ' lookup. The report then stops with the last category code in the message and is
                ' finalized here.
                If snpCategoria.EOF() Then
                    supSMsgBox("M1010 - Categoria não cadastrada! " & locCategoriaValoresAnt & " ", 48)
                    ImprimeRodapeRelatorioRel()
                    Call supFinalizaRelatorio(Nothing)
                    Exit Sub
                End If
                ' The first eight snpCategoria fields are the category levels. They are joined
                ' through the expense mask and the mask is stripped, giving the heading's plain
                ' code for comparison with the row's code.
                locCategoriaPrincipal = funJuntaNivel(glbMascaraDespesa, snpCategoria.Fields.Item(0).Value, snpCategoria.Fields.Item(1).Value, snpCategoria.Fields.Item(2).Value, snpCategoria.Fields.Item(3).Value, _
                                                            snpCategoria.Fields.Item(4).Value, snpCategoria.Fields.Item(5).Value, snpCategoria.Fields.Item(6).Value, snpCategoria.Fields.Item(7).Value)
                locCategoriaPrincipal = supTiraMascara(locCategoriaPrincipal, 1)
                locCategoriaValores = funJuntaNivel(glbMascaraDespesa, snpValores.Fields.Item("Nivel1").Value, snpValores.Fields.Item("Nivel2").Value, snpValores.Fields.Item("Nivel3").Value, snpValores.Fields.Item("Nivel4").Value, _
                                                            snpValores.Fields.Item("Nivel5").Value, snpValores.Fields.Item("Nivel6").Value, snpValores.Fields.Item("Nivel7").Value, snpValores.Fields.Item("Nivel8").Value)
                locCategoriaValores = supTiraMascara(locCategoriaValores, 1)

                ' Kept for the "category not registered" message on a later pass.
                locCategoriaValoresAnt = locCategoriaValores

                ' With title accounts on, the intermediate title lines between the heading and the
                ' row's category are listed only when the row is not itself the heading.
                If chkListaContasTitulo.Value = 1 Then
                    If locCategoriaPrincipal <> locCategoriaValores Then
                        Call funListaContasTitulo()
                    End If
                End If

                If chkListaContasTitulo.Value = 1 And Val(mskcdNivel.Text) > 2 Then
                    Call testa_se_tem_subNiveis()
                End If

                ' Applies when locCategoria's last non-zero digit is at position 4 and a level
                ' above 4 is requested. If characters 7–8 of the row's code are non-zero,
                ' snpValores steps back one row and the code is cut to its first six characters
                ' plus six zeros ("123456780000" becomes "123456000000"). A non-numeric pair makes
                ' CDbl raise an error, which goes to trataerro.
                If chkListaContasTitulo.Value = 1 AndAlso locNivel = 4 And Val(mskcdNivel.Text) > 4 Then
                    If CDbl(Mid(locCategoriaValores, 7, 2)) > 0 Then
                        snpValores.MovePrevious()
                        locCategoriaValores = Mid(locCategoriaValores, 1, 6) & "000000"
                        If locCategoriaPrincipal <> locCategoriaValores Then
                            locVlOrcadoSubNivel = 0
                            locVlEspecialSubNivel = 0
                            locVlRealizadoSubNivel = 0
                            locVlOrcado = 0
                            locVlEspecial = 0
                            locVlRealizado = 0
                            Call testa_se_tem_subNiveis()
                        End If
                    End If
                End If
                ' The 12-character code is printed in a 15-position field with the dotted mask,
                ' for example "123456780000" as "123456.78.00.00".
                Call supMontaLinha(locLinha, Format6(locCategoriaValores, "&&&&&&.&&.&&.&&"), 15, "E", 1)
                ' Exact match on all eight levels supplies the description. Without a match,
                ' locdsNaturezaDespesa keeps its previous text and the cursor is left at EOF,
                ' which the check above catches on the next pass unless a break's heading search
                ' repositions it.
                snpCategoria.MoveFirst()
                Do While Not snpCategoria.EOF
                    If snpCategoria.Fields.Item("cdCategoriaNivel1").Value = snpValores.Fields.Item("Nivel1").Value And _
                        snpCategoria.Fields.Item("cdCategoriaNivel2").Value = snpValores.Fields.Item("Nivel2").Value And _
                        snpCategoria.Fields.Item("cdCategoriaNivel3").Value = snpValores.Fields.Item("Nivel3").Value And _
                        snpCategoria.Fields.Item("cdCategoriaNivel4").Value = snpValores.Fields.Item("Nivel4").Value And _
                        snpCategoria.Fields.Item("cdCategoriaNivel5").Value = snpValores.Fields.Item("Nivel5").Value And _
                        snpCategoria.Fields.Item("cdCategoriaNivel6").Value = snpValores.Fields.Item("Nivel6").Value And _
                        snpCategoria.Fields.Item("cdCategoriaNivel7").Value = snpValores.Fields.Item("Nivel7").Value And _
                        snpCategoria.Fields.Item("cdCategoriaNivel8").Value = snpValores.Fields.Item("Nivel8").Value Then
                        locdsNaturezaDespesa = snpCategoria.Fields.Item("dsCategoria").Value
                        Exit Do
                    End If
                    snpCategoria.MoveNext()
                Loop
                ' Null amounts count as 0. Realized is stored net of the secondary realized
                ' amount: 1000 realized with 200 secondary gives 800.
                locVlOrcado = CDec(If(IsNull(snpValores.Fields.Item("ValorOrcado").Value), 0, snpValores.Fields.Item("ValorOrcado").Value))
                locVlEspecial = CDec(If(IsNull(snpValores.Fields.Item("ValorEspecial").Value), 0, snpValores.Fields.Item("ValorEspecial").Value))
                locVlRealizado = CDec(If(IsNull(snpValores.Fields.Item("ValorRealizado").Value), 0, snpValores.Fields.Item("ValorRealizado").Value) - _
                                    If(IsNull(snpValores.Fields.Item("ValorRealizadoSecund").Value), 0, snpValores.Fields.Item("ValorRealizadoSecund").Value))
                ' The blank-line check runs only for primary rows (secondary code 0).
                If snpValores.Fields.Item("cdDespesaSecundaria").Value = 0 Then
                    Call VerificaImpressaoLinhaEmBranco()
                End If
                locTipo1 = -1
                If snpValores.Fields.Item("cdDespesaSecundaria").Value > 0 Then
                    locTipo1 = 0
                End If
                ' Look-ahead: each following row whose key matches this category and whose
                ' secondary code is above 0 adds its realized amount to this line. The key is
                ' Nivel1 and Nivel2 as they are, then Nivel3 to Nivel7 padded to two digits. The
                ' loop stops at EOF or at the first row that does not match.
                Do
                    snpValores.MoveNext()
                    If snpValores.EOF = True Then
                        Exit Do
                    End If
                    If locCategoriaValores = snpValores.Fields.Item("Nivel1").Value & _
                                                    snpValores.Fields.Item("Nivel2").Value & _
                                                    Format6(snpValores.Fields.Item("Nivel3").Value, "00") & _
                                                    Format6(snpValores.Fields.Item("Nivel4").Value, "00") & _
                                                    Format6(snpValores.Fields.Item("Nivel5").Value, "00") & _
                                                    Format6(snpValores.Fields.Item("Nivel6").Value, "00") & _
                                                    Format6(snpValores.Fields.Item("Nivel7").Value, "00") And _
                        snpValores.Fields.Item("cdDespesaSecundaria").Value > 0 Then
                        locVlRealizado = locVlRealizado + If(IsNull(snpValores.Fields.Item("ValorRealizado").Value), 0, snpValores.Fields.Item("ValorRealizado").Value)
                    Else
                        Exit Do
                    End If
                Loop
                ' Steps back onto the last row consumed, so the print helper sees the row that
                ' closed the group. The MoveNext after printing then lands on the first
                ' unprocessed row, or back on EOF.
                snpValores.MovePrevious()
                Call funImprimeLinha(locdsNaturezaDespesa)
                locTipo1 = -1
                ' Marks that a detail line exists, so the next break prints a separating blank
                ' line.
                locImprimiuLinhaDetalhe = True
                snpValores.MoveNext()
            End If
            ' Precomputes the next row's category code. When snpValores is exhausted, it advances
            ' snpOrgao instead, which is what ends the outer loop.
            If Not snpValores.EOF Then
                locCategoriaValores = funJuntaNivel(glbMascaraDespesa, snpValores.Fields.Item("Nivel1").Value, snpValores.Fields.Item("Nivel2").Value, snpValores.Fields.Item("Nivel3").Value, snpValores.Fields.Item("Nivel4").Value, _
                                                        snpValores.Fields.Item("Nivel5").Value, snpValores.Fields.Item("Nivel6").Value, snpValores.Fields.Item("Nivel7").Value, snpValores.Fields.Item("Nivel8").Value)
                locCategoriaValores = supTiraMascara(locCategoriaValores, 1)
            Else
                If Not snpOrgao.EOF Then
                    snpOrgao.MoveNext()
                End If
            End If
        Loop

        ' The grand total also prints after a cancel, because cancelling only leaves the loop.
        Call funListaTotalGeral()

        DataInicio = CDate6("01" & "/" & mskdtMesInicial.Text & "/" & glbExercicio)
        DataFim = fugRetornaUltimoDiaMes(CDate("01" & "/" & mskDtMesFinal.Text & "/" & glbExercicio))
        ' The closing comment is printed only when no additional information was printed for this
        ' UG, report and period.
        If fugImprimeInformacaoAdicionalRelatorio(locCodigoUg, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, DataInicio, DataFim) = False Then
            ImprimeComentarioFinal()
        End If
' Reached both by normal fall-through and by an error jump. Err.Description is empty on the normal
' path, so the message appears only after a real error.
trataerro:

        If Err.Description <> "" Then
            supSMsgBox(supRetornaErroTraduzido(Err), 64)
        End If
        ' Footer and finalization run on both the normal and the error path.
        ImprimeRodapeRelatorioRel()
        Call supFinalizaRelatorio(Nothing)

    End Sub
#End Region
End Class

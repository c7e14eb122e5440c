' Accumulates the monthly expense balance report's per-application totals from the current row of
' snpSaldoDespesaMes and handles the filter controls on the form. SomaTotalAplicacao adds one
' row's values into sixteen TotalAplicacao accumulators, and the selected optOpcao and
' chkListaEmpenhadoBruto decide which fields feed each one. ZeraAplicacao and ZeraDepartamento
' return the application and department accumulators to zero. The event handlers keep checkboxes
' and masked fields in step, run lookups that return through glbItemSelect, and validate codes on
' Leave. The button bar's "Configura" event prepares the report globals and opens the report
' configuration form modally.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Each call adds one row, so it must run once per row. Each IsNull guard turns a missing field
    ''' into 0, so an empty field adds nothing instead of failing the sum.
    ''' </summary>
    Private Sub SomaTotalAplicacao()

        ' With option 1 or 3 selected, field 1 holds the net budget. For example, orçado 100 +
        ' suplementado 20 − redução 5 adds 115. Otherwise it adds only the 100 orçado.
        If optOpcao(1).Value Or optOpcao(3).Value Then
            TotalAplicacaoCampo1 += If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
        Else
            TotalAplicacaoCampo1 += If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value)
        End If

        TotalAplicacaoCampo2 += If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value)
        TotalAplicacaoCampo3 += If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
        ' Field 4 always gets the net budget, whatever the options, so it matches field 1 only
        ' under options 1 and 3.
        TotalAplicacaoCampo4 += If(IsNull(snpSaldoDespesaMes("SomaOrcado").Value), 0, snpSaldoDespesaMes("SomaOrcado").Value) + If(IsNull(snpSaldoDespesaMes("SomaSuplementado").Value), 0, snpSaldoDespesaMes("SomaSuplementado").Value) - If(IsNull(snpSaldoDespesaMes("SomaReducao").Value), 0, snpSaldoDespesaMes("SomaReducao").Value)
        ' Adds whatever SaldoDisponivel holds at call time, so it must already be set for the
        ' current row.
        TotalAplicacaoCampo5 += SaldoDisponivel

        ' Unchecked (0) means the month's commitments are taken net of the month's annulments:
        ' empenhado 500 and anulado 50 add 450. When checked, the gross 500 is added.
        If chkListaEmpenhadoBruto.Value = 0 Then
            TotalAplicacaoCampo6 += If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value)
        Else
            TotalAplicacaoCampo6 += If(IsNull(snpSaldoDespesaMes("SomaEmpenhadoMes").Value), 0, snpSaldoDespesaMes("SomaEmpenhadoMes").Value)
        End If

        ' Under option 2, the month's liquidated, annulled and paid totals are not accumulated and
        ' keep their earlier values.
        If Not optOpcao(2).Value Then
            TotalAplicacaoCampo7 += If(IsNull(snpSaldoDespesaMes("SomaLiquidadoMes").Value), 0, snpSaldoDespesaMes("SomaLiquidadoMes").Value)
            TotalAplicacaoCampo8 += If(IsNull(snpSaldoDespesaMes("SomaAnuladoMes").Value), 0, snpSaldoDespesaMes("SomaAnuladoMes").Value)
            TotalAplicacaoCampo9 += If(IsNull(snpSaldoDespesaMes("SomaPagoMes").Value), 0, snpSaldoDespesaMes("SomaPagoMes").Value)
        End If

        ' Field 15 is only accumulated when neither option 1 nor option 3 is selected. It adds
        ' liquidated minus paid, or reserva plus bloqueado under option 2. Under option 1 or 3 it
        ' is reset to 0 on every row instead of summed.
        If optOpcao(1).Value = False And optOpcao(3).Value = False Then
            If optOpcao(2).Value = False Then

                TotalAplicacaoCampo15 = TotalAplicacaoCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))

            Else
                TotalAplicacaoCampo15 = TotalAplicacaoCampo15 + (If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value) + If(IsNull(snpSaldoDespesaMes("SomaBloqueado").Value), 0, snpSaldoDespesaMes("SomaBloqueado").Value))

            End If

        Else
            TotalAplicacaoCampo15 = 0

        End If

        ' Cumulative counterpart of field 6, but it tests vbChecked rather than 0. Checked adds
        ' gross empenhado, and otherwise it adds empenhado minus anulado.
        If chkListaEmpenhadoBruto.Value = vbChecked Then
            TotalAplicacaoCampo10 += If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value)
        Else
            TotalAplicacaoCampo10 += If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value)
        End If

        ' Cumulative liquidated total, skipped under option 2 like the monthly fields.
        If Not optOpcao(2).Value Then
            TotalAplicacaoCampo11 += If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value)
        End If

        TotalAplicacaoCampo12 += If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value)
        TotalAplicacaoCampo13 += If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value)

        ' Options 1 and 3 both off, or option 1 on, subtract paid: 500 − 50 − 300 paid adds 150.
        ' Only option 3 on subtracts liquidated instead. If both 1 and 3 are set, the ElseIf picks
        ' the option 1 branch.
        If optOpcao(1).Value = False And optOpcao(3).Value = False Then
            TotalAplicacaoCampo14 = TotalAplicacaoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
        ElseIf optOpcao(1).Value = True Then
            TotalAplicacaoCampo14 = TotalAplicacaoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaPago").Value), 0, snpSaldoDespesaMes("SomaPago").Value))
        Else
            TotalAplicacaoCampo14 = TotalAplicacaoCampo14 + (If(IsNull(snpSaldoDespesaMes("SomaEmpenhado").Value), 0, snpSaldoDespesaMes("SomaEmpenhado").Value) - If(IsNull(snpSaldoDespesaMes("SomaAnulado").Value), 0, snpSaldoDespesaMes("SomaAnulado").Value) - If(IsNull(snpSaldoDespesaMes("SomaLiquidado").Value), 0, snpSaldoDespesaMes("SomaLiquidado").Value))
        End If

        TotalAplicacaoReserva += If(IsNull(snpSaldoDespesaMes("SomaReserva").Value), 0, snpSaldoDespesaMes("SomaReserva").Value)
    End Sub

    ''' <summary>
    ''' Clears all sixteen application accumulators. This must run before a new group starts, or
    ''' SomaTotalAplicacao keeps adding onto the previous group's totals.
    ''' </summary>
    Private Sub ZeraAplicacao()
        TotalAplicacaoCampo1 = 0
        TotalAplicacaoCampo2 = 0
        TotalAplicacaoCampo3 = 0
        TotalAplicacaoCampo4 = 0
        TotalAplicacaoCampo5 = 0
        TotalAplicacaoCampo6 = 0
        TotalAplicacaoCampo7 = 0
        TotalAplicacaoCampo8 = 0
        TotalAplicacaoCampo9 = 0
        TotalAplicacaoCampo10 = 0
        TotalAplicacaoCampo11 = 0
        TotalAplicacaoCampo12 = 0
        TotalAplicacaoCampo13 = 0
        TotalAplicacaoCampo14 = 0
        TotalAplicacaoCampo15 = 0
        TotalAplicacaoReserva = 0
    End Sub

    ''' <summary>
    ''' Same reset for the sixteen department-level accumulators.
    ''' </summary>
    Private Sub ZeraDepartamento()
        TotalDepartamentoCampo1 = 0
        TotalDepartamentoCampo2 = 0
        TotalDepartamentoCampo3 = 0
        TotalDepartamentoCampo4 = 0
        TotalDepartamentoCampo5 = 0
        TotalDepartamentoCampo6 = 0
        TotalDepartamentoCampo7 = 0
        TotalDepartamentoCampo8 = 0
        TotalDepartamentoCampo9 = 0
        TotalDepartamentoCampo10 = 0
        TotalDepartamentoCampo11 = 0
        TotalDepartamentoCampo12 = 0
        TotalDepartamentoCampo13 = 0
        TotalDepartamentoCampo14 = 0
        TotalDepartamentoCampo15 = 0
        TotalDepartamentoReserva = 0
    End Sub

    Private Sub chkListaCodigoAplicacao_Click() Handles chkListaCodigoAplicacao.Click
        'coloca as caracateristicas padrao para listar todos os campos de codigo de aplicacao
        If chkListaCodigoAplicacao.Value = vbUnchecked Then
            mskcdAplicacao.Text = locTodosCodigoAplicacao
            mskcdAplicacao.Description = "Todos"
            mskcdAplicacao.Enabled = False
        Else
            'coloca as caracateristicas padrao para NAO listar todos os campos de codigo de aplicacao
            mskcdAplicacao.Enabled = True
            mskcdAplicacao.Text = locTodosCodigoAplicacao
            mskcdAplicacao.Description = "Todos"
        End If
    End Sub

    ''' <summary>
    ''' chksemMovimento may only stay checked while chkListaDespesaSecund is checked. The rule is
    ''' enforced here and in the Click and Leave handlers of both boxes, whichever control the user
    ''' touches.
    ''' </summary>
    Private Sub chksemMovimento_Click() Handles chksemMovimento.Click
        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked
    End Sub

    Private Sub chkListaDespesaSecund_Click() Handles chkListaDespesaSecund.Click
        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked
    End Sub

    Private Sub chkListaDespesaSecund_Leave() Handles chkListaDespesaSecund.Leave
        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked
    End Sub

    ''' <summary>
    ''' Unchecking forces fonte de recurso back to "Todas" and also unchecks, resets and disables
    ''' the application code filter, since it depends on fonte de recurso.
    ''' </summary>
    Private Sub chkListaFonteRecurso_Click() Handles chkListaFonteRecurso.Click
        'NÃO LISTA TODOS OS CAMPOS DE RECURSO PARA VALOR APLICAÇÃO
        If chkListaFonteRecurso.Value = vbUnchecked Then
            mskcdFonteRecurso.Text = locTodasFonteRecurso
            mskcdFonteRecurso.Description = "Todas"
            chkListaCodigoAplicacao.Value = vbUnchecked
            mskcdAplicacao.Text = locTodosCodigoAplicacao
            mskcdAplicacao.Description = "Todos"
            chkListaCodigoAplicacao.Enabled = False
            mskcdAplicacao.Enabled = False
            mskcdFonteRecurso.Enabled = False
        Else
            'LISTA TODOS OS CAMPOS DE RECURSO PARA VALOR APLICAÇÃO
            mskcdFonteRecurso.Enabled = True

            If glbidUtilizaAplicacao <> enuidAplicacao.enuSemAplicacao Then
                chkListaCodigoAplicacao.Enabled = True
                mskcdAplicacao.Enabled = True
                chkListaCodigoAplicacao.Value = 1
                mskcdAplicacao.Text = locTodosCodigoAplicacao
                mskcdAplicacao.Description = "Todos"

            End If
        End If

    End Sub


    Private Sub chksemMovimento_Leave() Handles chksemMovimento.Leave
        If chkListaDespesaSecund.Value = vbUnchecked Then chksemMovimento.Value = vbUnchecked
    End Sub

    ''' <summary>
    ''' Opens the lookup filtered to idAplicacao = 1. A non-empty glbItemSelect means the user
    ''' picked a code. It is copied in, the global is cleared so later lookups do not reuse it, and
    ''' focus returns to the field before tabbing away, which raises mskcdAplicacao_Leave to
    ''' validate the code.
    ''' </summary>
    Private Sub mskcdAplicacao_ButtonClick() Handles mskcdAplicacao.ButtonClick
        glbWhere = "idAplicacao = 1"
        funConsultaTabela("CodigoAplicacao", True)
        If glbItemSelect <> "" Then
            mskcdAplicacao.Text = glbItemSelect
            glbItemSelect = Null6
            supVoltaCampo(mskcdAplicacao)
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskcdAplicacao.KeyPress
        ' The mask routine sees the keystroke before the filter below. Codes 48–58 and backspace
        ' (8) are kept, and any other key is set to 0 so it is discarded.
        supDigitaMascara(mskcdAplicacao, KeyAscii, glbMascaraAplicacao)

        If (KeyAscii < 48 Or KeyAscii > 58) And Not KeyAscii = 8 Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' supValidaCampo decides whether validation goes on at all.
    ''' </summary>
    Private Sub mskcdAplicacao_Leave() Handles mskcdAplicacao.Leave
        Dim intMask As Short
        'Verifica se o campo Codigo de Aplicação está vazio.
        If supValidaCampo(mskcdAplicacao) = False Then Exit Sub

        ' The all-codes value skips the lookup. Its unmasked numeric value goes to
        ' locCodigoAplicacao, and the text is re-edited through funEditaCodigoAplicacao.
        If mskcdAplicacao.Text = locTodosCodigoAplicacao Then
            'Foram passados zeros, exibe campos zerados
            locCodigoAplicacao = Val(supTiraMascara(mskcdAplicacao.Text, intMask))
            mskcdAplicacao.Text = funEditaCodigoAplicacao(mskcdAplicacao.Text)
            mskcdAplicacao.Description = "Todos"
        Else
            ' A return of 0 from funTrataLostFocusCdAplicacao is taken as success. Only then does
            ' the field take lblAplicacao's caption and glfIdCodigoAplicacao get refreshed.
            If funTrataLostFocusCdAplicacao(mskcdAplicacao, lblAplicacao, -1, 1, 0, locCodigoAplicacao, False, True, True) = 0 Then
                mskcdAplicacao.Description = lblAplicacao.Caption
                'guarda id correspondente ao codigo da aplicacao
                glfIdCodigoAplicacao = fugRetornaidCdAplicacao(locCodigoAplicacao, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The lookup only opens once unidade is filled. The filter uses numeric values, so órgão "02"
    ''' and unidade "01" give "AND OrgaoUnidade.cdOrgao = 2 AND OrgaoUnidade.cdUnidade = 1".
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick
        If supCampoPreenchido(mskCdUnidade) Then
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(mskCdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(mskCdUnidade.Text)
            funConsultaTabela("Departamento", True)
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        mskcdDepartamento.Text = mskcdDepartamento.Text

        'Verifica se o campo Codigo de Departamento está vazio.
        If supValidaCampo(mskcdDepartamento) = False Then Exit Sub
        'verifica se os campos estão preenchidos
        If supCampoPreenchido(mskCdOrgao) = False Then Exit Sub
        If supCampoPreenchido(mskcdDepartamento) = False Then Exit Sub

        'Verifica se o departamento é todos mas não do Órgão em produção (99)
        If Val(mskCdOrgao.Text) = 99 And Not Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
            Call supSMsgBox(Trim(Strings.Left(mskcdDepartamento.Caption, Len6(mskcdDepartamento.Caption) - 1)) & " deve ser " & If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", vbExclamation)
            Call supVoltaCampo(mskcdDepartamento)
            Exit Sub
        End If

        ' The "all" value needs no lookup and is described as "Todas".
        If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
            mskcdDepartamento.Description = "Todas"
            Exit Sub
        End If

        ' An empty description from funBuscaDepartamento counts as a department not registered for
        ' this órgão, unidade and UG.
        mskcdDepartamento.Description = funBuscaDepartamento(mskCdOrgao.Text, mskCdUnidade.Text, mskcdDepartamento.Text, mskcdUG.Text, False)

        'Verifica se o departamento existe para outra unidade e ug
        If mskcdDepartamento.Description = "" Then
            Call supSMsgBox(Trim(Strings.Left(mskcdDepartamento.Caption, Len6(mskcdDepartamento.Caption) - 1)) & " não cadastrada!", vbExclamation)
            'Volta para o campo
            Call supVoltaCampo(mskcdDepartamento)
        End If
    End Sub

    ''' <summary>
    ''' Entering órgão unlocks unidade, and also departamento when glbUsaDepartamento is set.
    ''' </summary>
    Private Sub mskCdOrgao_Enter() Handles mskCdOrgao.Enter
        If mskCdOrgao.Enabled Then
            mskCdUnidade.Enabled = True
            If glbUsaDepartamento Then mskcdDepartamento.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Only "Configura" is handled, and any other event name is ignored. Any exception is turned
    ''' into a critical message through supRetornaErroTraduzido.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select
        Catch error_Renamed As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Report globals are cleared first and then seeded with this form's report code and two
    ''' titles, so the configuration form does not pick up values left by another report.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        DoEvents6()
        'Limpa as variáveis do relatório e prepara as variáveis do relatório
        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim locConfiguracao As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' The period is set to a single month before the form is opened, so the modal form starts
        ' with that selection.
        locConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico

        Call supAbreFormModal(locConfiguracao, "", True)

        ' After the modal form closes, focus goes back to the month field.
        Call supVoltaCampo(mskDtMes)
    End Sub

End Class

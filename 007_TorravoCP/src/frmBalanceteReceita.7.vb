' Builds the detailed Excel version of the revenue balance sheet and handles this form's selection
' controls. ListaSubtotaisXLS writes one subtotal row per group and moves its running values into
' the general totals. ListaTotalGeralXLS then writes the grand-total row from those totals. The
' check-box handlers keep the listing options consistent with each other. The lookup and Leave
' handlers fill code fields and return results through shared globals such as glbItemSelect.
' funPodeImprimir checks the selection before a report is produced.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmBalanceteReceita

    Inherits SUControls.SUForm

#Region "Variáveis Locais"

    'VARIÁVEIS DE TOTAIS POR MÊS

    'VARIÁVEIS DE SOMATÓRIOS GERAIS




#End Region
#Region "Controla Radio"
    ''' <summary>
    ''' Writes the subtotal row for the current group (a source of funds when PorFonteRecurso is
    ''' set), then adds the group's values into the general totals and zeroes the group
    ''' accumulators. The reset must come after the accumulation, or the group would be lost from
    ''' the grand total.
    ''' </summary>
    Private Sub ListaSubtotaisXLS()

        'ALIMENTA PLANILHA DETALHADA EXCEL
        If PorFonteRecurso Then
            ' Column 2 holds the row label, and columns 3 to 11 hold the predicted, collected and
            ' individual deduction amounts.
            supXLSImprimeCelula("Total da Fonte", locXLS, 2, locFonteXLS, 0, 0, "", 0, 0, "", 0, "", False, 0)

        Else
            supXLSImprimeCelula("Total ", locXLS, 2, locFonteXLS, 0, 0, "", 0, 0, "", 0, "", False, 0)

        End If
        supXLSImprimeCelula(locFRPrevisto, locXLS, 3, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRArrecadado, locXLS, 4, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRRenuncia, locXLS, 5, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRRestituicao, locXLS, 6, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRDescConcedido, locXLS, 7, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRFUNDEB, locXLS, 8, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRCompensacao, locXLS, 9, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRRetificacao, locXLS, 10, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFROutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)

        ' Column 12 is the sum of the seven deduction amounts, and column 13 is collected minus
        ' that sum. For example, 1000 collected with 50 waived and 30 refunded gives 80 in column
        ' 12 and 920 in column 13.
        locvlCalculo = locFRRenuncia + locFRRestituicao + locFRDescConcedido + locFRFUNDEB + locFRCompensacao + locFRRetificacao + locFROutrasDeducoes
        supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
        supXLSImprimeCelula(locFRArrecadado - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)

        ' Applies borders across columns 2 to 13 of the current row, then advances to the next
        ' row.
        supXLSPoeBordas(locXLS, 2, locXLS, 13, 0, 0, 0, 1, -4138, 0, 0, 0)
        supXLSPulaLinha(1, locXLS)

        ' Running totals for the grand-total row that ListaTotalGeralXLS prints.
        TotalPrevisto += locFRPrevisto
        TotalArrecadadoMes += locFRArrecadado
        locTotalRenuncia += locFRRenuncia
        locTotalDescConcedido += locFRDescConcedido
        locTotalCompensacao += locFRCompensacao
        locTotalOutrasDeducoes += locFROutrasDeducoes
        locTotalFUNDEB += locFRFUNDEB
        locTotalRetificacao += locFRRetificacao
        locTotalRestituicao += locFRRestituicao

        ' Zeroing here lets the next group start from nothing. locvlCalculo is not reset because
        ' it is recalculated before each use.
        locFRRenuncia = 0
        locFRRestituicao = 0
        locFRDescConcedido = 0
        locFRFUNDEB = 0
        locFRPrevisto = 0
        locFRCompensacao = 0
        locFRRetificacao = 0
        locFROutrasDeducoes = 0
        locFRArrecadado = 0
    End Sub

    ''' <summary>
    ''' Prints the grand-total row only when the group predicted value differs from TotalPrevisto.
    ''' When both are zero, for instance, nothing is written.
    ''' </summary>
    Private Sub ListaTotalGeralXLS()

        If locFRPrevisto <> TotalPrevisto Then
            ' If no subtotal has been added to the totals yet, the current group values become the
            ' totals. For example, a single group with 500 predicted and TotalPrevisto still 0
            ' yields a total row of 500.
            If TotalPrevisto = 0 Then
                TotalPrevisto = locFRPrevisto
                TotalArrecadadoMes = locFRArrecadado
                locTotalRenuncia = locFRRenuncia
                locTotalRestituicao = locFRRestituicao
                locTotalDescConcedido = locFRDescConcedido
                locTotalFUNDEB = locFRFUNDEB
                locTotalCompensacao = locFRCompensacao
                locTotalRetificacao = locFRRetificacao
                locTotalOutrasDeducoes = locFROutrasDeducoes
            End If

            ' Borders the row above and skips a line before the total row is written.
            supXLSPoeBordas(locXLS, 2, locXLS, 13, 0, 0, 0, 1, -4138, 0, 0, 0)
            supXLSPulaLinha(1, locXLS)

            supXLSImprimeCelula("Total Geral", locXLS, 2, "E", locFonteXLS, 0, "", 0, 0, "", 0, "", False, 0)
            supXLSImprimeCelula(TotalPrevisto, locXLS, 3, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(TotalArrecadadoMes, locXLS, 4, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(locTotalRenuncia, locXLS, 5, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(locTotalRestituicao, locXLS, 6, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(locTotalDescConcedido, locXLS, 7, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(locTotalFUNDEB, locXLS, 8, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(locTotalCompensacao, locXLS, 9, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(locTotalRetificacao, locXLS, 10, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(locTotalOutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)

            ' Same derivation as the subtotal row: total deductions in column 12, and collected
            ' minus deductions in column 13.
            locvlCalculo = locTotalRenuncia + locTotalRestituicao + locTotalDescConcedido + locTotalFUNDEB + locTotalCompensacao + locTotalRetificacao + locTotalOutrasDeducoes
            supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)
            supXLSImprimeCelula(TotalArrecadadoMes - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, 0, "", 0, 0, "", 3, "", False, 0)

            supXLSPoeBordas(locXLS, 2, locXLS, 13, 0, 0, 0, 1, -4138, 0, 0, 0)
            supXLSPulaLinha(1, locXLS)

        End If

    End Sub

    ''' <summary>
    ''' The application-code field is editable only while this box is checked. On every click, its
    ''' description is reset through subAtribuiTodosParaCdAplicacao.
    ''' </summary>
    Private Sub chkListaCodigoAplicacao_Click() Handles chkListaCodigoAplicacao.Click
        If chkListaCodigoAplicacao.Value = 0 Then
            mskcdAplicacao.Enabled = False
        Else : mskcdAplicacao.Enabled = True
        End If

        ' Cleared first so that the description copied below reflects only what the call writes
        ' into the label.
        lblDescricao.Caption = ""
        subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblDescricao, False, locCodigoAplicacao)
        mskcdAplicacao.Description = lblDescricao.Caption

    End Sub
    Private Sub chkListaCodigoAplicacao_Leave() Handles chkListaCodigoAplicacao.Leave
        supValidaCampo(chkListaCodigoAplicacao)
    End Sub

    ''' <summary>
    ''' Checking this box enables the source-of-funds field. The application-code option is enabled
    ''' and checked only when glbidUtilizaAplicacao is nonzero and this box is checked; otherwise it
    ''' is disabled and cleared.
    ''' </summary>
    Private Sub chkListaFonteRecurso_Click() Handles chkListaFonteRecurso.Click
        If chkListaFonteRecurso.Value = 1 Then
            mskcdFonteRecurso.Enabled = True
        Else : mskcdFonteRecurso.Enabled = False
        End If
        If glbidUtilizaAplicacao <> 0 And chkListaFonteRecurso.Value = 1 Then
            chkListaCodigoAplicacao.Enabled = True
            chkListaCodigoAplicacao.Value = 1
        Else
            chkListaCodigoAplicacao.Enabled = False
            chkListaCodigoAplicacao.Value = 0
        End If
        ' Every click, checked or not, resets the field to the "all sources" value.
        mskcdFonteRecurso.Text = locTodasFonteRecurso
        mskcdFonteRecurso.Description = "Todas"

    End Sub
    Private Sub chkListaFonteRecurso_Leave() Handles chkListaFonteRecurso.Leave
        supValidaCampo(chkListaFonteRecurso)
    End Sub

    ''' <summary>
    ''' Outside RS, deductions and refunds cannot both be listed. When revenue deductions are in
    ''' use, listing deductions also clears the revenue-nature option.
    ''' </summary>
    Private Sub chkListarDeducoesSTN_Click() Handles chkListarDeducoesSTN.Click
        If glbUFPrefeitura <> "RS" Then
            If chkListarDeducoesSTN.Value = 1 Then
                chkListarRestituicao.Value = 0
            End If
        End If

        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            If chkListarDeducoesSTN.Value = 1 Then
                chkNaturezaReceita.Value = 0
            End If

        End If

    End Sub
    ''' <summary>
    ''' Mirror of the deductions handler: outside RS, selecting refunds clears the deductions
    ''' option.
    ''' </summary>
    Private Sub chkListarRestituicao_Click() Handles chkListarRestituicao.Click
        If glbUFPrefeitura <> "RS" Then
            If chkListarRestituicao.Value = 1 Then
                chkListarDeducoesSTN.Value = 0
            End If

        End If


    End Sub
    ''' <summary>
    ''' Unlike the reverse direction, this clears the deductions option regardless of
    ''' glbidDeducaoReceita.
    ''' </summary>
    Private Sub chkNaturezaReceita_Click() Handles chkNaturezaReceita.Click
        If chkNaturezaReceita.Value = 1 Then
            chkListarDeducoesSTN.Value = 0
        End If
    End Sub

#End Region
#Region "Eventos Form"
    ''' <summary>
    ''' The daily balance sheet offers neither the refund option nor the deduction option, so both
    ''' check boxes are hidden.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            chkListarRestituicao.Visible = False
            chkListarDeducoesSTN.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the code lookup filtered through glbWhere. The chosen code comes back in
    ''' glbItemSelect, which is cleared afterwards so that a later lookup cannot reuse it. Focus is
    ''' returned to the field and then tabbed out, so the field's Leave validation runs on the
    ''' chosen code.
    ''' </summary>
    Private Sub mskcdAplicacao_ButtonClick() Handles mskcdAplicacao.ButtonClick
        glbWhere = "idAplicacao = 1"
        Dim locTabela As String = "CodigoAplicacao"
        funConsultaTabela(locTabela, True)
        If glbItemSelect <> "" Then
            mskcdAplicacao.Text = CStr(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
            supVoltaCampo(mskcdAplicacao)
            SendKeys("{TAB}", False)
        End If
    End Sub
    ''' <summary>
    ''' The mask is applied first. Any remaining key that is not a digit or backspace (8) is then
    ''' discarded by setting KeyAscii to 0.
    ''' </summary>
    Private Sub mskcdAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskcdAplicacao.KeyPress
        supDigitaMascara(mskcdAplicacao, KeyAscii, glbMascaraAplicacao)
        'Testa se o usuário digitou caracteres não inteiros
        If ((KeyAscii < Asc("0")) Or (KeyAscii > Asc("9"))) And KeyAscii <> 8 Then KeyAscii = 0
    End Sub
    ''' <summary>
    ''' A blank or zero code is replaced by the "all applications" code before validation. A nonzero
    ''' result from funTrataLostFocusCdAplicacao sends focus back and leaves the description and
    ''' glfIdCodigoAplicacao unchanged.
    ''' </summary>
    Private Sub mskcdAplicacao_Leave() Handles mskcdAplicacao.Leave
        If supValidaCampo(mskcdAplicacao) = True Then
            If Val(mskcdAplicacao.Text) = 0 Then
                mskcdAplicacao.Text = funRetornaCodigoTodosAplicacao("")
            End If

            lblDescricao.Caption = ""
            If funTrataLostFocusCdAplicacao(mskcdAplicacao, lblDescricao, -1, 1, 0, locCodigoAplicacao, False, True, True) <> 0 Then
                supVoltaCampo(mskcdAplicacao)
                Exit Sub
            Else
                mskcdAplicacao.Description = lblDescricao.Caption
                glfIdCodigoAplicacao = fugRetornaidCdAplicacao(locCodigoAplicacao, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Skips the field when listing by source is off.
    ''' </summary>
    Private Sub mskcdFonteRecurso_Enter() Handles mskcdFonteRecurso.Enter
        If chkListaFonteRecurso.Value = 0 Then
            SendKeys("{TAB}", False)
        End If
    End Sub

#End Region
#Region "EAutomacao_Buttons"
    ''' <summary>
    ''' Only the "Configura" event is acted on; other events are ignored. Any error is shown as a
    ''' translated critical message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the report globals, then sets the report code and both titles, each with width 40,
    ''' before opening the configuration screen. The period mode is preset from the chosen option:
    ''' monthly or a single day.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Dim odConfiguracaoRelatorio As clrConfiguracaoRelatorio

        VB6Methods.DoEvents6()

        supLimpaVariaveisRelatorio()

        'DEFINE CONSTANTES PADRÕES DA TELA DE CONFIGURAÇÃO
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 40
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 40

        odConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()

        If txtTipoOpcao.Text = "Balancete da Receita Mensal" Then
            odConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        End If
        If txtTipoOpcao.Text = "Balancete da Receita Diaria" Then
            odConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiarioUnico
        End If

        supAbreFormModal(odConfiguracaoRelatorio, "", True)
        supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)

        ' Focus returns to the month field after configuration.
        supVoltaCampo(mskdtMes)

    End Sub
#End Region
    ''' <summary>
    ''' Same lookup pattern as the application code, but it sets no glbWhere filter and does not
    ''' return focus to the field before tabbing.
    ''' </summary>
    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick
        Dim locTabela As String = "FonteRecurso"
        funConsultaTabela(locTabela, True)
        If glbItemSelect <> "" Then
            mskcdFonteRecurso.Text = CStr(glbItemSelect)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub



    ''' <summary>
    ''' The unit lookup is handed to clsGrupoUnidadeGestora with all group types allowed.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

#Region "Valida Seleção"
    ''' <summary>
    ''' Checks run in order, and the first failure returns False. A month such as "13" gives Val 13,
    ''' which shows a message and refocuses the field. A blank month gives Val 0, passes the range
    ''' check, and is caught by the filled-field check. The day is only checked for being filled.
    ''' </summary>
    Private Function funPodeImprimir() As Boolean
        Dim locMsg As String = ""

        If fugExisteMovimentacaoNaturezaDesativada(locMsg) Then
            supSMsgBox(locMsg, vbInformation)
            Return False
        End If

        If Val(mskdtMes.Text) > 12 Then
            supSMsgBox("Mês inválido!", vbOKOnly + vbExclamation)
            supVoltaCampo(mskdtMes)
            Return False
        End If

        If supCampoPreenchido(mskdtMes) = False Then
            Return False
        End If

        If supCampoPreenchido(mskdtDia) = False Then
            Return False
        End If

        ' A source of funds is required only when listing by source.
        If chkListaFonteRecurso.Value = 1 Then
            If mskcdFonteRecurso.Text = "" Then
                supSMsgBox("Informe a Fonte de Recursos!", vbOKOnly + vbExclamation)
                mskcdFonteRecurso.Description = ""
                supVoltaCampo(mskcdFonteRecurso)
                Return False
            End If
        End If

        Return True

    End Function

#End Region
End Class

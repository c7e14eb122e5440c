' Event handlers for the Rescisão screen: they move the focus when the tab changes and open the
' lookups and calendars for the registration, the dismissal date, the payment date and the
' dismissal code. The calendar dialog trades its date through the shared glbdtCalendario, which is
' set before the dialog opens and read back after it closes. The dismissal-code handler runs a
' chain of calls: ConsisteCodigo, calculaMesesServico, subLeIntervaloDesligamento, AvisoPrevio,
' LePeriodo13s/14s and LePeriodoAquisicao. When glbSQL is "erro" after a step, the chain stops.
' Exceptions go to supTrataErro, or to a translated message box in the tab handler.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrRescisao
    Inherits SUControlador

    '-----> Objetos de RecordSets (DAO)

    '-----> Variaveis utilizadas no processo

    Public WithEvents chkin14Salario As ISUCheckBox
    ''' <summary>
    ''' Declared WithEvents so their events can be handled here; the tab handler sends the focus to
    ''' them for tabs 3 and 4.
    ''' </summary>
    Public WithEvents chkin13Salario As ISUCheckBox



    Sub sbbButtonBar_Leave()
        Try

            ' Only sets the locValidaVoltaTab flag to 1 as the focus leaves the button bar.
            locValidaVoltaTab = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '
    '------ Processo de Click em tab
    '
    Sub tabRescisao_Click(ByRef PreviousTab As Short)
        Try


            ' While glfIdPrimeiraVez is True, tab clicks are ignored entirely, before the cursor
            ' changes.
            If glfIdPrimeiraVez = True Then
                Exit Sub
            End If

            If tabRescisao.Tab <> PreviousTab Then

                ' Focus moves only when the tab control itself has the focus, so a tab change made
                ' while another control is active leaves that control focused.
                If MyBase.Form.ActiveControl6 IsNot tabRescisao Then
                    Exit Sub
                End If

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' Each case picks the first usable field of the new tab and hands it to
                ' supVoltaCampoComSSTab with the tab index. For tabs 0 to 4, a complementary
                ' termination type leaves the focus where it is; tab 5 is never skipped for that
                ' reason.
                Select Case tabRescisao.Tab

                    Case 0  '------- Rescisão

                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
                            Exit Select
                        End If


                        ' If the dismissal date already has the focus, it is not set again.
                        If MyBase.Form.ActiveControl6 Is mskDtDesligamento Then
                            Exit Select
                        End If

                        ' A disabled dismissal date falls back to the payment date on the same
                        ' tab.
                        If mskDtDesligamento.Enabled = True Then
                            Call supVoltaCampoComSSTab(tabRescisao, mskDtDesligamento, 0)
                        Else
                            Call supVoltaCampoComSSTab(tabRescisao, mskDtPagto, 0)
                        End If

                    Case 1  '------- Férias

                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
                            Exit Select
                        End If

                        ' OrElse short-circuits, so the ActiveControl6 check runs only for an
                        ' enabled box; a disabled or already focused box is left alone.
                        If chkinFerias_000.Enabled = False OrElse MyBase.Form.ActiveControl6 Is chkinFerias_000 Then
                            Exit Select
                        End If

                        Call supVoltaCampoComSSTab(tabRescisao, chkinFerias_000, 1)

                    Case 2  '------- Férias 2

                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
                            Exit Select
                        End If

                        If chkinFerias_001.Enabled = False OrElse MyBase.Form.ActiveControl6 Is chkinFerias_001 Then
                            Exit Select
                        End If

                        Call supVoltaCampoComSSTab(tabRescisao, chkinFerias_001, 2)

                    Case 3  '------- 13 Salário

                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
                            Exit Select
                        End If

                        If chkin13Salario.Enabled = False OrElse MyBase.Form.ActiveControl6 Is chkin13Salario Then
                            Exit Select
                        End If

                        Call supVoltaCampoComSSTab(tabRescisao, chkin13Salario, 3)

                    Case 4  '------- 14.° Salário

                        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
                            Exit Select
                        End If

                        If chkin14Salario.Enabled = False OrElse MyBase.Form.ActiveControl6 Is chkin14Salario Then
                            Exit Select
                        End If

                        Call supVoltaCampoComSSTab(tabRescisao, chkin14Salario, 4)

                    Case 5  '----- Rescisão complementar

                        If MyBase.Form.ActiveControl6 Is mskdtCompetenciaRescComp Then
                            Exit Select
                        End If

                        ' Competência first, then payment date; if both are disabled, no focus
                        ' change happens on tab 5.
                        If mskdtCompetenciaRescComp.Enabled = True Then
                            Call supVoltaCampoComSSTab(tabRescisao, mskdtCompetenciaRescComp, 5)
                        Else
                            If mskdtPagamentoRescComp.Enabled = True Then
                                Call supVoltaCampoComSSTab(tabRescisao, mskdtPagamentoRescComp, 5)
                            End If
                        End If

                End Select

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Unlike the other handlers, errors here show a translated message box instead of
            ' calling supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    '
    '----- Processo Configura botões personalidados - Matricula
    '
    Sub txtCdMatricula_ButtonClick()
        Try


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Normal terminations pass False to the lookup; every other type passes True and then
            ' also runs subConsultaDemitidosRescComplementar.
            If Me.glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                SelecaoFuncionario.Matricula_InvokeButtonClick(False)
            Else
                SelecaoFuncionario.Matricula_InvokeButtonClick(True)

                subConsultaDemitidosRescComplementar()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '
    '----- Processo que seleciona data no calendário - Data de desligamento
    '
    Sub mskDtDesligamento_ButtonClick()
        Try


            ' With no valid date already typed, the calendar is not opened at all; the
            ' payment-date button below opens it regardless.
            If VB6Methods.IsDate6(mskDtDesligamento.FormattedText) = False Then
                Exit Sub
            End If

            ' glbdtCalendario is both the calendar's starting date and the slot it writes the
            ' chosen date back into.
            glbdtCalendario = mskDtDesligamento.FormattedText

            If supAmbienteDesktop() = True Then
                ' Only the horizontal position is set for this field; the payment-date button sets
                ' both top and left.
                glbLeftCalendario = CObj(mskDtDesligamento).Left
            End If

            ' Show with 1 opens the calendar modally, so the next line runs only after it closes.
            GPForms.frmCalendario.Show(1, Nothing)


            ' An invalid or cleared date from the calendar leaves the field's existing text
            ' untouched.
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtDesligamento.Text = glbdtCalendario
            End If

            supVoltaCampo(mskDtDesligamento)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '
    '----- Processo que seleciona data no calendário - Data de pagamento
    '
    Sub mskDtPagto_ButtonClick()
        Try


            glbdtCalendario = mskDtPagto.FormattedText

            If supAmbienteDesktop() = True Then
                ' Position is the form's offset plus the field's offset, so the calendar opens
                ' near the field on screen.
                glbTopCalendario = CObj(MyBase.Form).Top + CObj(mskDtPagto).Top + 700

                glbLeftCalendario = CObj(MyBase.Form).Left + CObj(mskDtPagto).Left
            End If

            GPForms.frmCalendario.Show(1, Nothing)


            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtPagto.Text = glbdtCalendario
            End If

            supVoltaCampo(mskDtPagto)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '
    '----- Processo que busca a faixa de meses trabalhados pelo funcionario
    '
    Sub mskCdDesligamento_ButtonClick()
        Try

            ' ConsultaTabela leaves the chosen code in glbItemSelect; an empty value means nothing
            ' was picked.
            ConsultaTabela("Tipo Desligamento", "")

            If glbItemSelect = "" Then
                supVoltaCampo(mskCdDesligamento)
                Exit Sub
            End If

            mskCdDesligamento.Text = glbItemSelect

            ' The empty If branch skips recalculation when the picked code is non-"0" and equal to
            ' glfcdDesligamentoAtual. Example: current "5", picked "5" goes straight to focusing
            ' the aviso prévio field; picking "0" always recalculates.
            If mskCdDesligamento.Text <> "0" And mskCdDesligamento.Text = glfcdDesligamentoAtual Then
            Else
                ConsisteCodigo()

                ' ConsisteCodigo signals a rejected code through glbSQL; the handler returns
                ' without moving the focus.
                If glbSQL = "erro" Then
                    Exit Sub
                End If

                ' Without a valid dismissal date, all calculations are skipped and only the focus
                ' step at the end runs.
                If VB6Methods.IsDate6(mskDtDesligamento.FormattedText) = True Then

                    calculaMesesServico()

                    '
                    '----- Lê intervalo para o desligamento do funcionario de acordo com o número de meses trabalhados
                    '
                    subLeIntervaloDesligamento()

                    ' No interval row for the months worked counts as a failure: glbSQL is set to
                    ' "erro" and the focus returns to the date so it can be corrected.
                    If snpIntervaloDesligamento.RecordCount = 0 Then

                        Call supSMsgBox("Não existe nenhum intervalo de desligamento cadastrado nesta faixa de meses trabalhados.", vbExclamation)
                        glbSQL = "erro"

                        supVoltaCampo(mskDtDesligamento)

                        Exit Sub

                    End If

                    '
                    ' Calcula e lê regras de Aviso prévio e Fgts
                    '
                    AvisoPrevio()

                    ' AvisoPrevio can also fail through glbSQL, which stops the chain before the
                    ' 13th and 14th salary reads.
                    If glbSQL = "erro" Then
                        Exit Sub
                    End If

                    '
                    ' Verifica se existe direito a 13 salário
                    ' 14 Salário
                    '
                    LePeriodo13s()

                    LePeriodo14s()


                    '
                    ' Verifica se existe direito de férias vencidas e proporcional
                    '
                    chkinFerias_000.Value = If(Me.locinFeriasVencidas.Value = "S", 1, 0)
                    ' Each check box becomes 1 for "S" and 0 for any other value, and the
                    ' days-without-pay fields are copied from the matching loc values.
                    mskDiasSemRemun_000.Text = locnrDiasFeriasSemRemunVenc   '-> Atualiza o numero de dias de ferias sem remuneracao
                    chkinFerias_001.Value = If(Me.locInFeriasProporcionais.Value = "S", 1, 0)
                    mskDiasSemRemun_001.Text = locnrDiasFeriasSemRemunProp   '-> Atualiza o numero de dias de ferias sem remuneracao

                    '
                    ' Le período de aquisição a para fazer o calculo
                    ' Relacionado ao 13 salário
                    '
                    LePeriodoAquisicao(2)
                    '
                    ' Relacionado as férias
                    '
                    LePeriodoAquisicao(3)

                    ' CType to Short throws for non-numeric code text, which ends in supTrataErro.
                    Dim ehCAGED As Boolean = ehTipoAposentadoriaCAGED(CType(mskCdDesligamento.Text, Short))

                    HabilitaCamposAposentadoria(ehCAGED)

                    ' For a CAGED type, the retirement fields are enabled and focused and the
                    ' handler returns early; otherwise their old contents are cleared.
                    If ehCAGED = True Then
                        supVoltaCampo(mskDtAposentadoria)
                        Exit Sub
                    Else
                        mskDtAposentadoria.Clear()
                        mskcdTipoAposentadoria.Clear()
                    End If

                End If
            End If

            ' The aviso prévio type combo is preferred, then the day count; if neither is enabled,
            ' the focus is not moved.
            If cmbTipoAvisoPrevio.Enabled = True Then
                supVoltaCampo(cmbTipoAvisoPrevio)
            ElseIf mskNrDiasAvisoPrevio.Enabled = True Then
                supVoltaCampo(mskNrDiasAvisoPrevio)
            End If


        Catch ex As Exception
            ' Any exception in the chain lands here, leaving whatever steps already ran in effect.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class

' Partial form controller for a payment entry screen. It covers the form reset and the Enter/Leave
' handlers of the beneficiary and date fields. Limpa_form lays out the controls for whichever of
' optMatricula, optVerba or optValor is selected, empties the grids and LocMovimento, and puts
' focus on the first field to fill. The date Enter handlers fill empty fields with defaults built
' from glbDtRef or from locDataLimite and locDataLimiteAte, which DataLiquidoFolha and
' DataLiquidoAte supply. The Leave handlers validate the text and, in some states, call
' ReabreArquivo to reload data.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrLiquidoParcelamento
    Inherits SULibrary.SUControlador

    Private Sub Limpa_form()

' Errors up to the Exit Sub go to the Erro label and supTrataErro; from the On Error Resume Next
' further down, errors are ignored instead.
On Error GoTo Erro

    ' Grava and Exclui start disabled, and this routine does not enable them again.
    sbbButtonBar.Buttons.Item("Grava").Enabled = False
    sbbButtonBar.Buttons.Item("Exclui").Enabled = False
    
    glbCdAtivo = 0

    txtValor.Enabled = True

    lblTotalFuncionarios.Caption = "" ' ref Total do Liquido Calculado
    lblValorTotal.Caption = "" ' ref Total do Liquido Calculado

    txtcdParcela.Enabled = True
    cmdDataLiquido.Enabled = True

    txtcdParcela.Clear()
    mskCdBeneficiario.Clear()
    mskCdBeneficiario.Description = ""
    
    ' Matricula mode shows the trgMovimento grid for one employee and hides the value,
    ' installment, date and total controls; the other modes show the totals and then branch on
    ' optVerba and optValor.
    If optMatricula.Value = True Then
        trgMovimento.Visible = True
        trgDataControl.Visible = False
        ' The beneficiary field is shown when dsLiquido contains a "1" anywhere in its text, such
        ' as "01" or "10"; the same test sets column 3 of the grid in Verba mode.
        If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
            mskCdBeneficiario.Visible = True
        Else
            mskCdBeneficiario.Visible = False
        End If
        ' The calculation type goes back to the first list entry only when no matricula is typed,
        ' so a choice made for a loaded employee is kept.
        If txtCdMatricula.Text = "" Then
            cboTipoCalculo.ListIndex = 0
        End If
        txtValor.Visible = False
        txtcdParcela.Visible = False
        chkGera.Value = 0
        chkSubstitui.Value = 0
        chkGera.Enabled = False
        chkSubstitui.Enabled = False
        fraGera.Enabled = False
        mskDataPagtoParcelado.Visible = False
        mskDataPagamento.Visible = False
        mskDataPagamentoAte.Visible = False
        cmdDataLiquido.Visible = False
        cmdDataLiquidoAte.Visible = False
        lblNroDigitados.Visible = False
        lblTotalFuncionarios.Visible = False
        lblTotal.Visible = False
        lblValorTotal.Visible = False
    Else
        trgMovimento.Visible = True
        trgDataControl.Visible = False
        mskCdBeneficiario.Visible = False
        trgMovimento.FirstVisibleColumn = 1
        lblNroDigitados.Visible = True '0 movimentação digitado
        lblTotalFuncionarios.Visible = True '0 movimentação digitado
        lblTotal.Visible = True ' Acumulado de digitacao total ref funcionario
        lblValorTotal.Visible = True ' total ref funcionarios
    
        If optVerba.Value = True Then
            txtValor.Visible = True
            txtcdParcela.Visible = True
            chkGera.Value = 0
            chkSubstitui.Value = 0
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            fraGera.Enabled = False
            ' Columns 1 and 2 get style 34. Column 3 gets style 34 and is shown when dsLiquido
            ' contains "1"; otherwise it is hidden with style 8226.
            trgMovimento.ColumnStyle(1) = 34
            trgMovimento.ColumnStyle(2) = 34
            If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
                trgMovimento.ColumnVisible(3) = True
                trgMovimento.ColumnStyle(3) = 34
            Else
                trgMovimento.ColumnVisible(3) = False
                trgMovimento.ColumnStyle(3) = 8226
            End If
            mskDataPagtoParcelado.Visible = True
            mskDataPagamento.Visible = True
            mskDataPagamentoAte.Visible = True
            cmdDataLiquidoAte.Visible = True
            cmdDataLiquido.Visible = True
        ElseIf optValor.Value = True Then
            ' Value and installment fields are visible only when the generate or substitute box is
            ' checked, and Valor mode swaps trgMovimento for trgDataControl.
            If chkGera.Value Or chkSubstitui.Value Then
                txtValor.Visible = True
                txtcdParcela.Visible = True
            Else
                txtValor.Visible = False
                txtcdParcela.Visible = False
            End If
            trgMovimento.Visible = False
            trgDataControl.Visible = True
            fraGera.Enabled = True
            chkGera.Enabled = True
            chkSubstitui.Enabled = True
            mskDataPagtoParcelado.Visible = True
            mskDataPagamento.Visible = True
            mskDataPagamentoAte.Visible = True
            cmdDataLiquidoAte.Visible = True
            cmdDataLiquido.Visible = True
        End If
    End If
    
    ' For the non-matricula modes the caption lists each selected functional situation followed by
    ' a comma, and Mid then drops the last character. With situations 1 and 3 set,
    ' "Ativos,Pensionistas," becomes "Ativos,Pensionistas".
    If optMatricula.Value Then
        lblNroDigitados.Caption = "Funcionários:"
    Else
        lblNroDigitados.Caption = ""
        If dadosSelecaoFuncionario.inSituacaoFuncional(1) Then lblNroDigitados.Caption = "Ativos,"
        If dadosSelecaoFuncionario.inSituacaoFuncional(2) Then lblNroDigitados.Caption = lblNroDigitados.Caption & "Inativos,"
        If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then lblNroDigitados.Caption = lblNroDigitados.Caption & "Pensionistas,"
        If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then lblNroDigitados.Caption = lblNroDigitados.Caption & "Pensão Judicial,"
        lblNroDigitados.Caption = Mid(lblNroDigitados.Caption, 1, VB6Methods.Len6(lblNroDigitados.Caption) - 1)
    End If
    
    cboTipoCalculo.Enabled = True
    sbbButtonBar.Buttons.Item("Grava").Enabled = False
    sbbButtonBar.Buttons.Item("Exclui").Enabled = False
    sbbButtonBar.Buttons.Item("Imprime").Enabled = True
    sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

    optMatricula.Enabled = True
    optValor.Enabled = True
    optVerba.Enabled = True

    txtValor.Clear()
    ' LocMovimento is cut down to a single element and the grid row count is set to zero, so rows
    ' from the previous selection do not carry over.
    ReDim LocMovimento(0)
    trgMovimento.Rows = 0

    ' Only the grid left visible by the layout above is cleared, which is why this step runs after
    ' the mode branches.
    If trgMovimento.Visible = True Then
        trgMovimento.Clear()
    Else
        trgDataControl.Clear()
    End If

    ' Focus goes to the payment date in Valor or Verba mode, but only while the print panel is
    ' hidden.
    If pnlImprime.Visible = False Then
        If optValor.Value = True Or optVerba.Value = True Then
            supVoltaCampo(mskDataPagamento)
        End If
    End If

' Failures from here on are ignored, so an error while closing snpMovimento or moving focus does
' not stop the remaining resets.
On Error Resume Next
    
    snpMovimento.Close()

    If optMatricula.Value Then
        ' When both employee fields are enabled, they and the contract are cleared and focus goes
        ' to the name. Otherwise both are re-enabled and focus goes to the matricula code, and
        ' nothing is cleared.
        If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()
            mskSqContrato.Clear()
            txtNmFuncionario.Enabled = True
            supVoltaCampo(txtNmFuncionario)
        Else
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            supVoltaCampo(txtCdMatricula)
        End If
    End If

    ' An empty reference date sends focus to the calculation type. This runs last, so it overrides
    ' any focus set above.
    If mskDtRef.Text = "" Then
        supVoltaCampo(cboTipoCalculo)
    End If
    cboTipoCalculo.Enabled = True
    cboSqHabilitacao.Enabled = True

    Exit Sub

Erro:

    supTrataErro(Err, Nothing)

End Sub

Public Sub mskCdBeneficiario_Leave()
    
    Try

        ' supValidaCampo has to accept the field first; if it does not, no lookup or reload
        ' happens.
        If Not supValidaCampo(Me.mskCdBeneficiario) Then Exit Sub
    
        ' When focus moves to the matricula or contract field, the lookup and reload are skipped.
        If Me.Form.ActiveControl6 Is txtCdMatricula Then Exit Sub
        If Me.Form.ActiveControl6 Is mskSqContrato Then Exit Sub
    
        ' Val turns the text into a number: "007" becomes "7", and non-numeric text becomes "0".
        mskCdBeneficiario.Text = Val(mskCdBeneficiario.Text)
    
        ' If the control now holding focus has a zero window handle, the field is blanked; the
        ' next check then turns the blank into "0".
        If Me.Form.ActiveControl6.hWnd = 0 Then
            mskCdBeneficiario.Text = ""
        End If

        If mskCdBeneficiario.Text = "" Then
            mskCdBeneficiario.Text = "0"
        End If

        ' A matricula with a dash drops the character before its last digit: "1234-5" has length
        ' 6, so Mid(1,4) gives "1234" and the last character "5" is added, giving "12345".
        If InStr(txtCdMatricula.Text, "-") Then
            LoccdMatricula = Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) + Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1)
        Else
            LoccdMatricula = txtCdMatricula.Text

        End If

        ' Only a positive code is looked up. An empty name means the beneficiary is unknown: the
        ' user is warned, focus goes back and the reload is skipped. A code of 0 goes straight to
        ' ReabreArquivo.
        If Val(mskCdBeneficiario.Text) > 0 Then
            mskCdBeneficiario.Description = BuscaInformacaoBeneficiario(LoccdMatricula, mskSqContrato.Text, 1, mskCdBeneficiario.Text, "nmBeneficiario", "", dadosSelecaoFuncionario)
            If mskCdBeneficiario.Description = "" Then
                supSMsgBox("Beneficiário não cadastrado!", vbExclamation)
                supVoltaCampo(mskCdBeneficiario)
                Exit Sub
            End If
        End If

        ReabreArquivo()

    Catch ex As Exception

        ' In VB.NET the Catch block fills Err from the caught exception, so supTrataErro receives
        ' this handler's error.
        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataFim_Enter()

    Try

        ' The default end date is glbDtRef plus one month minus one day. For a glbDtRef on the
        ' first day of a 30-day month, this gives day 30 of that month.
        If mskDataFim.Text = "" Then mskDataFim.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataFim_Leave()

    Try

        ' An empty field and non-date text both show the same message and keep focus on the field.
        If mskDataFim.Text = "" Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataFim)
            Exit Sub
        End If

        If Not VB6Methods.IsDate6(mskDataFim.Text) Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataFim)
            Exit Sub
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataInicio_Enter()

    Try

        ' The default start date is glbDtRef in day/month/year form.
        If mskDataInicio.Text = "" Then mskDataInicio.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataInicio_Leave()

    Try

        If mskDataInicio.Text = "" Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataInicio)
            Exit Sub
        End If
        If Not VB6Methods.IsDate6(mskDataInicio.Text) Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataInicio)
            Exit Sub
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataPagamento_Enter()

    Try

        If mskDataPagamento.Text = "" Then

            ' DataLiquidoFolha must run first because it sets locDataLimite, which is read on the
            ' next line.
            DataLiquidoFolha()
    
            mskDataPagamento.Text = VB6Methods.Format6(locDataLimite, "dd/mm/yyyy", 0, 0)
    
            ' The text moves forward one day at a time until IsDate6 accepts it.
            Do Until VB6Methods.IsDate6(mskDataPagamento.Text)
                mskDataPagamento.Text = VB6VariantMethods.DateAdd6("d", 1, mskDataPagamento.Text)
            Loop
    
            ' With Sunday as the first weekday, a Saturday moves forward two days and a Sunday one
            ' day, so the default lands on a Monday.
            Select Case VB6Support.Weekday6(mskDataPagamento.Text, 1)
            Case vbSaturday
                mskDataPagamento.Text = VB6VariantMethods.DateAdd6("d", 2, mskDataPagamento.Text)
            Case vbSunday
                mskDataPagamento.Text = VB6VariantMethods.DateAdd6("d", 1, mskDataPagamento.Text)
            End Select
    
        End If
    
        ' The end date is filled from locDataLimiteAte through DataLiquidoAte whenever it is
        ' empty, even if the start date was already set.
        If mskDataPagamentoAte.Text = "" Then
            DataLiquidoAte()
            mskDataPagamentoAte.Text = VB6Methods.Format6(locDataLimiteAte, "dd/mm/yyyy", 0, 0)
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataPagamento_Leave()
    
    Try

        ' When focus moves to the date button or to a mode or check control, validation is skipped
        ' so the user can switch modes without error messages.
        If Me.Form.ActiveControl6 Is cmdDataLiquido Then Exit Sub
        If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
        If Me.Form.ActiveControl6 Is optVerba Then Exit Sub
        If Me.Form.ActiveControl6 Is optValor Then Exit Sub
        If Me.Form.ActiveControl6 Is chkGera Then Exit Sub
        If Me.Form.ActiveControl6 Is chkSubstitui Then Exit Sub

        If Not supValidaCampo(Me.mskDataPagamento) Then
            Exit Sub
        End If

        If Not ValidaData(Me.mskDataPagamento) Then Exit Sub

        If mskDataPagamento.Text = "" Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataPagamento)
            Exit Sub
        End If

        If Not VB6Methods.IsDate6(mskDataPagamento.Text) Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataPagamento)
            Exit Sub
        End If

        ' A weekend payment date is rejected here, while the Enter handler moves its own default
        ' past the weekend.
        Select Case VB6Support.Weekday6(mskDataPagamento.Text, 1)
            Case vbSunday
                supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagamento.Text & ".", vbExclamation)
                supVoltaCampo(mskDataPagamento)
                Exit Sub
        
            Case vbSaturday
                supSMsgBox("Data de Pagamento não pode ser no Sábado " & mskDataPagamento.Text & ".", vbExclamation)
                supVoltaCampo(mskDataPagamento)
                Exit Sub
        End Select
 
        ' An end date earlier than the start date is raised to match it: a start on day 10 and an
        ' end on day 5 leave both on day 10.
        If VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
            If VB6Methods.CDate6(mskDataPagamento.Text) > VB6Methods.CDate6(mskDataPagamentoAte.Text) Then
                mskDataPagamentoAte.Text = mskDataPagamento.Text
            End If
        End If

        ' ReabreArquivo runs only in Valor mode, with neither generate nor substitute checked and
        ' cboLetra hidden; the end-date and installment-date handlers use the same condition.
        If optValor.Value Then
            If Not (chkGera.Value Or chkSubstitui.Value) Then
                If Not cboLetra.Visible Then
                    ReabreArquivo()
                End If
            End If
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataPagamentoAte_Enter()
    Try
    
        ' An empty end date copies the start date, but only when the start date is valid.
        If mskDataPagamentoAte.Text = "" Then
            If VB6Methods.IsDate6(mskDataPagamento.Text) Then
                mskDataPagamentoAte.Text = VB6Methods.Format6(mskDataPagamento.Text, "dd/mm/yyyy", 0, 0)
            End If
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataPagamentoAte_Leave()
    
    Try
    
        ' The same focus exceptions as for the start date let a mode switch pass without
        ' validation.
        If Me.Form.ActiveControl6 Is cmdDataLiquido Then Exit Sub
        If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
        If Me.Form.ActiveControl6 Is optVerba Then Exit Sub
        If Me.Form.ActiveControl6 Is optValor Then Exit Sub
        If Me.Form.ActiveControl6 Is chkGera Then Exit Sub
        If Me.Form.ActiveControl6 Is chkSubstitui Then Exit Sub
    
        If Not supValidaCampo(Me.mskDataPagamentoAte) Then
            Exit Sub
        End If

        If Not ValidaData(Me.mskDataPagamentoAte) Then Exit Sub

        ' Any text IsDate6 rejects, including empty text, stops here with the "not informed"
        ' message.
        If Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
            supSMsgBox("Data (de) não Informada!", vbExclamation)
            supVoltaCampo(mskDataPagamentoAte)
            Exit Sub
        End If
        If mskDataPagamentoAte.Text = "" Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataPagamentoAte)
            Exit Sub
        End If
        If Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataPagamentoAte)
            Exit Sub
        End If
        ' Only Sunday is rejected for the end date; a Saturday is accepted.
        If VB6Support.Weekday6(mskDataPagamentoAte.Text, 1) = vbSunday Then
            supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagamentoAte.Text & ".", vbExclamation)
            supVoltaCampo(mskDataPagamentoAte)
            Exit Sub
        End If
        ' An end date before the start date is rejected and focus stays on the end date.
        If VB6Methods.CDate6(mskDataPagamentoAte.Text) < VB6Methods.CDate6(mskDataPagamento.Text) Then
            supSMsgBox("Data de Pagamento não pode Menor que " & mskDataPagamento.Text & ".", vbExclamation)
            supVoltaCampo(mskDataPagamentoAte)
            Exit Sub
        End If

        If optValor.Value Then
            If Not (chkGera.Value Or chkSubstitui.Value) Then
                If Not cboLetra.Visible Then
                    ReabreArquivo()
                End If
            End If
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDataPagtoParcelado_Leave()
    
    Try

        ' The same focus exceptions skip validation when the user moves to a mode, check or
        ' date-button control.
        If Me.Form.ActiveControl6 Is cmdDataLiquido Then Exit Sub
        If Me.Form.ActiveControl6 Is optMatricula Then Exit Sub
        If Me.Form.ActiveControl6 Is optVerba Then Exit Sub
        If Me.Form.ActiveControl6 Is optValor Then Exit Sub
        If Me.Form.ActiveControl6 Is chkGera Then Exit Sub
        If Me.Form.ActiveControl6 Is chkSubstitui Then Exit Sub

        If Not supValidaCampo(Me.mskDataPagtoParcelado) Then
            Exit Sub
        End If

        If Not ValidaData(Me.mskDataPagtoParcelado) Then Exit Sub

        If mskDataPagtoParcelado.Text = "" Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataPagtoParcelado)
            Exit Sub
        End If

        If Not VB6Methods.IsDate6(mskDataPagtoParcelado.Text) Then
            supSMsgBox("Data Inválida!", vbExclamation)
            supVoltaCampo(mskDataPagtoParcelado)
            Exit Sub
        End If

        ' The installment payment date follows the start date's rule and rejects both Saturday and
        ' Sunday.
        Select Case VB6Support.Weekday6(mskDataPagtoParcelado.Text, 1)
            Case vbSunday
                supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagtoParcelado.Text & ".", vbExclamation)
                supVoltaCampo(mskDataPagtoParcelado)
                Exit Sub
        
            Case vbSaturday
                supSMsgBox("Data de Pagamento não pode ser no Sábado " & mskDataPagtoParcelado.Text & ".", vbExclamation)
                supVoltaCampo(mskDataPagtoParcelado)
                Exit Sub
        End Select

        ' The installment date may not come before the end of the payment range; it may fall on
        ' that same day.
        If VB6Methods.CDate6(mskDataPagtoParcelado.Text) < VB6Methods.CDate6(mskDataPagamentoAte.Text) Then
            supSMsgBox("Data de Pagamento não pode ser menor que " & mskDataPagamentoAte.Text & ".", vbExclamation)
            supVoltaCampo(mskDataPagtoParcelado)
            Exit Sub
        End If

        If optValor.Value Then
            If Not (chkGera.Value Or chkSubstitui.Value) Then
                If Not cboLetra.Visible Then
                    ReabreArquivo()
                End If
            End If
        End If

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

Public Sub mskDtRef_Enter()
    Try

        ' The reference date defaults to glbDtRef in month/year form.
        If mskDtRef.Text = "" Then mskDtRef.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

    Catch ex As Exception

        supTrataErro(Err, Nothing)

    End Try

End Sub

End Class

' Event logic for a form that enters personnel-expense report values: a reset routine, a month
' spinner, six expense lines that each pair a value box with an "a liquidar" box, six deduction
' boxes, and the PASEP value boxes. Key presses go through shared helpers that toggle a per-line
' sign label when "-" is typed and then pass the key on to supInputNumerico. On leaving a value
' box, the text is validated and formatted. If the typed year equals glbExercicio, table
' RelLRFDespesaPessoal is queried through the shared recordset snpRelTabela, with the line code as
' cdConta. A non-zero value is then rejected when detail rows already exist for that account. The
' FunObter functions map the same line codes back to the matching controls.
Imports SULibrary

Partial Public Class frmRelLRF560DespesaPessoal2021
    Inherits SUControls.SUForm

#Region "Eventos "

    ''' <summary>
    ''' Returns the form to its entry state. The selection fields are reset and unlocked, every
    ''' expense, "a liquidar", sign and deduction field is emptied, the save and delete buttons are
    ''' turned off, and focus goes to the first key field for the current institution.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa 'volta para o campo inicial
        ' Selection combos go back to their first item and are re-enabled, so a new poder, entity
        ' and table can be chosen before any values are typed.
        cmbidPoder.ListIndex = 0
        mskcdEntidade.Text = ""
        cmbTabela.ListIndex = 0
        cmbidPoder.Enabled = True
        mskcdEntidade.Enabled = True
        cmbTabela.Enabled = True

        ' The month mask and spinner are made visible unless the table combo is on its second item
        ' (index 1).
        If cmbTabela.ListIndex <> 1 Then
            mskdtMes.Visible = True
            SpndtMes.Visible = True
        End If

        mskdtAno.Enabled = True
        cmbConta.Enabled = True
        cmdConsultaConta.Enabled = True
        mskdtMes.Text = ""
        mskcdNivel.Text = ""
        ' Each of the six expense lines is reset the same way: value text emptied, sign label
        ' cleared, and the "a liquidar" companion box hidden and emptied.
        txtVlDespesaAposentadoriasReserva.Text = ""
        lblSinalAposentadoriaReserva.Caption = ""
        txtVlALiquidarAposentadoriasReserva.Visible = False
        txtVlALiquidarAposentadoriasReserva.Text = ""
        txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Text = ""
        lblSinalDespesaPessoalNaoExecutadaOrcamentariamente.Caption = ""
        txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Visible = False
        txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Text = ""
        txtVlDespesaOutrasDespesasPessoal.Text = ""
        lblSinalOutrasDespesasPessoal.Caption = ""
        txtVlALiquidarOutrasDespesasPessoal.Visible = False
        txtVlALiquidarOutrasDespesasPessoal.Text = ""
        txtVlDespesaPensoes.Text = ""
        lblSinalPensoes.Caption = ""
        txtVlALiquidarPensoes.Visible = False
        txtVlALiquidarPensoes.Text = ""
        txtVlDespesasObrigacoesPatronais.Text = ""
        lblSinalObrigacoesPatronais.Caption = ""
        txtVlALiquidarObrigacoesPatronais.Visible = False
        txtVlALiquidarObrigacoesPatronais.Text = ""
        txtVlDespesaVencimentosVantagens.Text = ""
        lblSinalVencimentosVantagens.Caption = ""
        txtVlALiquidarVencimentosVantagens.Visible = False
        txtVlALiquidarVencimentosVantagens.Text = ""
        ' The "a liquidar" column header is hidden together with the six companion boxes.
        lblALiquidar.Visible = False

        ' The deduction control arrays are used with indexes 1 to 6, and index 0 is not touched
        ' here.
        For locContador = 1 To 6
            txtVlDeducao(locContador).Text = ""
            lblSinalDed(locContador).Caption = ""
        Next

        ' The PASEP fields are cleared only when funIsPrefeituraMiriDex() is true. Otherwise their
        ' text is left as it was.
        If funIsPrefeituraMiriDex() Then
            txtValorPASEP.Text = ""
            txtValorLiquidarPASEP.Text = ""
            txtValorLiquidarPASEP.Visible = False
        End If

        ' Guards against a combo left with no selection, so later code that reads ListIndex gets 0
        ' instead of -1.
        If cmbTabela.ListIndex = -1 Then
            cmbTabela.ListIndex = 0
        End If

        If cmbConta.ListIndex = -1 Then
            cmbConta.ListIndex = 0
        End If

        ' Save and delete stay disabled after a reset, and Text2_Enter relies on the Grava state.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        ' For institution 1, focus goes to the poder combo, and for any other institution it goes
        ' to the table combo.
        If locInstituicao = 1 Then

            ' Picks the first poder only when no poder is set in locIdPoder and the combo has no
            ' selection, so a chosen poder is kept.
            If locIdPoder = 0 And cmbidPoder.ListIndex = -1 Then
                cmbidPoder.ListIndex = 0
            End If

            supVoltaCampo(cmbidPoder)
        Else

            If cmbTabela.ListIndex = -1 Then
                cmbTabela.ListIndex = 0
            End If

            supVoltaCampo(cmbTabela)

        End If

    End Sub

    ''' <summary>
    ''' Moves the month down by one, staying within 1 to 12. Traced: "15" becomes "12", "5" becomes
    ''' "4", "1" stays "1", and an empty field (Val 0) stays unchanged.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        ElseIf Val(mskdtMes.Text) > 1 Then
            mskdtMes.Text = Val(mskdtMes.Text) - 1
        End If

        ' The description is rebuilt from the numeric month after every click, including when the
        ' value did not change.
        mskdtMes.Description = Trim$(funMesExtenso(Val(mskdtMes.Text)))

    End Sub

    ''' <summary>
    ''' Moves the month up by one, capped at 12. Traced: an empty field (Val 0) becomes "1", "11"
    ''' becomes "12", "12" stays, and "15" skips the increment and is then forced to "12".
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If

        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        End If

        mskdtMes.Description = Trim$(funMesExtenso(Val(mskdtMes.Text)))

    End Sub

    ''' <summary>
    ''' While the Grava button is enabled, entering Text2 sends a TAB keystroke, so focus moves on
    ''' to the next control.
    ''' </summary>
    Private Sub Text2_Enter() Handles Text2.Enter

        If sbbButtonBar.ButtonEnabled("Grava") Then
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Leave logic for the PASEP value. The checks match ProcessaLeaveDespesa, with account code 14
    ''' fixed, but a rejected value is reset to a formatted zero instead of "0".
    ''' </summary>
    Private Sub txtValorPASEP_Leave() Handles txtValorPASEP.Leave

        If supValidaCampo(txtValorPASEP) Then

            If String.IsNullOrWhiteSpace(txtValorPASEP) Then
                txtValorPASEP.Text = "0"
            End If


            supFormataConteudo(txtValorPASEP)

            ' The database check runs only when the typed year equals the current exercise year in
            ' glbExercicio, and other years are only formatted.
            If glbExercicio = Val(mskdtAno.Text) Then
                ' Looks for detail rows (cdNivel <> 0) of type 1 with month 0 for this poder, year
                ' and entity under account 14. The result is kept in glbSQL.
                glbSQL = "Select * FROM RelLRFDespesaPessoal WHERE idPoder = " & locIdPoder & " AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text)
                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 AND cdNivel <> 0 AND cdConta = 14 "

                ' The branch is entered when supCreateRecordset returns True or -1, because Not of
                ' that value compares equal to 0.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RO0, glbPlataforma, snpRelTabela)) = 0 Then

                    ' Any returned row means detail entries already exist for the account, so a
                    ' direct total is not accepted.
                    If Not snpRelTabela.EOF Then
                        'So critica o valor se for diferente de ZERO
                        If CDec(txtValorPASEP.Text) <> 0 Then
                            supSMsgBox("M1547 - Existe Natureza da Despesa cadastrada para esta conta.", 64)
                            ' The field is replaced with zero formatted to two decimals, and focus
                            ' is sent back to it.
                            txtValorPASEP.Text = VBLibrary.VB6Methods.Format6(0, "#,###,###,###,##0.00", 0, 0)
                            supVoltaCampo(txtValorPASEP)
                        End If
                    End If

                    ' The shared recordset is closed only inside the success branch, after its EOF
                    ' check.
                    snpRelTabela.Close()
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' Each KeyDown handler passes its own control and the key code to supVerificaTeclasEspeciais.
    ''' </summary>
    Private Sub txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.KeyDown
        supVerificaTeclasEspeciais(txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente, keyCode)
    End Sub

    Private Sub txtVlDespesaOutrasDespesasPessoal_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlDespesaOutrasDespesasPessoal.KeyDown
        supVerificaTeclasEspeciais(txtVlDespesaOutrasDespesasPessoal, keyCode)
    End Sub

    Private Sub txtVlDespesaPensoes_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlDespesaPensoes.KeyDown
        supVerificaTeclasEspeciais(txtVlDespesaPensoes, keyCode)
    End Sub

    Private Sub txtVlDespesasObrigacoesPatronais_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlDespesasObrigacoesPatronais.KeyDown
        supVerificaTeclasEspeciais(txtVlDespesasObrigacoesPatronais, keyCode)
    End Sub

    Private Sub txtVlDespesaVencimentosVantagens_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlDespesaVencimentosVantagens.KeyDown
        supVerificaTeclasEspeciais(txtVlDespesaVencimentosVantagens, keyCode)
    End Sub

    ''' <summary>
    ''' This handler is attached to the KeyDown events of both Aposentadorias boxes, and in both
    ''' cases it passes txtVlALiquidarAposentadoriasReserva to supVerificaTeclasEspeciais.
    ''' </summary>
    Private Sub txtVlALiquidarAposentadoriasReserva_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlALiquidarAposentadoriasReserva.KeyDown, txtVlDespesaAposentadoriasReserva.KeyDown
        supVerificaTeclasEspeciais(txtVlALiquidarAposentadoriasReserva, keyCode)
    End Sub

    Private Sub txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.KeyDown
        supVerificaTeclasEspeciais(txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente, keyCode)
    End Sub

    Private Sub txtVlALiquidarObrigacoesPatronais_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlALiquidarObrigacoesPatronais.KeyDown
        supVerificaTeclasEspeciais(txtVlALiquidarObrigacoesPatronais, keyCode)
    End Sub

    Private Sub txtVlALiquidarOutrasDespesasPessoal_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlALiquidarOutrasDespesasPessoal.KeyDown
        supVerificaTeclasEspeciais(txtVlALiquidarOutrasDespesasPessoal, keyCode)
    End Sub

    Private Sub txtVlALiquidarPensoes_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlALiquidarPensoes.KeyDown
        supVerificaTeclasEspeciais(txtVlALiquidarPensoes, keyCode)
    End Sub

    Private Sub txtVlALiquidarVencimentosVantagens_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtVlALiquidarVencimentosVantagens.KeyDown
        supVerificaTeclasEspeciais(txtVlALiquidarVencimentosVantagens, keyCode)
    End Sub

    ''' <summary>
    ''' The value box and the "a liquidar" box of one line share a single sign label, so typing "-"
    ''' in either one toggles the same sign.
    ''' </summary>
    Private Sub txtVlDespesaAposentadoriasReserva_KeyPress(ByRef keyAscii As Short) Handles txtVlDespesaAposentadoriasReserva.KeyPress
        ProcessaKeyPress(keyAscii, txtVlDespesaAposentadoriasReserva, lblSinalAposentadoriaReserva)
    End Sub

    Private Sub txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente_KeyPress(ByRef keyAscii As Short) Handles txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.KeyPress
        ProcessaKeyPress(keyAscii, txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente, lblSinalDespesaPessoalNaoExecutadaOrcamentariamente)
    End Sub

    Private Sub txtVlDespesaOutrasDespesasPessoal_KeyPress(ByRef keyAscii As Short) Handles txtVlDespesaOutrasDespesasPessoal.KeyPress
        ProcessaKeyPress(keyAscii, txtVlDespesaOutrasDespesasPessoal, lblSinalOutrasDespesasPessoal)
    End Sub

    Private Sub txtVlDespesaPensoes_KeyPress(ByRef keyAscii As Short) Handles txtVlDespesaPensoes.KeyPress
        ProcessaKeyPress(keyAscii, txtVlDespesaPensoes, lblSinalPensoes)
    End Sub

    Private Sub txtVlDespesasObrigacoesPatronais_KeyPress(ByRef keyAscii As Short) Handles txtVlDespesasObrigacoesPatronais.KeyPress
        ProcessaKeyPress(keyAscii, txtVlDespesasObrigacoesPatronais, lblSinalObrigacoesPatronais)
    End Sub

    Private Sub txtVlDespesaVencimentosVantagens_KeyPress(ByRef keyAscii As Short) Handles txtVlDespesaVencimentosVantagens.KeyPress
        ProcessaKeyPress(keyAscii, txtVlDespesaVencimentosVantagens, lblSinalVencimentosVantagens)
    End Sub

    Private Sub txtVlALiquidarAposentadoriasReserva_KeyPress(ByRef keyAscii As Short) Handles txtVlALiquidarAposentadoriasReserva.KeyPress
        ProcessaKeyPress(keyAscii, txtVlALiquidarAposentadoriasReserva, lblSinalAposentadoriaReserva)
    End Sub

    Private Sub txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente_KeyPress(ByRef keyAscii As Short) Handles txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.KeyPress
        ProcessaKeyPress(keyAscii, txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente, lblSinalDespesaPessoalNaoExecutadaOrcamentariamente)
    End Sub

    Private Sub txtVlALiquidarObrigacoesPatronais_KeyPress(ByRef keyAscii As Short) Handles txtVlALiquidarObrigacoesPatronais.KeyPress
        ProcessaKeyPress(keyAscii, txtVlALiquidarObrigacoesPatronais, lblSinalObrigacoesPatronais)
    End Sub

    Private Sub txtVlALiquidarOutrasDespesasPessoal_KeyPress(ByRef keyAscii As Short) Handles txtVlALiquidarOutrasDespesasPessoal.KeyPress
        ProcessaKeyPress(keyAscii, txtVlALiquidarOutrasDespesasPessoal, lblSinalOutrasDespesasPessoal)
    End Sub

    Private Sub txtVlALiquidarPensoes_KeyPress(ByRef keyAscii As Short) Handles txtVlALiquidarPensoes.KeyPress
        ProcessaKeyPress(keyAscii, txtVlALiquidarPensoes, lblSinalPensoes)
    End Sub

    Private Sub txtVlALiquidarVencimentosVantagens_KeyPress(ByRef keyAscii As Short) Handles txtVlALiquidarVencimentosVantagens.KeyPress
        ProcessaKeyPress(keyAscii, txtVlALiquidarVencimentosVantagens, lblSinalVencimentosVantagens)
    End Sub

    ''' <summary>
    ''' The number passed is the line's account code, which becomes cdConta in the query: 1
    ''' vencimentos, 2 obrigações patronais, 4 aposentadorias, 5 pensões, 7 outras despesas, 8 não
    ''' executada. Both boxes of a line use the same code.
    ''' </summary>
    Private Sub txtVlDespesaAposentadoriasReserva_Leave(sender As Object, e As EventArgs) Handles txtVlDespesaAposentadoriasReserva.Leave
        ProcessaLeaveDespesa(txtVlDespesaAposentadoriasReserva, 4)
    End Sub

    Private Sub txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente_Leave(sender As Object, e As EventArgs) Handles txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente.Leave
        ProcessaLeaveDespesa(txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente, 8)
    End Sub

    Private Sub txtVlDespesaOutrasDespesasPessoal_Leave(sender As Object, e As EventArgs) Handles txtVlDespesaOutrasDespesasPessoal.Leave
        ProcessaLeaveDespesa(txtVlDespesaOutrasDespesasPessoal, 7)
    End Sub

    Private Sub txtVlDespesaPensoes_Leave(sender As Object, e As EventArgs) Handles txtVlDespesaPensoes.Leave
        ProcessaLeaveDespesa(txtVlDespesaPensoes, 5)
    End Sub

    Private Sub txtVlDespesasObrigacoesPatronais_Leave(sender As Object, e As EventArgs) Handles txtVlDespesasObrigacoesPatronais.Leave
        ProcessaLeaveDespesa(txtVlDespesasObrigacoesPatronais, 2)
    End Sub

    Private Sub txtVlDespesaVencimentosVantagens_Leave(sender As Object, e As EventArgs) Handles txtVlDespesaVencimentosVantagens.Leave
        ProcessaLeaveDespesa(txtVlDespesaVencimentosVantagens, 1)
    End Sub

    Private Sub txtVlALiquidarAposentadoriasReserva_Leave(sender As Object, e As EventArgs) Handles txtVlALiquidarAposentadoriasReserva.Leave
        ProcessaLeaveDespesa(txtVlALiquidarAposentadoriasReserva, 4)
    End Sub

    Private Sub txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente_Leave(sender As Object, e As EventArgs) Handles txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente.Leave
        ProcessaLeaveDespesa(txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente, 8)
    End Sub

    Private Sub txtVlALiquidarObrigacoesPatronais_Leave(sender As Object, e As EventArgs) Handles txtVlALiquidarObrigacoesPatronais.Leave
        ProcessaLeaveDespesa(txtVlALiquidarObrigacoesPatronais, 2)
    End Sub

    Private Sub txtVlALiquidarOutrasDespesasPessoal_Leave(sender As Object, e As EventArgs) Handles txtVlALiquidarOutrasDespesasPessoal.Leave
        ProcessaLeaveDespesa(txtVlALiquidarOutrasDespesasPessoal, 7)
    End Sub

    Private Sub txtVlALiquidarPensoes_Leave(sender As Object, e As EventArgs) Handles txtVlALiquidarPensoes.Leave
        ProcessaLeaveDespesa(txtVlALiquidarPensoes, 5)
    End Sub

    Private Sub txtVlALiquidarVencimentosVantagens_Leave(sender As Object, e As EventArgs) Handles txtVlALiquidarVencimentosVantagens.Leave
        ProcessaLeaveDespesa(txtVlALiquidarVencimentosVantagens, 1)
    End Sub


    ''' <summary>
    ''' Index selects the deduction box, 1 to 6, inside the control array.
    ''' </summary>
    Private Sub txtVlDeducao_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        supVerificaTeclasEspeciais(txtVlDeducao(Index), KeyCode)
    End Sub

    ''' <summary>
    ''' Same sign toggle as ProcessaKeyPress, but applied to the deduction arrays by index, so each
    ''' deduction keeps its own sign label.
    ''' </summary>
    Private Sub txtVlDeducao_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        'Processa o caracter - 
        If VBLibrary.VB6VariantMethods.Chr6(KeyAscii) = "-" Then

            If lblSinalDed(Index).Caption = "" Then
                lblSinalDed(Index).Caption = "-"
            Else
                lblSinalDed(Index).Caption = ""
            End If

        End If

        ' The key is passed on after the toggle, so the label has already flipped whatever
        ' supInputNumerico then does with the "-" key.
        supInputNumerico(txtVlDeducao(Index), KeyAscii)


    End Sub

    ''' <summary>
    ''' No database check here: a valid deduction is formatted by supFormataConteudo and then forced
    ''' to a grouped two-decimal mask. For example, 1234.5 becomes 1,234.50, with separators
    ''' following the current culture.
    ''' </summary>
    Private Sub txtVlDeducao_Leave(ByRef Index As Short)

        'Chamada do script de validação
        If supValidaCampo(txtVlDeducao(Index)) Then

            supFormataConteudo(txtVlDeducao(Index))
            txtVlDeducao(Index).Text = VBLibrary.VB6Methods.Format6(txtVlDeducao(Index).Text, "#,###,###,###,##0.00", 0, 0)
        End If

    End Sub

    Private Sub txtVlDespesaAposentadoriasReserva_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
        supVerificaTeclasEspeciais(txtVlDespesaAposentadoriasReserva, keyCode)
    End Sub

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' Shared KeyPress logic for the expense boxes. Typing "-" flips the given sign label between
    ''' "" and "-". For example, pressing "-" twice leaves the label empty again. The key is then
    ''' passed on to supInputNumerico.
    ''' </summary>
    Private Sub ProcessaKeyPress(ByRef keyAscii As Short, ByRef parSuMask As SUControls.SUMask, ByRef parSuLabel As SUControls.SULabel)

        'Processa o caracter - 
        If VBLibrary.VB6VariantMethods.Chr6(keyAscii) = "-" Then

            If parSuLabel.Caption = "" Then
                parSuLabel.Caption = "-"
            Else
                parSuLabel.Caption = ""
            End If

        End If

        ' keyAscii is passed ByRef, so whatever supInputNumerico does to the key reaches the
        ' original event.
        supInputNumerico(parSuMask, keyAscii)

    End Sub

    ''' <summary>
    ''' Shared leave logic for the expense boxes. If the field passes supValidaCampo, a blank
    ''' becomes "0", the content is formatted, and for the current exercise year a non-zero value is
    ''' refused when detail rows exist under account parLinha.
    ''' </summary>
    Private Sub ProcessaLeaveDespesa(ByRef parSuMaskDespesa As SUControls.SUMask, parLinha As Int16)

        'Data: 28/07/2023 MOTIVO: EXIGENCIA DO CLIENTE SÓ CRITICAR QUANDO O VALOR FOR DIFERENTE ZERO
        If supValidaCampo(parSuMaskDespesa) Then

            ' A blank is turned into "0" before CDec runs below, because CDec on an empty string
            ' throws.
            If String.IsNullOrWhiteSpace(parSuMaskDespesa.Text) Then
                parSuMaskDespesa.Text = "0"
            End If

            supFormataConteudo(parSuMaskDespesa)

            ' As with PASEP, only the current exercise year is checked against the table.
            If glbExercicio = Val(mskdtAno.Text) Then
                ' parLinha is concatenated as cdConta. For example, the Pensões boxes pass 5 and
                ' query cdConta = 5 with month 0, type 1 and cdNivel <> 0.
                If (Not supCreateRecordset("Select * FROM RelLRFDespesaPessoal WHERE idPoder = " & locIdPoder & " AND dtMes = 0 AND dtAno = " & Val(mskdtAno.Text) & _
                " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1 AND cdNivel <> 0 AND cdConta = " & parLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RO0, glbPlataforma, snpRelTabela)) = 0 Then

                    If Not snpRelTabela.EOF Then
                        'So critica o valor se for diferente de ZERO
                        If CDec(parSuMaskDespesa.Text) <> 0 Then
                            supSMsgBox("M1547 - Existe Natureza da Despesa cadastrada para esta conta.", 64)
                            ' Reset to a plain "0" without formatting, and focus returns to the
                            ' same box.
                            parSuMaskDespesa.Text = "0"
                            supVoltaCampo(parSuMaskDespesa)
                        End If

                    End If

                    ' The recordset is closed only when it was opened successfully.
                    snpRelTabela.Close()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps a line code to its value box using the same codes the Leave handlers pass: 1, 2, 4, 5,
    ''' 7 or 8.
    ''' </summary>
    Private Function FunObterTxtVlDespesa(parLinha As Int16) As SUControls.SUMask

        Select Case parLinha

            Case 4
                Return txtVlDespesaAposentadoriasReserva

            Case 8
                Return txtVlDespesaDespesaPessoalNaoExecutadaOrcamentariamente

            Case 2
                Return txtVlDespesasObrigacoesPatronais

            Case 7
                Return txtVlDespesaOutrasDespesasPessoal

            Case 5
                Return txtVlDespesaPensoes

            Case 1
                Return txtVlDespesaVencimentosVantagens

            Case Else
                ' Any other code, such as 3 or 6, returns Nothing, so callers must check the
                ' result before using it.
                Return Nothing
        End Select


    End Function

    ''' <summary>
    ''' Same code mapping as FunObterTxtVlDespesa, but returns the line's "a liquidar" box.
    ''' </summary>
    Private Function FunObterTxtVlALiquidar(parLinha As Int16) As SUControls.SUMask

        Select Case parLinha

            Case 4
                Return txtVlALiquidarAposentadoriasReserva

            Case 8
                Return txtVlALiquidarDespesaPessoalNaoExecutadaOrcamentariamente

            Case 2
                Return txtVlALiquidarObrigacoesPatronais

            Case 7
                Return txtVlALiquidarOutrasDespesasPessoal

            Case 5
                Return txtVlALiquidarPensoes

            Case 1
                Return txtVlALiquidarVencimentosVantagens

            Case Else
                Return Nothing
        End Select


    End Function

    ''' <summary>
    ''' Same code mapping, returning the sign label that both boxes of the line share. Codes outside
    ''' the six return Nothing.
    ''' </summary>
    Private Function FunObterLblSinalDespesa(parLinha As Int16) As SUControls.SULabel

        Select Case parLinha

            Case 4
                Return lblSinalAposentadoriaReserva

            Case 8
                Return lblSinalDespesaPessoalNaoExecutadaOrcamentariamente

            Case 2
                Return lblSinalObrigacoesPatronais

            Case 7
                Return lblSinalOutrasDespesasPessoal

            Case 5
                Return lblSinalPensoes

            Case 1
                Return lblSinalVencimentosVantagens

            Case Else
                Return Nothing
        End Select


    End Function

#End Region

#Region "Outros Eventos "

    ''' <summary>
    ''' PASEP input goes straight to supInputNumerico with no sign-label toggle, unlike the expense
    ''' lines.
    ''' </summary>
    Private Sub txtValorPASEP_KeyPress(ByRef keyAscii As Short) Handles txtValorPASEP.KeyPress
        supInputNumerico(txtValorPASEP, keyAscii)
    End Sub

    Private Sub txtValorPASEP_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtValorPASEP.KeyDown
        supVerificaTeclasEspeciais(txtValorPASEP, keyCode)
    End Sub

    ''' <summary>
    ''' The "liquidar" PASEP value is only defaulted to "0" when blank and then formatted, with no
    ''' database check and no zeroing.
    ''' </summary>
    Private Sub txtValorLiquidarPASEP_Leave(sender As Object, e As EventArgs) Handles txtValorLiquidarPASEP.Leave

        If supValidaCampo(txtValorLiquidarPASEP) Then

            If String.IsNullOrWhiteSpace(txtValorLiquidarPASEP.Text) Then
                txtValorLiquidarPASEP.Text = "0"
            End If

            supFormataConteudo(txtValorLiquidarPASEP)
        End If

    End Sub

    Private Sub txtValorLiquidarPASEP_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtValorLiquidarPASEP.KeyDown
        supVerificaTeclasEspeciais(txtValorLiquidarPASEP, keyCode)
    End Sub


    Private Sub txtValorLiquidarPASEP_KeyPress(ByRef keyAscii As Short) Handles txtValorLiquidarPASEP.KeyPress
        supInputNumerico(txtValorLiquidarPASEP, keyAscii)
    End Sub

#End Region

End Class

' Handles clearing and per-field entry on a form that records personnel expense figures by power,
' entity, year and month, held in indexed control arrays for expense, to-liquidate, deduction,
' contribution and social security values. Each numeric array follows the same cycle: KeyDown
' hands special keys to supVerificaTeclasEspeciais, KeyPress flips a companion sign label when '-'
' is typed before filtering the key through supInputNumerico, and Leave validates and reformats
' the text to two decimals. On leave, the expense, to-liquidate and PASEP fields also query
' RelLRFDespesaPessoal and zero the value if detail rows already exist for that account. Limpa
' puts every control back to its starting state and returns focus to the first key field.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.modSUMaskEdBox
Imports GARMETIX.Financeira.Utils.Functions.modFuncoesGlobais
Imports GARMETIX.Financeira.Utils.Constants.modConstantesGerais
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SUControls
Imports CP.Utils.Functions
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports CP.Dominio
Imports Torravo.CP.DiasMeses
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmRelLRF560DespesaPessoal
    Inherits SUForm


    ''' <summary>
    ''' Resets selections, enables the key fields, empties every value and sign, hides the
    ''' conditional inputs, then disables saving and deleting.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        cmbidPoder.ListIndex = 0

        mskcdEntidade.Text = ""
        cmbTabela.ListIndex = 0
        cmbidPoder.Enabled = True
        mskcdEntidade.Enabled = True
        cmbTabela.Enabled = True
        ' cmbTabela was set to index 0 just above, so on this path the month label, mask, spinner
        ' and month-name caption are made visible.
        If cmbTabela.ListIndex <> 1 Then
            lblMes.Visible = True
            mskdtMes.Visible = True
            SpndtMes.Visible = True
            lbldsMesExtenso.Visible = True
        End If
        mskdtAno.Enabled = True
        cmbConta.Enabled = True
        cmdConsultaConta.Enabled = True
        mskdtMes.Text = ""
        mskcdNivel.Text = ""
        lbldsCatEconomica.Caption = ""

        ' Indexes 1 to 11 cover the expense array, its sign labels and the to-liquidate array. The
        ' to-liquidate boxes are hidden as well as emptied.
        For locContador = 1 To 11
            txtvlDespesa(locContador).Text = ""
            lblSinal(locContador).Caption = ""
            txtvlALiquidar(locContador).Visible = False
            txtvlALiquidar(locContador).Text = ""
        Next

        lblALiquidar.Visible = False

        ' The deduction array and its sign labels use indexes 1 to 6.
        For locContador = 1 To 6
            txtVlDeducao(locContador).Text = ""
            lblSinalDed(locContador).Caption = ""
        Next

        ' The contribution array and its sign labels also use indexes 1 to 6.
        For locContador = 1 To 6
            txtVlContribuicao(locContador).Text = ""
            lblSinalcon(locContador).Caption = ""
        Next

        ' The social security array and its sign labels use indexes 1 to 4.
        For locContador = 1 To 4
            txtVlPrevidenciaria(locContador).Text = ""
            lblSinalPrev(locContador).Caption = ""
        Next

        ' The previous-year liquidated fields are cleared only when the movement year is 2008 or
        ' later and the state is MG, and the to-liquidate one is hidden.
        If Year(glbDtMovimento) >= 2008 And glbUFPrefeitura = "MG" Then
            txtvlLiquidadoAnt.Text = ""
            txtvlALiquidarAnt.Text = ""
            txtvlALiquidarAnt.Visible = False
        End If

        ' The PASEP pair is cleared only for the Rio de Janeiro municipality, and the to-liquidate
        ' PASEP box is hidden.
        If funIsPrefeituraRioJaneiro() Then
            txtValorPASEP.Text = ""
            txtValorLiquidarPASEP.Text = ""
            txtValorLiquidarPASEP.Visible = False
        End If

        lblFixacao.Visible = False
        txtvlFixacao.Visible = False
        lblSinalFixacao.Visible = False
        txtvlFixacao.Text = ""
        lblSinalFixacao.Caption = ""
        lbldsMesExtenso.Caption = ""

        ' A ListIndex of -1 means no item is selected. Falling back to the first entry keeps later
        ' reads of the combo on a valid item.
        If cmbTabela.ListIndex = -1 Then
            cmbTabela.ListIndex = 0
        End If

        If cmbConta.ListIndex = -1 Then
            cmbConta.ListIndex = 0
        End If

        ' With both buttons off, a just-cleared form cannot be saved or deleted from the bar.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        ' When locInstituicao is 1, focus goes to the power combo, which gets a default selection
        ' if none is set. Otherwise focus starts at the table combo.
        If locInstituicao = 1 Then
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
    ''' Values above 12 snap to 12, and values from 2 to 12 go down by one. Examples: "15" becomes
    ''' "12" and "5" becomes 4. "1" or an empty box (Val gives 0) is left as is, so the caption is
    ''' built from 1 or 0.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        Else
            If Val(mskdtMes.Text) > 1 Then
                mskdtMes.Text = Val(mskdtMes.Text) - 1
            End If
        End If

        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))

    End Sub

    ''' <summary>
    ''' Any value below 12 goes up by one, including an empty box: Val("") is 0, which becomes 1.
    ''' "12" is left as is, and "20" is clamped back to "12".
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If

        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        End If

        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))

    End Sub

    ''' <summary>
    ''' While saving is enabled, focus landing here is pushed on with a TAB keystroke, so the
    ''' control is stepped over.
    ''' </summary>
    Private Sub Text2_Enter() Handles Text2.Enter

        If sbbButtonBar.ButtonEnabled("Grava") Then
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Only validates and formats the value. Unlike the PASEP value, this field runs no database
    ''' check.
    ''' </summary>
    Private Sub txtValorLiquidarPASEP_Leave() Handles txtValorLiquidarPASEP.Leave

        If supValidaCampo(txtValorLiquidarPASEP) Then
            supFormataConteudo(txtValorLiquidarPASEP)
            txtValorLiquidarPASEP.Text = Format6(txtValorLiquidarPASEP.Text, "#,###,###,###,##0.00", 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' After formatting, rejects a non-zero PASEP value when detail rows exist. PASEP is not part
    ''' of the indexed arrays, so it is checked against the fixed account code 14.
    ''' </summary>
    Private Sub txtValorPASEP_Leave() Handles txtValorPASEP.Leave

        If supValidaCampo(txtValorPASEP) Then

            supFormataConteudo(txtValorPASEP)
            txtValorPASEP.Text = Format6(txtValorPASEP.Text, "#,###,###,###,##0.00", 0, 0)

            ' The existence check runs only when the entered year equals the movement year. For
            ' other years any value is accepted.
            If Year(glbDtMovimento) = Val(mskdtAno.Text) Then

                ' The query looks for rows with month 0, type 1 and a non-zero level for the same
                ' power, year and entity. Val reduces the typed year and entity to numbers before
                ' they are concatenated into the SQL.
                glbSQL = "Select * FROM RelLRFDespesaPessoal" & " WHERE idPoder = " & locIdPoder & " AND dtMes = 0" & " AND dtAno = " & Val(mskdtAno.Text)
                glbSQL += " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1" & " AND cdNivel <> 0 AND cdConta = 14 "

                ' Not r = 0 holds only when r is True (-1), so the check runs only when the
                ' recordset opened.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpOpenDynamicReadLock, glbPlataforma, snpRelTabela)) = 0 Then

                    If Not snpRelTabela.EOF Then
                        ' Zero is always accepted. Only a non-zero amount conflicts with existing
                        ' detail rows.
                        If CDec(txtValorPASEP.Text) <> 0 Then
                            supSMsgBox("M1547 - Existe Natureza da Despesa cadastrada para esta conta.", vbInformation)
                            ' The reset value is written already formatted, and focus is sent back
                            ' to the field.
                            txtValorPASEP.Text = Format6(0, "#,###,###,###,##0.00", 0, 0)
                            supVoltaCampo(txtValorPASEP)
                        End If
                    End If

                    ' The recordset is closed whether or not a row was found, but only on the
                    ' branch where it was opened.
                    snpRelTabela.Close()

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Index selects the element of the to-liquidate control array being edited.
    ''' </summary>
    Private Sub txtvlALiquidar_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        supVerificaTeclasEspeciais(txtvlALiquidar(Index), KeyCode)

    End Sub

    ''' <summary>
    ''' '-' flips lblSinal(Index), the same sign labels the expense array uses. A minus typed in
    ''' either array at the same index therefore toggles one shared label.
    ''' </summary>
    Private Sub txtvlALiquidar_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        If Chr6(KeyAscii) = "-" Then
            If lblSinal(Index).Caption = "" Then
                lblSinal(Index).Caption = "-"
            Else
                lblSinal(Index).Caption = ""
            End If
        End If

        supInputNumerico(txtvlALiquidar(Index), KeyAscii)

    End Sub

    ''' <summary>
    ''' Runs the same formatting and existence check as the expense array, with Index used directly
    ''' as the account code. For example, element 3 is checked against cdConta = 3.
    ''' </summary>
    Private Sub txtvlALiquidar_Leave(ByRef Index As Short)

        If supValidaCampo(txtvlALiquidar(Index)) Then
            supFormataConteudo(txtvlALiquidar(Index))
            txtvlALiquidar(Index).Text = Format6(txtvlALiquidar(Index).Text, "#,###,###,###,##0.00", 0, 0)
            txtvlALiquidar(Index).Text = txtvlALiquidar(Index).Text

            If Year(glbDtMovimento) = Val(mskdtAno.Text) Then

                glbSQL = "Select * FROM RelLRFDespesaPessoal" & " WHERE idPoder = " & locIdPoder & " AND dtMes = 0" & " AND dtAno = " & Val(mskdtAno.Text)
                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1" & " AND cdNivel <> 0 AND cdConta = " & Index

                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpOpenDynamicReadLock, glbPlataforma, snpRelTabela)) = 0 Then

                    If Not snpRelTabela.EOF Then
                        If CDec(txtvlALiquidar(Index).Text) <> 0 Then
                            supSMsgBox("M1547 - Existe Natureza da Despesa cadastrada para esta conta.", vbInformation)
                            ' Unlike the PASEP reset, this writes an unformatted "0".
                            txtvlALiquidar(Index).Text = "0"
                            supVoltaCampo(txtvlALiquidar(Index))
                        End If
                    End If

                    snpRelTabela.Close()

                End If

            End If

        End If

    End Sub

    Private Sub txtvlALiquidarAnt_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlALiquidarAnt.KeyDown

        supVerificaTeclasEspeciais(txtvlALiquidarAnt, KeyCode)

    End Sub

    ''' <summary>
    ''' This field has no sign label, so '-' gets no special handling and only the numeric filter
    ''' applies.
    ''' </summary>
    Private Sub txtvlALiquidarAnt_KeyPress(ByRef KeyAscii As Short) Handles txtvlALiquidarAnt.KeyPress

        supInputNumerico(txtvlALiquidarAnt, KeyAscii)

    End Sub

    ''' <summary>
    ''' Only validates and formats the value, with no database lookup.
    ''' </summary>
    Private Sub txtvlALiquidarAnt_Leave() Handles txtvlALiquidarAnt.Leave

        If supValidaCampo(txtvlALiquidarAnt) Then

            supFormataConteudo(txtvlALiquidarAnt)
            txtvlALiquidarAnt.Text = Format6(txtvlALiquidarAnt.Text, "#,###,###,###,##0.00", 0, 0)

        End If

    End Sub

    Private Sub txtVlContribuicao_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        supVerificaTeclasEspeciais(txtVlContribuicao(Index), KeyCode)

    End Sub

    ''' <summary>
    ''' '-' flips the contribution sign label lblSinalcon(Index) before the key goes through the
    ''' numeric filter.
    ''' </summary>
    Private Sub txtVlContribuicao_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        If Chr6(KeyAscii) = "-" Then
            If lblSinalcon(Index).Caption = "" Then
                lblSinalcon(Index).Caption = "-"
            Else
                lblSinalcon(Index).Caption = ""
            End If
        End If

        supInputNumerico(txtVlContribuicao(Index), KeyAscii)

    End Sub

    ''' <summary>
    ''' Contribution values are formatted on leave but are never checked against existing detail
    ''' rows.
    ''' </summary>
    Private Sub txtVlContribuicao_Leave(ByRef Index As Short)

        If supValidaCampo(txtVlContribuicao(Index)) Then
            supFormataConteudo(txtVlContribuicao(Index))
            txtVlContribuicao(Index).Text = Format6(txtVlContribuicao(Index).Text, "#,###,###,###,##0.00", 0, 0)
            txtVlContribuicao(Index).Text = txtVlContribuicao(Index).Text
        End If

    End Sub

    Private Sub txtVlDeducao_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        supVerificaTeclasEspeciais(txtVlDeducao(Index), KeyCode)

    End Sub

    ''' <summary>
    ''' '-' flips the deduction sign label lblSinalDed(Index).
    ''' </summary>
    Private Sub txtVlDeducao_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        If Chr6(KeyAscii) = "-" Then
            If lblSinalDed(Index).Caption = "" Then
                lblSinalDed(Index).Caption = "-"
            Else
                lblSinalDed(Index).Caption = ""
            End If
        End If

        supInputNumerico(txtVlDeducao(Index), KeyAscii)

    End Sub

    ''' <summary>
    ''' Deduction values are only validated and formatted, with no existence check.
    ''' </summary>
    Private Sub txtVlDeducao_Leave(ByRef Index As Short)

        If supValidaCampo(txtVlDeducao(Index)) Then
            supFormataConteudo(txtVlDeducao(Index))
            txtVlDeducao(Index).Text = Format6(txtVlDeducao(Index).Text, "#,###,###,###,##0.00", 0, 0)
            txtVlDeducao(Index).Text = txtVlDeducao(Index).Text
        End If

    End Sub

    Private Sub txtVlDespesa_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        supVerificaTeclasEspeciais(txtvlDespesa(Index), KeyCode)

    End Sub

    ''' <summary>
    ''' The minus sign is tracked in lblSinal(Index) rather than in the text, so the formatted
    ''' amount itself stays unsigned.
    ''' </summary>
    Private Sub txtVlDespesa_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        If Chr6(KeyAscii) = "-" Then
            If lblSinal(Index).Caption = "" Then
                lblSinal(Index).Caption = "-"
            Else
                lblSinal(Index).Caption = ""
            End If
        End If

        supInputNumerico(txtvlDespesa(Index), KeyAscii)

    End Sub

    ''' <summary>
    ''' After formatting, a non-zero amount is rejected if detail rows exist for account code Index
    ''' in the movement year. The check has the same conditions as the PASEP one.
    ''' </summary>
    Private Sub txtVlDespesa_Leave(ByRef Index As Short)

        If supValidaCampo(txtvlDespesa(Index)) Then
            supFormataConteudo(txtvlDespesa(Index))
            txtvlDespesa(Index).Text = Format6(txtvlDespesa(Index).Text, "#,###,###,###,##0.00", 0, 0)
            txtvlDespesa(Index).Text = txtvlDespesa(Index).Text

            If Year(glbDtMovimento) = Val(mskdtAno.Text) Then

                glbSQL = "Select * FROM RelLRFDespesaPessoal" & " WHERE idPoder = " & locIdPoder & " AND dtMes = 0" & " AND dtAno = " & Val(mskdtAno.Text)
                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text) & " And idTipo = 1" & " AND cdNivel <> 0 AND cdConta = " & Index

                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpOpenDynamicReadLock, glbPlataforma, snpRelTabela)) = 0 Then

                    If Not snpRelTabela.EOF Then
                        If CDec(txtvlDespesa(Index).Text) <> 0 Then
                            supSMsgBox("M1547 - Existe Natureza da Despesa cadastrada para esta conta.", vbInformation)
                            txtvlDespesa(Index).Text = "0"
                            supVoltaCampo(txtvlDespesa(Index))
                        End If
                    End If

                    snpRelTabela.Close()

                End If
            End If
        End If

    End Sub

    Private Sub txtvlFixacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlFixacao.KeyDown

        supVerificaTeclasEspeciais(txtvlFixacao, KeyCode)

    End Sub

    ''' <summary>
    ''' The appropriation field has no sign label, so it accepts only the numeric filter.
    ''' </summary>
    Private Sub txtvlFixacao_KeyPress(ByRef KeyAscii As Short) Handles txtvlFixacao.KeyPress

        supInputNumerico(txtvlFixacao, KeyAscii)

    End Sub

    ''' <summary>
    ''' Appropriation values are formatted on leave without any database check.
    ''' </summary>
    Private Sub txtvlFixacao_Leave() Handles txtvlFixacao.Leave

        If supValidaCampo(txtvlFixacao) Then
            supFormataConteudo(txtvlFixacao)
            txtvlFixacao.Text = Format6(txtvlFixacao.Text, "#,###,###,###,##0.00", 0, 0)
            txtvlFixacao.Text = txtvlFixacao.Text
        End If

    End Sub

    Private Sub txtvlLiquidadoAnt_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlLiquidadoAnt.KeyDown

        supVerificaTeclasEspeciais(txtvlLiquidadoAnt, KeyCode)

    End Sub

    ''' <summary>
    ''' The previous-year liquidated field has no sign handling.
    ''' </summary>
    Private Sub txtvlLiquidadoAnt_KeyPress(ByRef KeyAscii As Short) Handles txtvlLiquidadoAnt.KeyPress

        supInputNumerico(txtvlLiquidadoAnt, KeyAscii)

    End Sub

    ''' <summary>
    ''' Only validates and formats the value.
    ''' </summary>
    Private Sub txtvlLiquidadoAnt_Leave() Handles txtvlLiquidadoAnt.Leave

        If supValidaCampo(txtvlLiquidadoAnt) Then
            supFormataConteudo(txtvlLiquidadoAnt)
            txtvlLiquidadoAnt.Text = Format6(txtvlLiquidadoAnt.Text, "#,###,###,###,##0.00", 0, 0)
        End If

    End Sub

    Private Sub txtVlPrevidenciaria_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        supVerificaTeclasEspeciais(txtVlPrevidenciaria(Index), KeyCode)

    End Sub

    ''' <summary>
    ''' '-' flips the social security sign label lblSinalPrev(Index).
    ''' </summary>
    Private Sub txtVlPrevidenciaria_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        If Chr6(KeyAscii) = "-" Then
            If lblSinalPrev(Index).Caption = "" Then
                lblSinalPrev(Index).Caption = "-"
            Else
                lblSinalPrev(Index).Caption = ""
            End If
        End If

        supInputNumerico(txtVlPrevidenciaria(Index), KeyAscii)

    End Sub

    ''' <summary>
    ''' Social security values are formatted to two decimals on leave, with no existence check.
    ''' </summary>
    Private Sub txtVlPrevidenciaria_Leave(ByRef Index As Short)

        If supValidaCampo(txtVlPrevidenciaria(Index)) Then
            supFormataConteudo(txtVlPrevidenciaria(Index))
            txtVlPrevidenciaria(Index).Text = Format6(txtVlPrevidenciaria(Index).Text, "#,###,###,###,##0.00", 0, 0)
            txtVlPrevidenciaria(Index).Text = txtVlPrevidenciaria(Index).Text
        End If

    End Sub


End Class

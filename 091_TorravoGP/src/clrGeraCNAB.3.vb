' Handles events on the CNAB generation screen: the account-type button of each of the five
' payment-form rows (chkForma_000 to chkForma_004), the two emission combos that gate their update
' checkboxes, and the bank combo that calls subHabilitaGeraSantander. btnSelecaoTipoContaClick
' serves all five rows. It passes bank code, row index and bank name to a modal dialog through
' glbItemSelect, then moves focus to the next enabled row. It then queries ParametroGeracaoBanco
' to show whether that row has saved data. It shares glbItemSelect, glbSQL and glbSnapShot with
' other code, so each value is set, used and cleared or closed in turn.
Imports SULibrary
Imports VB6 = VBLibrary.VB6Support

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador
    Public WithEvents cboInBanco As SUControls.ISUComboBox
    Public WithEvents chkForma_001 As SUControls.ISUCheckBox
    Public WithEvents chkForma_002 As SUControls.ISUCheckBox
    Public WithEvents chkForma_003 As SUControls.ISUCheckBox
    Public WithEvents chkForma_000 As SUControls.ISUCheckBox
    Public WithEvents chkForma_004 As SUControls.ISUCheckBox
    ''' <summary>
    ''' Row handler that receives that row's index and controls; index also becomes cdSequencia in
    ''' the lookup query below.
    ''' </summary>
    Private Sub btnSelecaoTipoContaClick(index As Integer, btnSelecaoTipoConta As SUControls.SUFocusButton, chkforma As SUControls.SUCheckBox, mskcdTipoContaCorrente As SUControls.SUMask, txtCdOperacao As SUControls.SUMask)
        Try

            ' An unchecked row opens no dialog; focus just returns to its checkbox.
            If chkforma.Value = 0 Then
                supVoltaCampo(chkforma)
                Exit Sub
            End If

            ' The calendar position globals are set only on desktop; otherwise they keep their
            ' previous values.
            If supAmbienteDesktop() = True Then
                glbTopCalendario = Form.Top
                glbLeftCalendario = Form.Left + Form.Left + btnSelecaoTipoConta.Width
            End If

            ' Packs "bank code@row@bank name" for the dialog, e.g. code 5, row 2 gives "5@2@"
            ' followed by the combo text.
            glbItemSelect = CDbl(loccdBACEN(locBanco).Value) & "@" & index & "@" & cboInBanco.Text

            VBLibrary.VB6Methods.DoEvents6()

            If chkforma.Value = 1 Then
                ' The dialog is modal, so it reads glbItemSelect before it is cleared below.
                LiquidoForms.frmOperacaoTipoConta.Show(1, Nothing)
            End If

            glbItemSelect = ""
            locContador = 0
            ' The search for the next row starts after the current one, so focus never goes back
            ' to an earlier row.
            locContador = index + 1

            ' validar proximo forma habilitada
            Do While locContador <= 4
                ' Focus goes to the first enabled checkbox after index, and glbItemSelect keeps
                ' its row number; for index 4 the loop never runs and glbItemSelect stays empty.
                If locContador = 0 AndAlso chkForma_000.Enabled Then
                    supVoltaCampo(chkForma_000)
                    glbItemSelect = locContador
                    Exit Do
                ElseIf locContador = 1 AndAlso chkForma_001.Enabled Then
                    supVoltaCampo(chkForma_001)
                    glbItemSelect = locContador
                    Exit Do
                ElseIf locContador = 2 AndAlso chkForma_002.Enabled Then
                    supVoltaCampo(chkForma_002)
                    glbItemSelect = locContador
                    Exit Do
                ElseIf locContador = 3 AndAlso chkForma_003.Enabled Then
                    supVoltaCampo(chkForma_003)
                    glbItemSelect = locContador
                    Exit Do
                ElseIf locContador = 4 AndAlso chkForma_004.Enabled Then
                    supVoltaCampo(chkForma_004)
                    glbItemSelect = locContador
                    Exit Do
                End If

                glbItemSelect = locContador
                locContador = locContador + 1
            Loop

            ' When the loop ran out, glbItemSelect holds 4. For example, from row 3 with
            ' chkForma_004 disabled, no branch matches and focus falls to mskDataPagamentoDe.
            If Not glbItemSelect = "" Then
                If CInt(glbItemSelect) = 0 AndAlso chkForma_000.Enabled Then
                    supVoltaCampo(chkForma_000)

                ElseIf CInt(glbItemSelect) = 1 AndAlso chkForma_001.Enabled Then
                    supVoltaCampo(chkForma_001)

                ElseIf CInt(glbItemSelect) = 2 AndAlso chkForma_002.Enabled Then
                    supVoltaCampo(chkForma_002)

                ElseIf CInt(glbItemSelect) = 3 AndAlso chkForma_003.Enabled Then
                    supVoltaCampo(chkForma_003)

                ElseIf CInt(glbItemSelect) = 4 AndAlso chkForma_004.Enabled Then
                    supVoltaCampo(chkForma_004)

                Else
                    supVoltaCampo(mskDataPagamentoDe)

                End If
            End If

            VBLibrary.VB6Methods.DoEvents6()

            ' Looks up a saved record (cdRegistro 1) for this bank and row.
            glbSQL = "SELECT TOP 1 cdBanco FROM ParametroGeracaoBanco where cdRegistro = 1 and cdBanco = " & CDbl(loccdBACEN(locBanco).Value) & " and cdSequencia = " & index
            ' If the query fails, the handler stops before the button colour and fields are
            ' updated.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supResultSet, glbPlataforma) Then
                Exit Sub
            End If

            ' A saved record colours the button (QBColor 9), marks the row as saved, and clears
            ' and locks the account-type field.
            If Not glbSnapShot.EOF Then
                btnSelecaoTipoConta.BackColor = VB6.FromOleColor6(QBColor(9))
                SetaDadosGravado(index, True)
                mskcdTipoContaCorrente.Text = ""
                mskcdTipoContaCorrente.Description = ""
                mskcdTipoContaCorrente.Enabled = False
            Else
                btnSelecaoTipoConta.BackColor = System.Drawing.SystemColors.Control
                SetaDadosGravado(index, False)

                ' With no saved record, the inputs are re-enabled only if the row is still
                ' checked.
                If chkforma.Value = 1 Then
                    txtCdOperacao.Enabled = True
                    mskcdTipoContaCorrente.Enabled = True
                End If
            End If

            ' Closes the shared snapshot so the next global query can reuse it.
            glbSnapShot.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub btnSelecaoTipoContaLeave(btnSelecaoTipoConta As SUControls.SUFocusButton)
        Try
            supValidaCampo(btnSelecaoTipoConta)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only list item 1 allows the update checkbox; any other choice disables it and clears it, so
    ''' a hidden tick cannot remain.
    ''' </summary>
    Public Sub cboEmissao_Click()
        Try
            If cboEmissao.ListIndex = 1 Then
                chkAtualiza.Enabled = True
            Else
                chkAtualiza.Enabled = False
                chkAtualiza.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering with nothing selected defaults the combo to item 1.
    ''' </summary>
    Public Sub cboEmissao_Enter()
        Try
            If cboEmissao.ListIndex = -1 Then
                cboEmissao.ListIndex = 1
            End If
        Catch ex As Exception
            ' Errors here go straight to a message box (style 16) rather than supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cboEmissao_Leave()
        Try
            supValidaCampo(cboEmissao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as cboEmissao_Click, applied to the Bloq combo and chkAtualizaBloq.
    ''' </summary>
    Public Sub cboEmissaoBloq_Click()
        Try
            If cboEmissaoBloq.ListIndex = 1 Then
                chkAtualizaBloq.Enabled = True
            Else
                chkAtualizaBloq.Enabled = False
                chkAtualizaBloq.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboEmissaoBloq_Enter()
        Try
            If cboEmissaoBloq.ListIndex = -1 Then
                cboEmissaoBloq.ListIndex = 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cboEmissaoBloq_Leave()
        Try
            supValidaCampo(cboEmissaoBloq)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Change and Click both pass the new ListIndex to subHabilitaGeraSantander, so either way of
    ''' picking a bank updates the screen.
    ''' </summary>
    Public Sub cboInBanco_Change()
        Try
            subHabilitaGeraSantander(cboInBanco.ListIndex)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboInBanco_Click()
        Try
            subHabilitaGeraSantander(cboInBanco.ListIndex)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class

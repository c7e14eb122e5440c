' Enforces typing limits and lookups for the form's four boletim field boxes, its type grids, its
' tariff grid and its credential boxes. Each of the four masked boxes follows one pattern: KeyDown
' and KeyPress limit typing to at most four digits, a bare F2 calls ConsultaCampoBoletim, and
' leaving the box calls PreencheDescricaoCampoBoletim, each with the box and its description
' label. In three type grids, edits in column 3 are capped at three characters. In the tariff
' grid, column 0 deletes rows. Validating codes in columns 1 and 3 fills descriptions into columns
' 2 and 4, and the column 3 lookup is keyed by the column 1 code.
Partial Public Class frmParametrosAR
    Inherits System.Windows.Forms.Form

    Private Sub MskLogradouro_KeyDown(sender As Object, e As KeyEventArgs) Handles mskLogradouro.KeyDown
        ' And binds tighter than Or, so the test groups as (the three And terms) Or Space; a Space
        ' key is suppressed here, so no KeyPress for it reaches the handler below.
        If (e.KeyCode < Keys.D0 And e.KeyCode > Keys.D9 And (e.Modifiers <> Keys.Shift) Or e.KeyValue = Keys.Space) Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub MskNumeroImovel_KeyDown(sender As Object, e As KeyEventArgs) Handles mskNumeroImovel.KeyDown
        If (e.KeyCode < Keys.D0 And e.KeyCode > Keys.D9 And (e.Modifiers <> Keys.Shift) Or e.KeyValue = Keys.Space) Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub MskComplementoEndereco_KeyDown(sender As Object, e As KeyEventArgs) Handles mskComplementoEndereco.KeyDown
        If (e.KeyCode < Keys.D0 And e.KeyCode > Keys.D9 And (e.Modifiers <> Keys.Shift) Or e.KeyValue = Keys.Space) Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub MskBairro_KeyDown(sender As Object, e As KeyEventArgs) Handles mskBairro.KeyDown
        If (e.KeyCode < Keys.D0 And e.KeyCode > Keys.D9 And (e.Modifiers <> Keys.Shift) Or e.KeyValue = Keys.Space) Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub MskLogradouro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskLogradouro.KeyPress
        ' Backspace always passes; any other character is rejected unless it is a digit and the
        ' box holds fewer than 4 characters, e.g. "123" plus "5" gives "1235", after which another
        ' digit is rejected.
        If Not e.KeyChar = vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskLogradouro.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub MskNumeroImovel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskNumeroImovel.KeyPress
        If Not e.KeyChar = vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskNumeroImovel.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub MskComplementoEndereco_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskComplementoEndereco.KeyPress
        If Not e.KeyChar = vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskComplementoEndereco.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub MskBairro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskBairro.KeyPress
        If Not e.KeyChar = vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskBairro.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub MskLogradouro_KeyUp(sender As Object, e As KeyEventArgs) Handles mskLogradouro.KeyUp
        ' KeyData includes modifiers, so only a bare F2 matches; Shift+F2 does not start the
        ' lookup.
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskLogradouro, lblDescLogradouro)
        End If
    End Sub

    Private Sub MskNumeroImovel_KeyUp(sender As Object, e As KeyEventArgs) Handles mskNumeroImovel.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskNumeroImovel, lblDescNumeroImovel)
        End If
    End Sub

    Private Sub MskComplementoEndereco_KeyUp(sender As Object, e As KeyEventArgs) Handles mskComplementoEndereco.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskComplementoEndereco, lblDescComplementoEndereco)
        End If
    End Sub

    Private Sub MskBairro_KeyUp(sender As Object, e As KeyEventArgs) Handles mskBairro.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskBairro, lblDescBairro)
        End If
    End Sub

    Private Sub MskLogradouro_Leave(sender As Object, e As EventArgs) Handles mskLogradouro.Leave
        ' Runs on every exit from the box, changed or not, so PreencheDescricaoCampoBoletim sees
        ' whatever is left in it, including an empty box.
        PreencheDescricaoCampoBoletim(mskLogradouro, lblDescLogradouro)
    End Sub

    Private Sub MskNumeroImovel_Leave(sender As Object, e As EventArgs) Handles mskNumeroImovel.Leave
        PreencheDescricaoCampoBoletim(mskNumeroImovel, lblDescNumeroImovel)
    End Sub

    Private Sub MskComplementoEndereco_Leave(sender As Object, e As EventArgs) Handles mskComplementoEndereco.Leave
        PreencheDescricaoCampoBoletim(mskComplementoEndereco, lblDescComplementoEndereco)
    End Sub

    Private Sub MskBairro_Leave(sender As Object, e As EventArgs) Handles mskBairro.Leave
        PreencheDescricaoCampoBoletim(mskBairro, lblDescBairro)
    End Sub

    Private Sub DgvTipoUtilizacaoImovel_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvTipoUtilizacaoImovel.EditingControlShowing
        ' Caps column 3's editor at 3 characters; the CType assumes that column uses a text-box
        ' editor, and any other editor raises InvalidCastException.
        If (dgvTipoUtilizacaoImovel.CurrentCell.ColumnIndex = 3) Then
            CType(e.Control, TextBox).MaxLength = 3
        End If
    End Sub

    Private Sub DgvTipoImovel_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvTipoImovel.EditingControlShowing
        If (dgvTipoImovel.CurrentCell.ColumnIndex = 3) Then
            CType(e.Control, TextBox).MaxLength = 3
        End If
    End Sub

    Private Sub DgvTipoCondicaoContribuinte_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvTipoCondicaoContribuinte.EditingControlShowing
        If (dgvTipoCondicaoContribuinte.CurrentCell.ColumnIndex = 3) Then
            CType(e.Control, TextBox).MaxLength = 3
        End If
    End Sub

    Private Sub MskUsuario_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskUsuario.KeyPress
        ' Backspace stays allowed so a full box can still be shortened; other keys stop once the
        ' box holds 100 characters.
        If Not e.KeyChar = vbBack AndAlso mskUsuario.TextLength >= 100 Then
            e.Handled = True
        End If
    End Sub

    Private Sub MskSenha_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskSenha.KeyPress
        ' Same rule as the user box, with a 50-character ceiling.
        If Not e.KeyChar = vbBack AndAlso mskSenha.TextLength >= 50 Then
            e.Handled = True
        End If
    End Sub

    Private Sub dgvTarifas_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTarifas.CellContentClick
        ' A click on column 0 deletes its row, except the row at Rows.Count - 1; when the grid
        ' shows a new-row placeholder, that row is the placeholder, which RemoveAt cannot remove.
        If e.ColumnIndex = 0 And e.RowIndex <> dgvTarifas.Rows.Count - 1 Then
            dgvTarifas.Rows.RemoveAt(e.RowIndex)
        End If
    End Sub

    Private Sub btnConsultaTipoCadTrib_Click(sender As Object, e As EventArgs) Handles btnConsultaTipoCadTrib.Click
        Dim sel As New frmConsultaTipoCadastroTributo

        Try
            ' If the query returns Nothing, the dialog is never shown; an exception from the query
            ' or the dialog is shown in a message box instead of propagating.
            Dim dados = dadosTabelaCampoBoletim.ObterTipoCadastroTributo
            If dados IsNot Nothing Then
                sel.DataSource = dados
                sel.ShowDialog()
            End If
        Catch arq As Exception
            MessageBox.Show(arq.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This only clears the local reference to the dialog.
            sel = Nothing
        End Try
    End Sub

    Private Sub dgvTarifas_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvTarifas.CellValidating

        ' Val reads the leading number of the typed text, so blank or non-numeric text gives 0 and
        ' skips the lookup; e.g. "7" gives 7, and tipo cadastro 7 is looked up.
        If e.ColumnIndex = 1 And Val(e.FormattedValue) > 0 Then
            Dim tipoCadastro = dadosTabelaCampoBoletim.ProcuraDescricaoTipoCadastro(Val(e.FormattedValue))

            If tipoCadastro.count > 0 Then
                ' Only the first match's description is written into column 2.
                dgvTarifas.Rows.Item(e.RowIndex).Cells(2).Value = tipoCadastro(0).descricao_tipo_cadastro
            Else
                ' e.Cancel is never set, so the user can still leave the cell after this warning;
                ' only the description is cleared.
                MsgBox("Tipo de Cadastro não encontrado.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                dgvTarifas.Rows.Item(e.RowIndex).Cells(2).Value = ""
                Exit Sub
            End If

        End If

        ' The tributo lookup needs both codes, the new column 3 text and the committed column 1
        ' value; if column 1 is 0 or blank, column 4 is left unchanged.
        If e.ColumnIndex = 3 And Val(e.FormattedValue) > 0 And Val(dgvTarifas.Rows.Item(e.RowIndex).Cells(1).Value) > 0 Then
            Dim tributo = dadosTabelaCampoBoletim.ProcuraDescricaoTributo(Val(dgvTarifas.Rows.Item(e.RowIndex).Cells(1).Value), Val(e.FormattedValue))

            If tributo.count > 0 Then
                dgvTarifas.Rows.Item(e.RowIndex).Cells(4).Value = tributo(0).descricao_tributo
            Else
                ' As with column 1, the cell is not held; column 4 is only emptied.
                MsgBox("Tributo não encontrado.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                dgvTarifas.Rows.Item(e.RowIndex).Cells(4).Value = ""
            End If
            Exit Sub
        End If

    End Sub

End Class

' Implements the parameter form's reset, load and lookup behaviour. carregarInformacoes reads the
' stored parameters into the masked fields. It then calls PreencheDescricaoCampoBoletim for each
' coded field so the label beside it shows the matching description. The Limpa button blanks every
' field and then reloads from storage. Each coded field also gets keyboard filtering that accepts
' digits up to a length limit, plus an F2 key or a filter button that calls ConsultaCampoBoletim
' on that field and its label.
Imports JALTENOR.AR.Dominio
Imports JALTENOR.AR.Aplicacao

Partial Public Class frmParametrosAR
    Inherits System.Windows.Forms.Form

#Region "Variaveis"

#End Region

    ''' <summary>
    ''' Fills the label from the code typed in the box. Any failure clears both the box and the
    ''' label, so a stored code that cannot be looked up is also wiped from the field.
    ''' </summary>
    Private Sub PreencheDescricaoCampoBoletim(ByRef campoTexto As MaskedTextBox, ByRef descricao As Label)
        Try

            ' Val reads only the leading numeric part of the text. Empty text, "0" or text
            ' starting with a letter all give 0, so they skip the lookup and clear the label. For
            ' example, "12A" gives 12 and "A12" gives 0.
            If Val(campoTexto.Text) > 0 Then

                ' The first argument is always 1 here. The raw text, not the Val result, is passed
                ' as the code.
                Dim resultado = dadosCampoBoletim.ObterDescricaoCampoBoletim(1, campoTexto.Text)
                descricao.Text = resultado.Descricao

            Else

                descricao.Text = String.Empty

            End If

        Catch ex As Exception
            campoTexto.Text = String.Empty
            descricao.Text = String.Empty
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the form and then reloads the stored parameters, so the net effect is to discard
    ''' unsaved edits rather than leave the form empty.
    ''' </summary>
    Private Sub Limpa_Click(sender As Object, e As EventArgs) Handles Limpa.Click

        LimparTela()
        carregarInformacoes()

    End Sub

    ''' <summary>
    ''' Switches to the first tab and focuses the UG field before clearing it, so the user lands on
    ''' the first field. Only field text and labels are reset. Nothing in storage changes.
    ''' </summary>
    Private Sub LimparTela()

        tabParametros.SelectedIndex = 0

        mskUGMunicipio.Select()
        mskUGMunicipio.Text = String.Empty

        mskAreaEdif.Text = String.Empty
        lblDescAreaEdif.Text = String.Empty

        mskAreaTerritTot.Text = String.Empty
        lblDescAreaTerritTot.Text = String.Empty

        mskFracaoIdeal.Text = String.Empty
        lblDescFracaoIdeal.Text = String.Empty

        mskEnviaCadastro.Text = String.Empty
        lblDescEnviaCadastro.Text = String.Empty

        mskLogradouro.Text = String.Empty
        lblDescLogradouro.Text = String.Empty

        mskNumeroImovel.Text = String.Empty
        lblDescNumeroImovel.Text = String.Empty

        mskComplementoEndereco.Text = String.Empty
        lblDescComplementoEndereco.Text = String.Empty

        mskBairro.Text = String.Empty
        lblDescBairro.Text = String.Empty

        ' The user and password fields have no description label, unlike the coded fields.
        mskUsuario.Text = String.Empty
        mskSenha.Text = String.Empty

        mskTipoUtilizImovel.Text = String.Empty
        lblDescTipoUtilizImovel.Text = String.Empty

        mskTipoImovel.Text = String.Empty
        lblDescTipoImovel.Text = String.Empty

        mskTipoCondicaoContribuinte.Text = String.Empty
        lblDescTipoCondicaoContribuinte.Text = String.Empty

    End Sub

    Private Sub mskAreaTerritTot_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskAreaTerritTot.KeyUp
        ' KeyData includes modifier keys, so only a bare F2 triggers the lookup. Shift+F2 or
        ' Ctrl+F2 do not match.
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskAreaTerritTot, lblDescAreaTerritTot)
        End If
    End Sub

    Private Sub mskAreaTerritTot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskAreaTerritTot.KeyDown
        ' And binds tighter than Or. The space key (KeyValue 32) therefore suppresses the key
        ' press whatever the result of the KeyCode and Shift tests. The same filter is repeated on
        ' each coded field below.
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True                           'para nao aceitar carcteres invalidos no lugar de confusao, use KeyDown para detectar ao pressioanr uma tecla que nao é permitida, neste caso usa KeyPress
        End If
    End Sub

    Private Sub mskAreaTerritTot_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskAreaTerritTot.KeyPress
        ' Aceitando apenas números.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) _
            Or mskAreaTerritTot.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same F2 lookup as the territorial area field, applied to the property use type field and its
    ''' label.
    ''' </summary>
    Private Sub mskTipoUtilizImovel_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskTipoUtilizImovel.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskTipoUtilizImovel, lblDescTipoUtilizImovel)
        End If
    End Sub

    Private Sub mskTipoUtilizImovel_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskTipoUtilizImovel.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True                           'para nao aceitar carcteres invalidos no lugar de confusao, use KeyDown para detectar ao pressioanr uma tecla que nao é permitida, neste caso usa KeyPress
        End If
    End Sub

    Private Sub mskTipoUtilizImovel_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskTipoUtilizImovel.KeyPress
        ' Aceitando apenas números.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) _
            Or mskTipoUtilizImovel.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The filter button runs the same lookup as pressing F2 in the field.
    ''' </summary>
    Private Sub btnFiltrarTipoUtilizImovel_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarTipoUtilizImovel.Click
        ConsultaCampoBoletim(mskTipoUtilizImovel, lblDescTipoUtilizImovel)
    End Sub

    Private Sub btnFiltrarAreaTerritTotal_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarAreaTerritTotal.Click
        ConsultaCampoBoletim(mskAreaTerritTot, lblDescAreaTerritTot)
    End Sub

    Private Sub btnFiltrarAreaEdif_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarAreaEdif.Click
        ConsultaCampoBoletim(mskAreaEdif, lblDescAreaEdif)
    End Sub

    Private Sub mskAreaEdif_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskAreaEdif.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskAreaEdif, lblDescAreaEdif)
        End If
    End Sub

    Private Sub mskAreaEdif_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskAreaEdif.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True                           'para nao aceitar carcteres invalidos no lugar de confusao, use KeyDown para detectar ao pressioanr uma tecla que nao é permitida, neste caso usa KeyPress
        End If
    End Sub

    ''' <summary>
    ''' Same filter as the other coded fields: digits or Backspace only, at most 4 characters.
    ''' </summary>
    Private Sub mskAreaEdif_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskAreaEdif.KeyPress
        ' Aceitando apenas números.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) _
            Or mskAreaEdif.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnFiltrarTipoImovel_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarTipoImovel.Click
        ConsultaCampoBoletim(mskTipoImovel, lblDescTipoImovel)
    End Sub

    Private Sub mskTipoImovel_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskTipoImovel.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskTipoImovel, lblDescTipoImovel)
        End If
    End Sub

    Private Sub mskTipoImovel_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskTipoImovel.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True                           'para nao aceitar carcteres invalidos no lugar de confusao, use KeyDown para detectar ao pressioanr uma tecla que nao é permitida, neste caso usa KeyPress
        End If
    End Sub

    ''' <summary>
    ''' Digits or Backspace only, up to 4 characters, as for the other type fields.
    ''' </summary>
    Private Sub mskTipoImovel_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskTipoImovel.KeyPress
        ' Aceitando apenas números.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) _
            Or mskTipoImovel.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnFiltrarTipoCondicaoContribuinte_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarTipoCondicaoContribuinte.Click
        ConsultaCampoBoletim(mskTipoCondicaoContribuinte, lblDescTipoCondicaoContribuinte)
    End Sub

    Private Sub btnFiltrarFracaoIdeal_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarFracaoIdeal.Click
        ConsultaCampoBoletim(mskFracaoIdeal, lblDescFracaoIdeal)
    End Sub

    ''' <summary>
    ''' Only a bare F2, with no modifiers, runs the lookup for the taxpayer condition field.
    ''' </summary>
    Private Sub mskTipoCondicaoContribuinte_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskTipoCondicaoContribuinte.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskTipoCondicaoContribuinte, lblDescTipoCondicaoContribuinte)
        End If
    End Sub

    ''' <summary>
    ''' The address fields (street, number, complement, neighbourhood) have filter buttons here but
    ''' no keyboard filter in this code.
    ''' </summary>
    Private Sub BtnFiltrarLogradouro_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarLogradouro.Click
        ConsultaCampoBoletim(mskLogradouro, lblDescLogradouro)
    End Sub

    Private Sub BtnFiltrarNumeroImovel_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarNumeroImovel.Click
        ConsultaCampoBoletim(mskNumeroImovel, lblDescNumeroImovel)
    End Sub

    Private Sub BtnFiltrarComplementoEndereco_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarComplementoEndereco.Click
        ConsultaCampoBoletim(mskComplementoEndereco, lblDescComplementoEndereco)
    End Sub

    Private Sub BtnFiltrarBairro_Click(sender As System.Object, e As System.EventArgs) Handles btnFiltrarBairro.Click
        ConsultaCampoBoletim(mskBairro, lblDescBairro)
    End Sub

    Private Sub mskTipoCondicaoContribuinte_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskTipoCondicaoContribuinte.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True                           'para nao aceitar carcteres invalidos no lugar de confusao, use KeyDown para detectar ao pressioanr uma tecla que nao é permitida, neste caso usa KeyPress
        End If
    End Sub

    ''' <summary>
    ''' Same 4-character numeric rule as the other type fields.
    ''' </summary>
    Private Sub mskTipoCondicaoContribuinte_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskTipoCondicaoContribuinte.KeyPress
        ' Aceitando apenas números.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) _
            Or mskTipoCondicaoContribuinte.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same space-suppressing KeyDown filter as the coded fields, though this field has no
    ''' description label.
    ''' </summary>
    Private Sub mskUGMunicipio_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mskUGMunicipio.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And e.Modifiers <> Keys.Shift Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True                           'para nao aceitar carcteres invalidos no lugar de confusao, use KeyDown para detectar ao pressioanr uma tecla que nao é permitida, neste caso usa KeyPress
        End If
    End Sub

    Private Sub mskUGMunicipio_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mskUGMunicipio.KeyPress
        ' Aceitando apenas números.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) _
            Or mskUGMunicipio.TextLength >= 10) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the stored parameters into the form, then resolves descriptions and loads the
    ''' remaining lists. Any exception shows its message in an error box, and every step after the
    ''' failing one is skipped.
    ''' </summary>
    Private Sub carregarInformacoes()
        Try
            ' Requests parameters for the Int16 values 0, 1 and 2 in a single call.
            Dim lista As IEnumerable(Of ParametroSistemaDTO) = ParametroServico.ListarParametros(New List(Of Int16)({0, 1, 2}))

            For Each parametro In lista

                ' Keys are matched by exact, case-sensitive string comparison. A key not listed
                ' here is ignored. If the same key appears twice, the later value overwrites the
                ' earlier one in the field.
                If parametro.CHAVE = "AreaTerritorialTotalImovel" Then

                    mskAreaTerritTot.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "AreaEdificadaImovel" Then

                    mskAreaEdif.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "Usuario" Then

                    mskUsuario.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "Senha" Then

                    ' Decryption runs only when the stored value has non-blank content after
                    ' trimming. A blank or whitespace-only value leaves the password field empty
                    ' instead of being passed to DescriptografarDados.
                    If Trim(parametro.VALOR) <> "" Then

                        mskSenha.Text = cripto.DescriptografarDados(parametro.VALOR)

                    Else

                        mskSenha.Text = String.Empty

                    End If

                ElseIf parametro.CHAVE = "UGMunicipio" Then

                    ' The UG value is copied as stored. Only typing goes through the 10-character
                    ' KeyPress limit.
                    mskUGMunicipio.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "FracaoIdeal" Then

                    mskFracaoIdeal.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "EnviaCadastro" Then

                    mskEnviaCadastro.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "Logradouro" Then

                    mskLogradouro.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "NumeroImovel" Then

                    mskNumeroImovel.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "ComplementoEndereco" Then

                    mskComplementoEndereco.Text = parametro.VALOR

                ElseIf parametro.CHAVE = "Bairro" Then

                    mskBairro.Text = parametro.VALOR

                End If

            Next

            ' Descriptions are looked up only after the loop, so each lookup sees the value just
            ' loaded. Running them earlier would read the previous or empty text.
            PreencheDescricaoCampoBoletim(mskAreaEdif, lblDescAreaEdif)

            PreencheDescricaoCampoBoletim(mskAreaTerritTot, lblDescAreaTerritTot)

            PreencheDescricaoCampoBoletim(mskFracaoIdeal, lblDescFracaoIdeal)

            ' mskEnviaCadastro is filled by the loop but has no KeyDown or KeyPress filter or
            ' filter button in this code; its description is resolved the same way.
            PreencheDescricaoCampoBoletim(mskEnviaCadastro, lblDescEnviaCadastro)

            PreencheDescricaoCampoBoletim(mskLogradouro, lblDescLogradouro)

            PreencheDescricaoCampoBoletim(mskNumeroImovel, lblDescNumeroImovel)

            PreencheDescricaoCampoBoletim(mskComplementoEndereco, lblDescComplementoEndereco)

            PreencheDescricaoCampoBoletim(mskBairro, lblDescBairro)

            ' The loop does not set the property use type field. Its description lookup therefore
            ' comes after carregarTipoUtilizacaoImovel(0), not before it.
            carregarTipoUtilizacaoImovel(0)

            PreencheDescricaoCampoBoletim(mskTipoUtilizImovel, lblDescTipoUtilizImovel)

            ' The same order applies to the property type field: carregarTipoImovel(0) runs first,
            ' then the description lookup.
            carregarTipoImovel(0)

            PreencheDescricaoCampoBoletim(mskTipoImovel, lblDescTipoImovel)

            ' The taxpayer condition field follows the same pattern: load with argument 0, then
            ' resolve its label.
            carregarTipoCondicaoContribuinte(0)

            PreencheDescricaoCampoBoletim(mskTipoCondicaoContribuinte, lblDescTipoCondicaoContribuinte)

            ' Runs last, so a failure in any earlier lookup or load skips it through the shared
            ' Catch.
            carregarTarifaTributo()

        Catch ex As Exception
            ' The error box shows only the exception message. Fields filled before the failure
            ' keep their values.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class

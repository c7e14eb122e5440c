' Connects the keys, focus changes and grid editing on a form for rural registration type
' parameters to shared helpers. F2 on a code field opens a lookup, and leaving that field fills
' its description label. In the classification grids, column 3 takes at most 3 characters. The
' type code field controls access to the rest of the form: its Leave handler checks the code,
' compares it with tipoCadastroRuralAnterior and, if the user confirms a change, clears the screen
' before enabling the dependent tabs and group boxes.
Partial Public Class frmParametroTipoCadastroRural
    Inherits System.Windows.Forms.Form

#Region " Seção de configuração de campos do boletim "

    ''' <summary>
    ''' The whole KeyData is compared with Keys.F2, so F2 held with Shift or Ctrl does not start the
    ''' lookup. ConsultaCampoBoletim gets both the field and the label that shows its description.
    ''' </summary>
    Private Sub MskLogradouro_KeyUp(sender As Object, e As KeyEventArgs) Handles mskLogradouro.KeyUp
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

    ''' <summary>
    ''' Refreshes the label from whatever code was typed, so it stays right even when the F2 lookup
    ''' was not used.
    ''' </summary>
    Private Sub MskLogradouro_Leave(sender As Object, e As EventArgs) Handles mskLogradouro.Leave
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

#End Region

#Region " Seção de configuração para limitar o tamanho dos campos de classificação "

    ''' <summary>
    ''' The TextBox cast runs only for column 3, so that column must use a text editing control.
    ''' Other columns keep their default length.
    ''' </summary>
    Private Sub DgvTipoUtilizacaoImovel_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) _
        Handles dgvTipoUtilizacaoImovel.EditingControlShowing

        If dgvTipoUtilizacaoImovel.CurrentCell.ColumnIndex = 3 Then
            DirectCast(e.Control, TextBox).MaxLength = 3
        End If

    End Sub

    ''' <summary>
    ''' Same 3-character limit on column 3 as the utilization grid.
    ''' </summary>
    Private Sub DgvTipoImovel_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) _
        Handles dgvTipoImovel.EditingControlShowing

        If dgvTipoImovel.CurrentCell.ColumnIndex = 3 Then
            DirectCast(e.Control, TextBox).MaxLength = 3
        End If

    End Sub

    ''' <summary>
    ''' Same 3-character limit on column 3 as the other classification grids.
    ''' </summary>
    Private Sub DgvTipoCondicaoContribuinte_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) _
        Handles dgvTipoCondicaoContribuinte.EditingControlShowing

        If dgvTipoCondicaoContribuinte.CurrentCell.ColumnIndex = 3 Then
            DirectCast(e.Control, TextBox).MaxLength = 3
        End If

    End Sub

#End Region

#Region " Seção das configurações do campo tipo de cadastro rural "

    Private Sub mskcdTipoCadastroRural_Leave(sender As Object, e As EventArgs) Handles mskcdTipoCadastroRural.Leave

        ' The description is looked up before the leading zeros are removed from the field.
        PreencheDescricaoTipoCadastroRural()

        'remove o(s) zero(s) do começo, mantendo apenas o valor significativo.
        If Val(mskcdTipoCadastroRural.TextLength) > 1 Then
            ' Convert.ToInt16 drops the leading zeros. For example, "05" becomes "5".
            mskcdTipoCadastroRural.Text = Convert.ToInt16(mskcdTipoCadastroRural.Text)
        End If

        ' After leading zeros are dropped, any code still longer than one character is rejected,
        ' as are 0, 1 and 2, so only 3 to 9 pass. "02" becomes "2" and is rejected, and "10" stays
        ' "10" and is rejected. An empty field skips this check.
        If mskcdTipoCadastroRural.Text <> String.Empty AndAlso (Val(mskcdTipoCadastroRural.Text) = 0 _
            Or Val(mskcdTipoCadastroRural.Text) = 1 Or Val(mskcdTipoCadastroRural.Text) = 2 _
            Or Val(mskcdTipoCadastroRural.TextLength) > 1) Then

            MsgBox("Informe apenas tipo de cadastro rural superior a 2 e inferior a 10.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            ' Switches to the first tab and puts focus back on the field so the user can correct
            ' it.
            tabParametros.SelectedIndex = 0
            mskcdTipoCadastroRural.Select()
        Else
            ' The code is saved here so it can be written back after LimparTela.
            Dim novoTipoCadastroRural As String = mskcdTipoCadastroRural.Text

            ' The comparison is numeric, so an empty field counts as 0. Clearing a field that held
            ' "5" therefore counts as a change and asks for confirmation.
            If Val(mskcdTipoCadastroRural.Text) <> Val(tipoCadastroRuralAnterior) Then
                If MsgBox("Os demais campos desta funcionalidade dependem do tipo de cadastro rural informado." & vbNewLine &
                          "Caso seja alterado, os demais campos serão limpos para realização de nova parametrização." & vbNewLine &
                          "Deseja continuar?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Questionamento") = MsgBoxResult.Yes Then

                    LimparTela()
                    mskcdTipoCadastroRural.Text = novoTipoCadastroRural
                    PreencheDescricaoTipoCadastroRural()
                    ' Storing the accepted code makes it the value the next Leave compares
                    ' against.
                    tipoCadastroRuralAnterior = novoTipoCadastroRural
                    HabilitaDesabilitaCamposTela()
                Else
                    ' If the user says no, the previous code and its description are restored, so
                    ' the parameters already set stay in place.
                    mskcdTipoCadastroRural.Text = tipoCadastroRuralAnterior
                    PreencheDescricaoTipoCadastroRural()
                    HabilitaDesabilitaCamposTela()
                End If
            Else
                HabilitaDesabilitaCamposTela()
            End If
        End If
    End Sub

    Private Sub HabilitaDesabilitaCamposTela()
        ' Every dependent area is enabled only while a type code is present.
        gbCampoBoletim.Enabled = mskcdTipoCadastroRural.Text <> String.Empty

        TabPage2.Enabled = mskcdTipoCadastroRural.Text <> String.Empty
        TabPage3.Enabled = mskcdTipoCadastroRural.Text <> String.Empty
        TabPage4.Enabled = mskcdTipoCadastroRural.Text <> String.Empty

        gbValorVenalITBI.Enabled = mskcdTipoCadastroRural.Text <> String.Empty
    End Sub

    ''' <summary>
    ''' The button opens the same lookup as F2 on the field.
    ''' </summary>
    Private Sub btnFiltrarTipoCadastroRural_Click(sender As Object, e As EventArgs) Handles btnFiltrarTipoCadastroRural.Click
        ConsultaTipoCadastro(mskcdTipoCadastroRural, lblDescTipoCadastroRural)
    End Sub

    Private Sub mskcdTipoCadastroRural_KeyUp(sender As Object, e As KeyEventArgs) Handles mskcdTipoCadastroRural.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaTipoCadastro(mskcdTipoCadastroRural, lblDescTipoCadastroRural)
        End If
    End Sub

    Private Sub frmParametroTipoCadastroRural_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears both the field and the stored previous code, so the next check starts from an
        ' empty code.
        mskcdTipoCadastroRural.Text = String.Empty
        tipoCadastroRuralAnterior = mskcdTipoCadastroRural.Text
    End Sub

#End Region

End Class

' Links boletim field numbers typed into masked boxes to three grids (utilização do imóvel, tipo
' de imóvel, condição do contribuinte), and sets input rules for the fração ideal and envia
' cadastro boxes. Leaving one of the three grid boxes fills its description label and then reloads
' the matching grid with Val of the box text. Each loader binds the boletim table for the cadastro
' type and field number, then writes saved TCE codes into column 3. All loaders read
' mskcdTipoCadastroRural.Text, so it must hold the cadastro type before any box is left.
Partial Public Class frmParametroTipoCadastroRural
    Inherits System.Windows.Forms.Form

#Region "Tipo de Utilização do Imóvel"

    ''' <summary>
    ''' The description is filled before the grid reload. Val turns an empty or non-numeric box into
    ''' 0, and 0 makes the loader look up the stored field number instead.
    ''' </summary>
    Private Sub mskTipoUtilizImovel_Leave(sender As Object, e As EventArgs) Handles mskTipoUtilizImovel.Leave
        PreencheDescricaoCampoBoletim(mskTipoUtilizImovel, lblDescTipoUtilizImovel)

        'Carrega DataGridView
        carregarTipoUtilizacaoImovel(Val(mskTipoUtilizImovel.Text))
    End Sub

    'Carrega o DataGridView Tipo de Utilização de Imóvel
    Private Sub carregarTipoUtilizacaoImovel(Optional pnrCampoBoletim As Long = 0)
        ' When pnrCampoBoletim is 0 (the default, or an empty box), the field number already saved
        ' for this cadastro type is fetched and written back into the box. If none is stored,
        ' loading goes on with 0.
        Dim campo As JALTENOR.AR.Dominio.TipoUtilizacaoImovel
        Dim dadosTabelaTCE As IEnumerable(Of JALTENOR.AR.Aplicacao.TipoUtilizacaoImovelDTO)
        'Verifica se a informação no campo já existe no Banco de Dados.
        If pnrCampoBoletim = 0 Then
            campo = JALTENOR.AR.Aplicacao.TipoUtilizacaoImovelServico.ObterCampoBoletim(mskcdTipoCadastroRural.Text)
            If Not campo Is Nothing Then
                pnrCampoBoletim = campo.NUMERO_CAMPO_BOLETIM
                mskTipoUtilizImovel.Text = CStr(pnrCampoBoletim)
            End If
        End If

        'Preenche o controle.
        Dim ListaDeDados = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(mskcdTipoCadastroRural.Text, pnrCampoBoletim)

        'formata datagridView
        dgvTipoUtilizacaoImovel.DataSource = ListaDeDados

        'Oculta coluna
        dgvTipoUtilizacaoImovel.Columns(0).Visible = False

        ' Saved TCE codes for this cadastro type and field. When there are none, the method
        ' returns early, leaving the grid as bound with column 3 holding its bound values.
        dadosTabelaTCE = JALTENOR.AR.Aplicacao.TipoUtilizacaoImovelServico.ListarDados(mskcdTipoCadastroRural.Text, pnrCampoBoletim)
        If dadosTabelaTCE.Count() = 0 Then
            Return
        End If

        ' Each grid row is checked against every saved item on hidden column 0 (field number) and
        ' column 1 (table code), and a match writes CODIGO_TCE into column 3. For example, a row
        ' holding 5 and 2 takes the code of the item with NUMERO_CAMPO_BOLETIM 5 and
        ' CODIGO_TABELA_CAMPO 2. With duplicate pairs, the last matching item wins.
        For Each row As DataGridViewRow In dgvTipoUtilizacaoImovel.Rows
            For Each item In dadosTabelaTCE
                If item.NUMERO_CAMPO_BOLETIM = row.Cells(0).Value And
                    item.CODIGO_TABELA_CAMPO = row.Cells(1).Value Then
                    row.Cells(3).Value = item.CODIGO_TCE
                End If
            Next
        Next


    End Sub

#End Region

#Region "MaskedTextBox Tipo de Imóvel"
    'Carrega o DataGridView Tipo de Imóvel
    Private Sub carregarTipoImovel(Optional pnrCampoBoletim As Long = 0)
        ' Same steps as carregarTipoUtilizacaoImovel, but with the TipoImovel services, box
        ' mskTipoImovel and grid dgvTipoImovel. A change to the column positions 0, 1 and 3 must
        ' be made in all three loaders.
        Dim campo As JALTENOR.AR.Dominio.TipoImovel
        Dim dadosTabelaTCE As IEnumerable(Of JALTENOR.AR.Aplicacao.TipoImovelDTO)
        'Verifica se a informação no campo já existe no Banco de Dados.
        If pnrCampoBoletim = 0 Then
            campo = JALTENOR.AR.Aplicacao.TipoImovelServico.ObterCampoBoletim(mskcdTipoCadastroRural.Text)
            If Not campo Is Nothing Then
                pnrCampoBoletim = campo.NUMERO_CAMPO_BOLETIM
                mskTipoImovel.Text = CStr(pnrCampoBoletim)
            End If
        End If

        'Preenche o controle.
        Dim ListaDeDados = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(mskcdTipoCadastroRural.Text, pnrCampoBoletim)

        'formata datagridView
        dgvTipoImovel.DataSource = ListaDeDados

        'Oculta coluna
        dgvTipoImovel.Columns(0).Visible = False

        dadosTabelaTCE = JALTENOR.AR.Aplicacao.TipoImovelServico.ListarDados(mskcdTipoCadastroRural.Text, pnrCampoBoletim)
        If dadosTabelaTCE.Count() = 0 Then
            Return
        End If

        For Each row As DataGridViewRow In dgvTipoImovel.Rows
            For Each item In dadosTabelaTCE
                If item.NUMERO_CAMPO_BOLETIM = row.Cells(0).Value And
                    item.CODIGO_TABELA_CAMPO = row.Cells(1).Value Then
                    row.Cells(3).Value = item.CODIGO_TCE
                End If
            Next
        Next

    End Sub

#End Region

#Region "MaskedTextBox Tipo de Condição do Contribuinte"

    ''' <summary>
    ''' Same steps as carregarTipoUtilizacaoImovel, using the TipoCondicaoContribuinte services, box
    ''' and grid.
    ''' </summary>
    Private Sub carregarTipoCondicaoContribuinte(Optional pnrCampoBoletim As Long = 0)
        Dim campo As JALTENOR.AR.Dominio.TipoCondicaoContribuinte
        Dim dadosTabelaTCE As IEnumerable(Of JALTENOR.AR.Aplicacao.TipoCondicaoContribuinteDTO)
        'Verifica se a informação no campo já existe no Banco de Dados.
        If pnrCampoBoletim = 0 Then
            campo = JALTENOR.AR.Aplicacao.TipoCondicaoContribuinteServico.ObterCampoBoletim(mskcdTipoCadastroRural.Text)
            If Not campo Is Nothing Then
                pnrCampoBoletim = campo.NUMERO_CAMPO_BOLETIM
                mskTipoCondicaoContribuinte.Text = CStr(pnrCampoBoletim)
            End If
        End If

        'Preenche o controle.
        Dim ListaDeDados = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(mskcdTipoCadastroRural.Text, pnrCampoBoletim)

        'formata datagridView
        dgvTipoCondicaoContribuinte.DataSource = ListaDeDados

        'Oculta coluna
        dgvTipoCondicaoContribuinte.Columns(0).Visible = False

        dadosTabelaTCE = JALTENOR.AR.Aplicacao.TipoCondicaoContribuinteServico.ListarDados(mskcdTipoCadastroRural.Text, pnrCampoBoletim)
        If dadosTabelaTCE.Count() = 0 Then
            Return
        End If

        For Each row As DataGridViewRow In dgvTipoCondicaoContribuinte.Rows
            For Each item In dadosTabelaTCE
                If item.NUMERO_CAMPO_BOLETIM = row.Cells(0).Value And
                    item.CODIGO_TABELA_CAMPO = row.Cells(1).Value Then
                    row.Cells(3).Value = item.CODIGO_TCE
                End If
            Next
        Next
    End Sub

#End Region

#Region "MaskedTextBox Tipo de Imóvel"

    ''' <summary>
    ''' Fills the label and then reloads dgvTipoImovel. An empty box (Val gives 0) restores the
    ''' saved field number.
    ''' </summary>
    Private Sub mskTipoImovel_Leave(sender As Object, e As EventArgs) Handles mskTipoImovel.Leave
        PreencheDescricaoCampoBoletim(mskTipoImovel, lblDescTipoImovel)

        'Carrega DataGridView
        carregarTipoImovel(Val(mskTipoImovel.Text))
    End Sub

#End Region

#Region "MaskedTextBox Tipo de Condição do Contribuinte"

    ''' <summary>
    ''' Fills the label and then reloads dgvTipoCondicaoContribuinte. An empty box (Val gives 0)
    ''' restores the saved field number.
    ''' </summary>
    Private Sub mskTipoCondicaoContribuinte_Leave(sender As Object, e As EventArgs) Handles mskTipoCondicaoContribuinte.Leave
        PreencheDescricaoCampoBoletim(mskTipoCondicaoContribuinte, lblDescTipoCondicaoContribuinte)

        'Carrega DataGridView
        carregarTipoCondicaoContribuinte(Val(mskTipoCondicaoContribuinte.Text))
    End Sub

#End Region

#Region "MaskedTextBox Fração Ideal"

    ''' <summary>
    ''' Fração ideal has no grid, so leaving it only refreshes its description label.
    ''' </summary>
    Private Sub mskFracaoIdeal_Leave(sender As Object, e As EventArgs) Handles mskFracaoIdeal.Leave
        PreencheDescricaoCampoBoletim(mskFracaoIdeal, lblDescFracaoIdeal)
    End Sub
    Private Sub mskFracaoIdeal_KeyDown(sender As Object, e As KeyEventArgs) Handles mskFracaoIdeal.KeyDown

        ' A space (key value 32) has its key press suppressed here, so it never reaches the
        ' KeyPress filter.
        If ((e.KeyCode < 48) And (e.KeyCode > 57) And (Not (e.Modifiers = Keys.Shift))) Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskFracaoIdeal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskFracaoIdeal.KeyPress
        ' Backspace always passes. Any other character is rejected unless it is numeric and
        ' TextLength is below 4, so after "123" a fourth digit is accepted and a fifth is not.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskFracaoIdeal.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub mskFracaoIdeal_KeyUp(sender As Object, e As KeyEventArgs) Handles mskFracaoIdeal.KeyUp
        ' F2 opens the boletim field lookup for this box and its label, the same lookup that
        ' btnFiltrarEnviaCadastro runs for mskEnviaCadastro.
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskFracaoIdeal, lblDescFracaoIdeal)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Gives the same lookup as pressing F2 inside mskEnviaCadastro.
    ''' </summary>
    Private Sub btnFiltrarEnviaCadastro_Click(sender As Object, e As EventArgs) Handles btnFiltrarEnviaCadastro.Click
        ConsultaCampoBoletim(mskEnviaCadastro, lblDescEnviaCadastro)
    End Sub

#Region "mskEnviaCadastro"

    Private Sub mskEnviaCadastro_Leave(sender As Object, e As EventArgs) Handles mskEnviaCadastro.Leave
        PreencheDescricaoCampoBoletim(mskEnviaCadastro, lblDescEnviaCadastro)
    End Sub

    ''' <summary>
    ''' Same key rules as mskFracaoIdeal: space is suppressed here, and KeyPress caps input at four
    ''' numeric characters while still allowing backspace.
    ''' </summary>
    Private Sub mskEnviaCadastro_KeyDown(sender As Object, e As KeyEventArgs) Handles mskEnviaCadastro.KeyDown
        If ((e.KeyCode < 48) And (e.KeyCode > 57) And (Not (e.Modifiers = Keys.Shift))) Or e.KeyValue = 32 Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskEnviaCadastro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskEnviaCadastro.KeyPress
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or mskEnviaCadastro.TextLength >= 4) Then
            e.Handled = True
        End If
    End Sub

    Private Sub mskEnviaCadastro_KeyUp(sender As Object, e As KeyEventArgs) Handles mskEnviaCadastro.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskEnviaCadastro, lblDescEnviaCadastro)
        End If
    End Sub
#End Region

    Private Sub frmParametroTipoCadastroRural_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form. When a child control has focus, the form receives this key only
        ' if KeyPreview is enabled.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Handling DataError replaces the grid's default error dialog with this message whenever a
    ''' cell value cannot be converted or committed. The other two grids have matching handlers that
    ''' differ only in the table named.
    ''' </summary>
    Private Sub dgvTipoUtilizacaoImovel_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvTipoUtilizacaoImovel.DataError
        MsgBox("Conteúdo inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Utilização do Imóvel.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "Mensagem de Advertência")
    End Sub

    Private Sub dgvTipoImovel_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvTipoImovel.DataError
        MsgBox("Conteúdo inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Imóvel.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "Mensagem de Advertência")
    End Sub

    Private Sub dgvTipoCondicaoContribuinte_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvTipoCondicaoContribuinte.DataError
        MsgBox("Conteúdo inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Condição do Contribuinte.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "Mensagem de Advertência")
    End Sub

    ''' <summary>
    ''' The three buttons differ only in the Tag value set on frmConsultaTabelaTCE. Tag is assigned
    ''' before Show, so the value is already in place when the form appears.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        frmConsultaTabelaTCE.Tag = 90
        frmConsultaTabelaTCE.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        frmConsultaTabelaTCE.Tag = 91
        frmConsultaTabelaTCE.Show()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        frmConsultaTabelaTCE.Tag = 92
        frmConsultaTabelaTCE.Show()
    End Sub
End Class

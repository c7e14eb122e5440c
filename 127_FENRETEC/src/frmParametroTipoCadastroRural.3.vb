' Drives the rural cadastre parameter form. It reads the group 3 system parameters into masked
' text boxes and radio buttons, and lets the user look up boletim field codes with F2 or the
' filter buttons. It then writes everything back, together with three grids of per-code mappings.
' carregarInformacoes is the load path, and both Limpa and Grava end by calling it, so after
' clearing or saving the form shows what ParametroServico returns. Each description label is
' passed with its own masked text box, while the key handlers keep typed codes numeric and short.
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.Dominio
Imports CP.Geral.Services
Imports CP.Geral.Helper

Partial Public Class frmParametroTipoCadastroRural
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Resolves the description of the entered cadastre type code. Val turns the text into a
    ''' number, so an empty box or "0" gives 0 and just clears the label, while "05" gives 5 and
    ''' triggers the lookup.
    ''' </summary>
    Private Sub PreencheDescricaoTipoCadastroRural()
        ' Any failure in the lookup, such as a code with no matching record, wipes both the code
        ' and its label, so an unresolved code is not left on screen.
        Try
            If Val(mskcdTipoCadastroRural.Text) > 0 Then
                lblDescTipoCadastroRural.Text = dadosTipoCadastro.ObterDescricaoTipoCadastro(mskcdTipoCadastroRural.Text).Descricao
            Else
                lblDescTipoCadastroRural.Text = String.Empty
            End If
        Catch ex As Exception
            mskcdTipoCadastroRural.Text = String.Empty
            lblDescTipoCadastroRural.Text = String.Empty
        End Try
    End Sub

    ''' <summary>
    ''' Clears every field and then reloads the stored parameters, so the button returns the form to
    ''' the last saved state rather than leaving it blank.
    ''' </summary>
    Private Sub Limpa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpa.Click
        LimparTela()
        carregarInformacoes()
    End Sub


    ''' <summary>
    ''' Resets the form to an empty baseline. Limpa_Click calls it before carregarInformacoes, which
    ''' then overwrites the boxes with stored values.
    ''' </summary>
    Private Sub LimparTela()
        ' The first tab is selected before focusing, so the code box is on the visible page when
        ' Select gives it focus.
        tabParametros.SelectedIndex = 0
        mskcdTipoCadastroRural.Select()
        mskcdTipoCadastroRural.Text = String.Empty
        lblDescTipoCadastroRural.Text = String.Empty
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

        mskTipoUtilizImovel.Text = String.Empty
        lblDescTipoUtilizImovel.Text = String.Empty
        mskTipoImovel.Text = String.Empty
        lblDescTipoImovel.Text = String.Empty
        mskTipoCondicaoContribuinte.Text = String.Empty
        lblDescTipoCondicaoContribuinte.Text = String.Empty

        ' All three grids are rebound to the result of the same ObterTabelaDeCampoBoletim(99, 99)
        ' call. They stay that way if carregarInformacoes later exits early because no cadastre
        ' type is stored.
        dgvTipoUtilizacaoImovel.DataSource = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(99, 99)
        dgvTipoImovel.DataSource = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(99, 99)
        dgvTipoCondicaoContribuinte.DataSource = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(99, 99)

        ' The original-value option is the default when no ValorVenalITBI parameter overrides it.
        rbValorOriginal.Checked = True
    End Sub

    Private Sub mskAreaTerritTot_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskAreaTerritTot.KeyUp
        ' F2 opens the same lookup as the filter button for this field, with the text box and its
        ' description label passed as a pair.
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskAreaTerritTot, lblDescAreaTerritTot)
        End If
    End Sub

    Private Sub mskAreaTerritTot_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskAreaTerritTot.KeyDown
        ' Because And binds tighter than Or, this test reads as (range test and no Shift) Or
        ' Space. It suppresses the space key before it reaches KeyPress; digits and length are
        ' filtered in KeyPress.
        If e.KeyCode < 48 And e.KeyCode > 57 And Not (e.Modifiers = Keys.Shift) Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskAreaTerritTot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskAreaTerritTot.KeyPress
        ' Backspace always passes. Any other character is rejected when it is not numeric or the
        ' box already holds 4 characters, so at most four digits can be typed.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or (mskAreaTerritTot.TextLength >= 4)) Then e.Handled = True
    End Sub

    Private Sub mskTipoUtilizImovel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskTipoUtilizImovel.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskTipoUtilizImovel, lblDescTipoUtilizImovel)
        End If
    End Sub

    Private Sub mskTipoUtilizImovel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskTipoUtilizImovel.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And Not (e.Modifiers = Keys.Shift) Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskTipoUtilizImovel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskTipoUtilizImovel.KeyPress
        ' Same rule as the other code boxes: digits only, with a limit of 4 characters, and
        ' backspace always allowed.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or (mskTipoUtilizImovel.TextLength >= 4)) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Each filter button forwards its own text box and label pair to ConsultaCampoBoletim. Adding
    ''' a new field means wiring a new pair here and in the F2 handler.
    ''' </summary>
    Private Sub btnFiltrarTipoUtilizImovel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarTipoUtilizImovel.Click
        ConsultaCampoBoletim(mskTipoUtilizImovel, lblDescTipoUtilizImovel)
    End Sub

    Private Sub btnFiltrarAreaTerritTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarAreaTerritTotal.Click
        ConsultaCampoBoletim(mskAreaTerritTot, lblDescAreaTerritTot)
    End Sub

    Private Sub btnFiltrarAreaEdif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarAreaEdif.Click
        ConsultaCampoBoletim(mskAreaEdif, lblDescAreaEdif)
    End Sub

    Private Sub mskAreaEdif_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskAreaEdif.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskAreaEdif, lblDescAreaEdif)
        End If
    End Sub

    Private Sub mskAreaEdif_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskAreaEdif.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And Not (e.Modifiers = Keys.Shift) Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskAreaEdif_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskAreaEdif.KeyPress
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or (mskAreaEdif.TextLength >= 4)) Then e.Handled = True
    End Sub

    Private Sub btnFiltrarTipoImovel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarTipoImovel.Click
        ConsultaCampoBoletim(mskTipoImovel, lblDescTipoImovel)
    End Sub

    Private Sub mskTipoImovel_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskTipoImovel.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskTipoImovel, lblDescTipoImovel)
        End If
    End Sub

    Private Sub mskTipoImovel_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskTipoImovel.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And Not (e.Modifiers = Keys.Shift) Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskTipoImovel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskTipoImovel.KeyPress
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or (mskTipoImovel.TextLength >= 4)) Then e.Handled = True
    End Sub

    Private Sub btnFiltrarTipoCondicaoContribuinte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarTipoCondicaoContribuinte.Click
        ConsultaCampoBoletim(mskTipoCondicaoContribuinte, lblDescTipoCondicaoContribuinte)
    End Sub

    Private Sub btnFiltrarFracaoIdeal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarFracaoIdeal.Click
        ConsultaCampoBoletim(mskFracaoIdeal, lblDescFracaoIdeal)
    End Sub

    Private Sub mskTipoCondicaoContribuinte_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskTipoCondicaoContribuinte.KeyUp
        If e.KeyData = Keys.F2 Then
            ConsultaCampoBoletim(mskTipoCondicaoContribuinte, lblDescTipoCondicaoContribuinte)
        End If
    End Sub

    Private Sub BtnFiltrarLogradouro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarLogradouro.Click
        ConsultaCampoBoletim(mskLogradouro, lblDescLogradouro)
    End Sub

    Private Sub BtnFiltrarNumeroImovel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarNumeroImovel.Click
        ConsultaCampoBoletim(mskNumeroImovel, lblDescNumeroImovel)
    End Sub

    Private Sub BtnFiltrarComplementoEndereco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarComplementoEndereco.Click
        ConsultaCampoBoletim(mskComplementoEndereco, lblDescComplementoEndereco)
    End Sub

    Private Sub BtnFiltrarBairro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFiltrarBairro.Click
        ConsultaCampoBoletim(mskBairro, lblDescBairro)
    End Sub

    Private Sub mskTipoCondicaoContribuinte_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskTipoCondicaoContribuinte.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And Not (e.Modifiers = Keys.Shift) Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskTipoCondicaoContribuinte_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskTipoCondicaoContribuinte.KeyPress
        ' Digits only with a limit of 4 characters, the same as the other boletim code boxes.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or (mskTipoCondicaoContribuinte.TextLength >= 4)) Then e.Handled = True
    End Sub

    Private Sub mskcdTipoCadastroRural_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mskcdTipoCadastroRural.KeyDown
        If e.KeyCode < 48 And e.KeyCode > 57 And Not (e.Modifiers = Keys.Shift) Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskcdTipoCadastroRural_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mskcdTipoCadastroRural.KeyPress
        ' The cadastre type code uses a tighter limit: a key is refused once TextLength is above
        ' 1, so only two digits fit. For example, after "12" a third digit is rejected, but
        ' backspace still works.
        If e.KeyChar <> vbBack AndAlso (Not IsNumeric(e.KeyChar) Or (mskcdTipoCadastroRural.TextLength > 1)) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Loads the group 3 parameters and fills the form. It is the single place the stored state
    ''' reaches the controls, and any exception stops the remaining steps and shows its message.
    ''' </summary>
    Private Sub carregarInformacoes()
        Try
            ' The list holds only group 3, which is the same GRUPO that Grava_Click writes, so
            ' saved keys are read back here.
            Dim listaParam = ParametroServico.ListarParametros(New List(Of Int16)(New Int16() {3}))
            Dim Param As ParametroSistemaDTO

            ' Keys are matched by exact string, and a key with no branch is ignored. A missing key
            ' leaves its box with whatever it held before, which is empty after LimparTela.
            For Each Param In listaParam
                If Param.CHAVE = "TipoCadastroRural" Then
                    mskcdTipoCadastroRural.Text = Param.VALOR
                ElseIf Param.CHAVE = "AreaTerritorialTotalImovel" Then
                    mskAreaTerritTot.Text = Param.VALOR
                ElseIf Param.CHAVE = "AreaEdificadaImovel" Then
                    mskAreaEdif.Text = Param.VALOR
                ElseIf Param.CHAVE = "FracaoIdeal" Then
                    mskFracaoIdeal.Text = Param.VALOR
                ElseIf Param.CHAVE = "EnviaCadastro" Then
                    mskEnviaCadastro.Text = Param.VALOR
                ElseIf Param.CHAVE = "Logradouro" Then
                    mskLogradouro.Text = Param.VALOR
                ElseIf Param.CHAVE = "NumeroImovel" Then
                    mskNumeroImovel.Text = Param.VALOR
                ElseIf Param.CHAVE = "ComplementoEndereco" Then
                    mskComplementoEndereco.Text = Param.VALOR
                ElseIf Param.CHAVE = "Bairro" Then
                    mskBairro.Text = Param.VALOR
                ElseIf Param.CHAVE = "ValorVenalITBI" Then
                    ' A VALOR of 0, 1 or 2 checks exactly one option, and any other numeric value
                    ' leaves all three unchecked. For example, 1 sets Original False, Apurado True
                    ' and Declarado False.
                    rbValorOriginal.Checked = If(Param.VALOR = 0, True, False)
                    rbValorApurado.Checked = If(Param.VALOR = 1, True, False)
                    rbValorDeclarado.Checked = If(Param.VALOR = 2, True, False)
                End If
            Next

            ' Runs before the early exit, so enabling or disabling depends on the loaded values
            ' even when no cadastre type is stored.
            HabilitaDesabilitaCamposTela()

            ' Without a cadastre type code, the descriptions and grids are not loaded.
            If mskcdTipoCadastroRural.Text = String.Empty Then Exit Sub
            ' Keeps the code as loaded from storage before any descriptions are resolved.
            tipoCadastroRuralAnterior = mskcdTipoCadastroRural.Text
            ' If the stored code cannot be resolved, PreencheDescricaoTipoCadastroRural clears the
            ' code box. The field descriptions below are still requested using their own boxes.
            PreencheDescricaoTipoCadastroRural()
            PreencheDescricaoCampoBoletim(mskAreaEdif, lblDescAreaEdif)
            PreencheDescricaoCampoBoletim(mskAreaTerritTot, lblDescAreaTerritTot)
            PreencheDescricaoCampoBoletim(mskFracaoIdeal, lblDescFracaoIdeal)
            PreencheDescricaoCampoBoletim(mskEnviaCadastro, lblDescEnviaCadastro)
            PreencheDescricaoCampoBoletim(mskLogradouro, lblDescLogradouro)
            PreencheDescricaoCampoBoletim(mskNumeroImovel, lblDescNumeroImovel)
            PreencheDescricaoCampoBoletim(mskComplementoEndereco, lblDescComplementoEndereco)
            PreencheDescricaoCampoBoletim(mskBairro, lblDescBairro)

            ' Each grid is loaded first and its description label filled afterwards, for all three
            ' grid-backed fields.
            carregarTipoUtilizacaoImovel(0)
            PreencheDescricaoCampoBoletim(mskTipoUtilizImovel, lblDescTipoUtilizImovel)

            carregarTipoImovel(0)
            PreencheDescricaoCampoBoletim(mskTipoImovel, lblDescTipoImovel)

            carregarTipoCondicaoContribuinte(0)
            PreencheDescricaoCampoBoletim(mskTipoCondicaoContribuinte, lblDescTipoCondicaoContribuinte)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves only when validaParametrosInformados returns True. Nothing is written otherwise, and
    ''' no message is shown here.
    ''' </summary>
    Private Sub Grava_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grava.Click
        If validaParametrosInformados() Then
            Dim paramTipoCadastroRural As List(Of ParametroSistemaDTO) = New List(Of ParametroSistemaDTO)()
            Dim paramTipoUtilizacaoImovel As List(Of TipoUtilizacaoImovelDTO) = New List(Of TipoUtilizacaoImovelDTO)()
            Dim paramTipoImovel As List(Of TipoImovelDTO) = New List(Of TipoImovelDTO)()
            Dim paramTipoCondicaoContribuinte As List(Of TipoCondicaoContribuinteDTO) = New List(Of TipoCondicaoContribuinteDTO)()

            Try
                ' The ten keys written here are exactly the ones carregarInformacoes reads, all
                ' under GRUPO 3.
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "TipoCadastroRural", .VALOR = mskcdTipoCadastroRural.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "AreaTerritorialTotalImovel", .VALOR = mskAreaTerritTot.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "AreaEdificadaImovel", .VALOR = mskAreaEdif.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "FracaoIdeal", .VALOR = mskFracaoIdeal.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "EnviaCadastro", .VALOR = mskEnviaCadastro.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "Logradouro", .VALOR = mskLogradouro.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "NumeroImovel", .VALOR = mskNumeroImovel.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "ComplementoEndereco", .VALOR = mskComplementoEndereco.Text})
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "Bairro", .VALOR = mskBairro.Text})
                ' The radio buttons are encoded as 0 for Original and 1 for Apurado; any other
                ' state, including Declarado, is written as 2.
                paramTipoCadastroRural.Add(New ParametroSistemaDTO() With {.GRUPO = 3, .CHAVE = "ValorVenalITBI", .VALOR = CStr(If(rbValorOriginal.Checked, 0, If(rbValorApurado.Checked, 1, 2)))})
                ' The general parameters are saved before the grids. If a grid row fails to
                ' convert later, these values are already stored when the error message appears.
                ParametroServico.SalvarParametros(paramTipoCadastroRural)

                For Each linha As DataGridViewRow In dgvTipoUtilizacaoImovel.Rows
                    ' Columns are read by position: 0 is the field number, 1 the code, 2 the
                    ' description and 3 the TCE code. Column 3 is read through
                    ' GetEditedFormattedValue, so text still being edited in that cell is
                    ' included; CInt throws if it is not numeric.
                    paramTipoUtilizacaoImovel.Add(New TipoUtilizacaoImovelDTO() With {.TIPO_CADASTRO = CShort(mskcdTipoCadastroRural.Text), .NUMERO_CAMPO_BOLETIM = CInt(linha.Cells(0).Value), .CODIGO_TABELA_CAMPO = CStr(linha.Cells(1).Value), .DESCRICAO_TABELA_CAMPO = CStr(linha.Cells(2).Value), .CODIGO_TCE = CInt(linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString())})
                Next
                ' Every row is sent, each tagged with the cadastre type from the code box. CShort
                ' on that text throws if the box is empty, and the Catch below then shows the
                ' error.
                TipoUtilizacaoImovelServico.SalvarParametros(paramTipoUtilizacaoImovel)

                For Each linha As DataGridViewRow In dgvTipoImovel.Rows
                    ' Same column layout and conversions as the usage grid, applied to the
                    ' property type grid.
                    paramTipoImovel.Add(New TipoImovelDTO() With {.TIPO_CADASTRO = CShort(mskcdTipoCadastroRural.Text), .NUMERO_CAMPO_BOLETIM = CInt(linha.Cells(0).Value), .CODIGO_TABELA_CAMPO = CStr(linha.Cells(1).Value), .DESCRICAO_TABELA_CAMPO = CStr(linha.Cells(2).Value), .CODIGO_TCE = CInt(linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString())})
                Next
                TipoImovelServico.SalvarParametros(paramTipoImovel)

                For Each linha As DataGridViewRow In dgvTipoCondicaoContribuinte.Rows
                    ' Same column layout and conversions, applied to the taxpayer condition grid.
                    paramTipoCondicaoContribuinte.Add(New TipoCondicaoContribuinteDTO() With {.TIPO_CADASTRO = CShort(mskcdTipoCadastroRural.Text), .NUMERO_CAMPO_BOLETIM = CInt(linha.Cells(0).Value), .CODIGO_TABELA_CAMPO = CStr(linha.Cells(1).Value), .DESCRICAO_TABELA_CAMPO = CStr(linha.Cells(2).Value), .CODIGO_TCE = CInt(linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString())})
                Next
                TipoCondicaoContribuinteServico.SalvarParametros(paramTipoCondicaoContribuinte)

                ' Reached only after all four saves return without throwing.
                MsgBox("Parâmetros gravados com sucesso.", vbOKOnly + vbInformation, "Mensagem Informativa")

                tabParametros.SelectedIndex = 0
                ' Reloads from storage so the form reflects what was persisted, including the
                ' normalised radio selection.
                carregarInformacoes()

            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Leaving the box refreshes its description, so a code typed without F2 still shows its text.
    ''' </summary>
    Private Sub mskAreaEdif_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskAreaEdif.Leave
        PreencheDescricaoCampoBoletim(mskAreaEdif, lblDescAreaEdif)
    End Sub

    ''' <summary>
    ''' Same description refresh on leaving the total territorial area box.
    ''' </summary>
    Private Sub mskAreaTerritTot_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskAreaTerritTot.Leave
        PreencheDescricaoCampoBoletim(mskAreaTerritTot, lblDescAreaTerritTot)
    End Sub

End Class

' Saves and reloads a parameter screen. Grava_Click validates the inputs and then writes, in a
' fixed order, the key/value system parameters, the three code-mapping grids and the tariff/tax
' pairs, each through its own service, before reloading the form. The carregar routines fill each
' mapping grid from the table of a bulletin field number, fall back to the stored number when
' given zero, and then copy the stored TCE codes into column 3. Leave handlers refresh a field's
' description label and, for the mapping fields, reload the matching grid from the typed number.
' Key handlers on two fields limit typing to digits and open a lookup on F2.
Imports System.Data.SqlClient
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.Dominio
Imports SUCLayer

Partial Public Class frmParametrosAR
    Inherits Form


#Region "Métodos Sub"

    Private Sub Grava_Click(sender As Object, e As EventArgs) Handles Grava.Click
        ' Nothing is collected or saved unless validation passes, so a failed check leaves every
        ' stored parameter as it was.
        If validaParametrosInformados() Then
            Dim lstParametrosSistemaDTO As New List(Of ParametroSistemaDTO)
            Dim lstTipoUtilizacaoImovelDTO As New List(Of TipoUtilizacaoImovelDTO)
            Dim lstTipoImovelDTO As New List(Of TipoImovelDTO)
            Dim lstTipoCondicaoContribuinteDTO As New List(Of TipoCondicaoContribuinteDTO)
            Dim lstTarifaTributoDTO As New List(Of TarifaTributoDTO)
            Try
                ' GRUPO sorts the keys into groups: 0 for the bulletin field numbers, 1 for the
                ' credentials and 2 for the municipal unit.
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "AreaTerritorialTotalImovel", .VALOR = mskAreaTerritTot.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "AreaEdificadaImovel", .VALOR = mskAreaEdif.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 1, .CHAVE = "Usuario", .VALOR = mskUsuario.Text})
                ' The password is passed through cripto.CriptografarDados before saving, so the
                ' stored value is the encrypted form, not the typed text.
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 1, .CHAVE = "Senha", .VALOR = cripto.CriptografarDados(mskSenha.Text)})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 2, .CHAVE = "UGMunicipio", .VALOR = mskUGMunicipio.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "FracaoIdeal", .VALOR = mskFracaoIdeal.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "EnviaCadastro", .VALOR = mskEnviaCadastro.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "Logradouro", .VALOR = mskLogradouro.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "NumeroImovel", .VALOR = mskNumeroImovel.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "ComplementoEndereco", .VALOR = mskComplementoEndereco.Text})
                lstParametrosSistemaDTO.Add(New ParametroSistemaDTO() With {.GRUPO = 0, .CHAVE = "Bairro", .VALOR = mskBairro.Text})

                ' The services are called one after another inside one Try. If a later call
                ' throws, the earlier calls have already run and nothing here undoes them.
                Call ParametroServico.SalvarParametros(lstParametrosSistemaDTO)

                For Each linha As DataGridViewRow In dgvTipoUtilizacaoImovel.Rows
                    ' Column 3 is read with GetEditedFormattedValue in Display context, so the
                    ' text the cell currently shows is saved, including an edit not yet committed.
                    ' TIPO_CADASTRO is fixed at 1, matching the value the carregar routines load
                    ' with.
                    Call lstTipoUtilizacaoImovelDTO.Add(New TipoUtilizacaoImovelDTO() With {.TIPO_CADASTRO = 1, .NUMERO_CAMPO_BOLETIM = CInt(linha.Cells(0).Value), .CODIGO_TABELA_CAMPO = linha.Cells(1).Value, .DESCRICAO_TABELA_CAMPO = linha.Cells(2).Value, .CODIGO_TCE = linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString()})
                Next

                Call TipoUtilizacaoImovelServico.SalvarParametros(lstTipoUtilizacaoImovelDTO)

                For Each linha As DataGridViewRow In dgvTipoImovel.Rows
                    Call lstTipoImovelDTO.Add(New TipoImovelDTO() With {.TIPO_CADASTRO = 1, .NUMERO_CAMPO_BOLETIM = CInt(linha.Cells(0).Value), .CODIGO_TABELA_CAMPO = linha.Cells(1).Value, .DESCRICAO_TABELA_CAMPO = linha.Cells(2).Value, .CODIGO_TCE = linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString()})
                Next

                Call TipoImovelServico.SalvarParametros(lstTipoImovelDTO)

                For Each linha As DataGridViewRow In dgvTipoCondicaoContribuinte.Rows
                    ' Unlike the other two grids, the TCE code here goes through CInt. Display
                    ' text that is not a whole number throws, and the Catch below shows that
                    ' error, so this save and everything after it is skipped.
                    Call lstTipoCondicaoContribuinteDTO.Add(New TipoCondicaoContribuinteDTO() With {.TIPO_CADASTRO = 1, .NUMERO_CAMPO_BOLETIM = CInt(linha.Cells(0).Value), .CODIGO_TABELA_CAMPO = linha.Cells(1).Value, .DESCRICAO_TABELA_CAMPO = linha.Cells(2).Value, .CODIGO_TCE = CInt(linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString())})
                Next

                Call TipoCondicaoContribuinteServico.SalvarParametros(lstTipoCondicaoContribuinteDTO)

                For Each linhaTarifaTributo As DataGridViewRow In dgvTarifas.Rows
                    ' Val turns the displayed text into a number and gives 0 for empty or
                    ' non-numeric text. For example, a blank new row yields 0 and 0.
                    Dim CodigoTipoCadastroTarifa As Double = Val(linhaTarifaTributo.Cells(1).GetEditedFormattedValue(linhaTarifaTributo.Index, DataGridViewDataErrorContexts.Display).ToString())
                    Dim CodigoTributoTarifa As Double = Val(linhaTarifaTributo.Cells(3).GetEditedFormattedValue(linhaTarifaTributo.Index, DataGridViewDataErrorContexts.Display).ToString())

                    ' A pair is kept only when both codes are positive, so incomplete rows are
                    ' dropped without warning rather than saved.
                    If (CodigoTipoCadastroTarifa > 0 And CodigoTributoTarifa > 0) Then
                        Call lstTarifaTributoDTO.Add(New TarifaTributoDTO() With {.CODIGO_TIPO_CADASTRO = CodigoTipoCadastroTarifa, .CODIGO_TRIBUTO = CodigoTributoTarifa})
                    End If
                Next

                Call TarifaTributoServico.SalvarParametros(lstTarifaTributoDTO)

                MsgBox("Parâmetros gravados com sucesso.", MsgBoxStyle.Information, "Mensagem Informativa")

                ' After a successful save the first tab is selected again and everything is
                ' reloaded from storage, so the screen shows what was actually persisted.
                Me.tabParametros.SelectedIndex = 0
                Call carregarInformacoes()

            Catch ex As Exception
                ' Any exception from building the lists or from a service call ends up here, and
                ' only its message is shown.
                MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

#Region "Campo Boletim"

    Private Sub mskAreaEdif_Leave(sender As Object, e As EventArgs) Handles mskAreaEdif.Leave
        Call PreencheDescricaoCampoBoletim(Me.mskAreaEdif, Me.lblDescAreaEdif)
    End Sub

    Private Sub mskAreaTerritTot_Leave(sender As Object, e As EventArgs) Handles mskAreaTerritTot.Leave
        Call PreencheDescricaoCampoBoletim(Me.mskAreaTerritTot, Me.lblDescAreaTerritTot)
    End Sub

    ''' <summary>
    ''' Val of an empty box is 0. The loader then treats the call as having no number and falls back
    ''' to the stored bulletin field.
    ''' </summary>
    Private Sub mskTipoUtilizImovel_Leave(sender As Object, e As EventArgs) Handles mskTipoUtilizImovel.Leave
        Call PreencheDescricaoCampoBoletim(Me.mskTipoUtilizImovel, Me.lblDescTipoUtilizImovel)
        Call carregarTipoUtilizacaoImovel(Val(Me.mskTipoUtilizImovel.Text))

    End Sub

    ''' <summary>
    ''' Zero means no field was chosen. A Long compared with Nothing is compared with 0.
    ''' </summary>
    Private Sub carregarTipoUtilizacaoImovel(Optional ByVal pnrCampoBoletim As Long = 0)

        If pnrCampoBoletim = Nothing Then
            ' For cadastro type 1, ObterCampoBoletim gives the stored bulletin field, if any. Its
            ' number is then written back into the text box so the box and the grid agree.
            Dim tipoUtilizacaoImovel As TipoUtilizacaoImovel = TipoUtilizacaoImovelServico.ObterCampoBoletim(1)

            If tipoUtilizacaoImovel IsNot Nothing Then
                pnrCampoBoletim = tipoUtilizacaoImovel.NUMERO_CAMPO_BOLETIM
                Me.mskTipoUtilizImovel.Text = CStr(pnrCampoBoletim)
            End If
        End If

        ' If nothing is stored, the number stays 0 and the table is still requested with 0.
        Dim dtTabela = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(1, pnrCampoBoletim)
        Me.dgvTipoUtilizacaoImovel.DataSource = dtTabela
        ' Column 0 holds the bulletin field number. It is hidden but still used below to match
        ' rows and in Grava_Click to build the DTOs.
        Me.dgvTipoUtilizacaoImovel.Columns(0).Visible = False

        Dim listaTipoUtilizImovelCampoTece = TipoUtilizacaoImovelServico.ListarDados(1, pnrCampoBoletim)

        ' For an Integer, Nothing equals 0, so this just checks that the stored list is not empty.
        If listaTipoUtilizImovelCampoTece.Count <> Nothing Then
            For Each linha As DataGridViewRow In Me.dgvTipoUtilizacaoImovel.Rows
                For Each obj As TipoUtilizacaoImovelDTO In listaTipoUtilizImovelCampoTece
                    ' A grid row takes a stored TCE code only when both the field number and the
                    ' table code match. For example, a row with field 12 and code 3 gets the
                    ' CODIGO_TCE of the DTO holding 12 and 3. Rows with no match keep the table's
                    ' own value in column 3.
                    If (obj.NUMERO_CAMPO_BOLETIM = linha.Cells(0).Value And obj.CODIGO_TABELA_CAMPO = linha.Cells(1).Value) Then
                        'células fixas
                        linha.Cells(3).Value = obj.CODIGO_TCE
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Works the same way as carregarTipoUtilizacaoImovel, but for the property-type grid and its
    ''' service.
    ''' </summary>
    Private Sub carregarTipoImovel(Optional ByVal pnrCampoBoletim As Long = 0)

        If pnrCampoBoletim = Nothing Then
            Dim tipoImovel As TipoImovel = TipoImovelServico.ObterCampoBoletim(1)

            If tipoImovel IsNot Nothing Then
                pnrCampoBoletim = tipoImovel.NUMERO_CAMPO_BOLETIM
                Me.mskTipoImovel.Text = CStr(pnrCampoBoletim)
            End If
        End If

        Dim dtTabela = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(1, pnrCampoBoletim)
        Me.dgvTipoImovel.DataSource = dtTabela
        Me.dgvTipoImovel.Columns(0).Visible = False

        Dim listaTipoImovelCampoTece = TipoImovelServico.ListarDados(1, pnrCampoBoletim)

        If Not listaTipoImovelCampoTece.Count = Nothing Then
            For Each linha As DataGridViewRow In Me.dgvTipoImovel.Rows
                For Each obj As TipoImovelDTO In listaTipoImovelCampoTece
                    If (obj.NUMERO_CAMPO_BOLETIM = linha.Cells(0).Value And obj.CODIGO_TABELA_CAMPO = linha.Cells(1).Value) Then
                        linha.Cells(3).Value = obj.CODIGO_TCE
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Works the same way as the other two loaders, for the contributor-condition grid.
    ''' </summary>
    Private Sub carregarTipoCondicaoContribuinte(Optional ByVal pnrCampoBoletim As Long = 0)

        If pnrCampoBoletim = Nothing Then
            Dim tipoCondicaoContribuinte As TipoCondicaoContribuinte = TipoCondicaoContribuinteServico.ObterCampoBoletim(1)

            If tipoCondicaoContribuinte IsNot Nothing Then
                pnrCampoBoletim = tipoCondicaoContribuinte.NUMERO_CAMPO_BOLETIM
                mskTipoCondicaoContribuinte.Text = pnrCampoBoletim
            End If
        End If

        Dim dtTabela = dadosTabelaCampoBoletim.ObterTabelaDeCampoBoletim(1, pnrCampoBoletim)
        dgvTipoCondicaoContribuinte.DataSource = dtTabela
        dgvTipoCondicaoContribuinte.Columns(0).Visible = False

        Dim listaTipoCondicaoContribuinte = TipoCondicaoContribuinteServico.ListarDados(1, pnrCampoBoletim)

        If Not listaTipoCondicaoContribuinte.Count = Nothing Then
            For Each linha As DataGridViewRow In Me.dgvTipoCondicaoContribuinte.Rows
                For Each obj As TipoCondicaoContribuinteDTO In listaTipoCondicaoContribuinte
                    If (obj.NUMERO_CAMPO_BOLETIM = linha.Cells(0).Value And obj.CODIGO_TABELA_CAMPO = linha.Cells(1).Value) Then
                        linha.Cells(3).Value = obj.CODIGO_TCE
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tariff grid from the stored pairs. Each row holds the "Excluir" text, the
    ''' cadastro type code and its description, and the tax code and its description.
    ''' </summary>
    Private Sub carregarTarifaTributo()

        ' The rows are cleared first so that reloading after a save does not add a second copy of
        ' every pair.
        Me.dgvTarifas.Rows.Clear()
        Dim dadosTarifaTributo = TarifaTributoServico.ListarDados()

        If Not dadosTarifaTributo.Count = Nothing Then
            For Each obj As TarifaTributoDTO In dadosTarifaTributo
                Dim linha As Integer = -1
                Dim ProcuraDescricaoTipoCadastro = dadosTabelaCampoBoletim.ProcuraDescricaoTipoCadastro(obj.CODIGO_TIPO_CADASTRO)
                ' Each description lookup is read through its first result element, (0), when the
                ' row is built.
                Dim ProcuraDescricaoTributo = dadosTabelaCampoBoletim.ProcuraDescricaoTributo(obj.CODIGO_TIPO_CADASTRO, obj.CODIGO_TRIBUTO)

                Me.dgvTarifas.Rows.Insert(linha = linha + 1, New String() {"Excluir", obj.CODIGO_TIPO_CADASTRO, ProcuraDescricaoTipoCadastro(0).descricao_tipo_cadastro,
                                          obj.CODIGO_TRIBUTO, ProcuraDescricaoTributo(0).descricao_tributo})
            Next

            ' Sorting on column 1 orders the rows by cadastro type code, whatever order the
            ' service returned them in.
            Me.dgvTarifas.Sort(Me.dgvTarifas.Columns(1), System.ComponentModel.ListSortDirection.Ascending)

        End If

    End Sub

    Private Sub mskTipoImovel_Leave(sender As Object, e As EventArgs) Handles mskTipoImovel.Leave
        Call PreencheDescricaoCampoBoletim(Me.mskTipoImovel, Me.lblDescTipoImovel)
        ' Entering a different field number here reloads the property-type grid with that field's
        ' table and its stored TCE codes.
        Call carregarTipoImovel(Val(Me.mskTipoImovel.Text))
    End Sub

    Private Sub mskTipoCondicaoContribuinte_Leave(sender As Object, e As EventArgs) Handles mskTipoCondicaoContribuinte.Leave
        Call PreencheDescricaoCampoBoletim(Me.mskTipoCondicaoContribuinte, Me.lblDescTipoCondicaoContribuinte)
        Call carregarTipoCondicaoContribuinte(Val(Me.mskTipoCondicaoContribuinte.Text))
    End Sub

#Region "Órgão"

    Private Sub mskFracaoIdeal_Leave(sender As Object, e As EventArgs) Handles mskFracaoIdeal.Leave
        Call PreencheDescricaoCampoBoletim(Me.mskFracaoIdeal, Me.lblDescFracaoIdeal)

    End Sub

    Private Sub mskFracaoIdeal_KeyDown(sender As Object, e As KeyEventArgs) Handles mskFracaoIdeal.KeyDown
        ' Space is always suppressed here, and Shift is checked as a modifier.
        If e.KeyCode < Keys.D0 And e.KeyCode > Keys.D9 And Not e.Modifiers = Keys.Shift Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskFracaoIdeal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskFracaoIdeal.KeyPress
        ' Backspace always gets through. Any other character is accepted only if it is numeric and
        ' the box holds fewer than 4 characters, so "1234" followed by "5" drops the 5.
        If e.KeyChar <> ChrW(Keys.Back) Then
            If Not IsNumeric(e.KeyChar) Or mskFracaoIdeal.TextLength >= 4 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub mskFracaoIdeal_KeyUp(sender As Object, e As KeyEventArgs) Handles mskFracaoIdeal.KeyUp
        ' F2 opens the bulletin-field lookup for this box and its description label.
        If e.KeyData = Keys.F2 Then
            Call ConsultaCampoBoletim(Me.mskFracaoIdeal, Me.lblDescFracaoIdeal)
        End If
    End Sub

    Private Sub btnFiltrarEnviaCadastro_Click(sender As Object, e As EventArgs) Handles btnFiltrarEnviaCadastro.Click
        ' The button opens the same lookup as pressing F2 in mskEnviaCadastro.
        Call ConsultaCampoBoletim(Me.mskEnviaCadastro, Me.lblDescEnviaCadastro)

    End Sub

    Private Sub mskEnviaCadastro_Leave(sender As Object, e As EventArgs) Handles mskEnviaCadastro.Leave
        Call PreencheDescricaoCampoBoletim(Me.mskEnviaCadastro, Me.lblDescEnviaCadastro)

    End Sub

    Private Sub mskEnviaCadastro_KeyDown(sender As Object, e As KeyEventArgs) Handles mskEnviaCadastro.KeyDown
        If e.KeyCode < Keys.D0 And e.KeyCode > Keys.D9 And Not e.Modifiers = Keys.Shift Or e.KeyValue = Keys.Space Then
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub mskEnviaCadastro_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mskEnviaCadastro.KeyPress
        If e.KeyChar <> ChrW(Keys.Back) Then
            ' Uses the same 4-character, digits-only limit as mskFracaoIdeal, and Backspace is
            ' still allowed.
            If Not IsNumeric(e.KeyChar) Or mskEnviaCadastro.TextLength >= 4 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub mskEnviaCadastro_KeyUp(sender As Object, e As KeyEventArgs) Handles mskEnviaCadastro.KeyUp
        ' F2 here opens the lookup just as the filter button does.
        If e.KeyData = Keys.F2 Then
            Call ConsultaCampoBoletim(Me.mskEnviaCadastro, Me.lblDescEnviaCadastro)
        End If
    End Sub

#End Region


#End Region

#End Region

End Class

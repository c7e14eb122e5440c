' Validates every parameter on the form before the caller accepts it, one check at a time and
' stopping at the first failure. The order runs through the main tab (index 0), then the
' property-use, property-type and taxpayer-condition tabs (indices 1 to 3), and ends with the
' tariff grid (index 4). On each failure it shows a warning, switches tabParametros to the tab
' that holds the bad value, focuses or clears the offending control, and returns False. Code
' lookups and type checks go through dadosCampoBoletim and dadosTabelaCampoBoletim.
Partial Public Class frmParametrosAR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every check below passes. Each failing branch leaves by Exit Function
    ''' or Return False, so the caller gets False and the user sees the tab with the problem.
    ''' </summary>
    Private Function validaParametrosInformados() As Boolean
        ' Only the final Return reads ok. Exit Function returns the function's own implicit value,
        ' which is still the Boolean default False because nothing assigns it.
        Dim ok As Boolean = True
        Dim valor1 As Integer
        Dim valor2 As Integer
        ' Val reads the leading numeric part of the text, so an empty, non-numeric or zero entry
        ' is rejected, while "12" or "12abc" passes. Or evaluates both sides, which is harmless
        ' here because Val("") is also 0.
        If mskUGMunicipio.Text = String.Empty Or Val(mskUGMunicipio.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskUGMunicipio.Select()
            ok = False
            Exit Function
        End If
        ' The next eight checks repeat the same pattern for the other boletim field codes on tab
        ' 0, in screen order, so the first empty or zero field found gets the focus.
        If mskAreaEdif.Text = String.Empty Or Val(mskAreaEdif.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskAreaEdif.Select()
            ok = False
            Exit Function
        End If
        If mskAreaTerritTot.Text = String.Empty Or Val(mskAreaTerritTot.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskAreaTerritTot.Select()
            ok = False
            Exit Function
        End If
        If mskFracaoIdeal.Text = String.Empty Or Val(mskFracaoIdeal.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskFracaoIdeal.Select()
            ok = False
            Exit Function
        End If
        If mskEnviaCadastro.Text = String.Empty Or Val(mskEnviaCadastro.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskEnviaCadastro.Select()
            ok = False
            Exit Function
        End If
        If mskLogradouro.Text = String.Empty Or Val(mskLogradouro.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskLogradouro.Select()
            ok = False
            Exit Function
        End If
        If mskNumeroImovel.Text = String.Empty Or Val(mskNumeroImovel.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskNumeroImovel.Select()
            ok = False
            Exit Function
        End If
        ' The address complement goes through the same Val test as the numeric fields, so at this
        ' stage it must also start with a non-zero number.
        If mskComplementoEndereco.Text = String.Empty Or Val(mskComplementoEndereco.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskComplementoEndereco.Select()
            ok = False
            Exit Function
        End If
        If mskBairro.Text = String.Empty Or Val(mskBairro.Text) = 0 Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskBairro.Select()
            ok = False
            Exit Function
        End If
        ' User and password are only required to be non-blank. Trim rejects input made only of
        ' spaces, and their content is not parsed as a number.
        If Trim(mskUsuario.Text) = String.Empty Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskUsuario.Select()
            ok = False
            Exit Function
        End If
        If Trim(mskSenha.Text) = String.Empty Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 0
            mskSenha.Select()
            ok = False
            Exit Function
        End If
        'VALIDA TIPO DE DADO - PRINCIPAL
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskAreaEdif.Text) <> "N" Then
            ' These type checks run only after every field above is known to be filled. Each
            ' passes the typed code to RetornaTipoDeDado with 1 as the first argument and compares
            ' the result with "N", which the messages call numeric, or "A", which they call
            ' alphanumeric.
            MsgBox("Campo Boletim informado (Área Edificada do Imóvel) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            ' Clearing both the code and its description label forces the user to enter a new code
            ' instead of keeping a mismatched one.
            mskAreaEdif.Text = String.Empty
            lblDescAreaEdif.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskAreaEdif.Select()
            ok = False
            Exit Function
        End If
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskAreaTerritTot.Text) <> "N" Then
            MsgBox("Campo Boletim informado (Área Territorial Total do Imóvel) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            mskAreaTerritTot.Text = String.Empty
            lblDescAreaTerritTot.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskAreaTerritTot.Select()
            ok = False
            Exit Function
        End If
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskFracaoIdeal.Text) <> "N" Then
            MsgBox("Campo Boletim informado (Fração Ideal) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            mskFracaoIdeal.Text = String.Empty
            lblDescFracaoIdeal.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskFracaoIdeal.Select()
            ok = False
            Exit Function
        End If
        ' Send-register and address-complement are the only fields here expected to have type "A".
        ' The rest must be "N".
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskEnviaCadastro.Text) <> "A" Then
            MsgBox("Campo Boletim informado (Envia Cadastro ao TCE) é incompatível com o tipo de dado esperado (alfanumérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            mskEnviaCadastro.Text = String.Empty
            lblDescEnviaCadastro.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskEnviaCadastro.Select()
            ok = False
            Exit Function
        End If
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskLogradouro.Text) <> "N" Then
            MsgBox("Campo Boletim informado (Logradouro) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            mskLogradouro.Text = String.Empty
            lblDescLogradouro.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskLogradouro.Select()
            ok = False
            Exit Function
        End If
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskNumeroImovel.Text) <> "N" Then
            MsgBox("Campo Boletim informado (Número do Imóvel) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            mskNumeroImovel.Text = String.Empty
            lblDescNumeroImovel.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskNumeroImovel.Select()
            ok = False
            Exit Function
        End If
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskComplementoEndereco.Text) <> "A" Then
            MsgBox("Campo Boletim informado (Complemento do Endereço) é incompatível com o tipo de dado esperado (alfanumérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            mskComplementoEndereco.Text = String.Empty
            lblDescComplementoEndereco.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskComplementoEndereco.Select()
            ok = False
            Exit Function
        End If
        If dadosCampoBoletim.RetornaTipoDeDado(1, mskBairro.Text) <> "N" Then
            MsgBox("Campo Boletim informado (Bairro) é incompatível com o tipo de dado esperado (numérico).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            mskBairro.Text = String.Empty
            lblDescBairro.Text = String.Empty
            tabParametros.SelectedIndex = 0
            mskBairro.Select()
            ok = False
            Exit Function
        End If
        'VALIDA CONTEUDO OBRIGATORIO - TIPO UTILIZACAO IMOVEL
        If mskTipoUtilizImovel.Text = String.Empty Then
            ' The property-use section needs both a code in the text box and at least one row in
            ' its grid. The grid check below reports an invalid code when no rows were loaded.
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 1
            mskTipoUtilizImovel.Select()
            ok = False
            Exit Function
        End If
        'VALIDA CONTEUDO INFORMADO - TIPO UTILIZACAO IMOVEL
        If dgvTipoUtilizacaoImovel.Rows.Count = 0 Then
            MsgBox("Campo Boletim informado é inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 1
            mskTipoUtilizImovel.Text = String.Empty
            lblDescTipoUtilizImovel.Text = String.Empty
            mskTipoUtilizImovel.Select()
            ok = False
            Exit Function
        Else
            'VALIDA CAMPO DE CONTEUDO EM DGV (USO, DAS LINHAS DO DGV)
            Dim aux As Integer
            ' Checks column 3 of every row against the allowed property-use values.
            For Each linha As DataGridViewRow In dgvTipoUtilizacaoImovel.Rows
                ' GetEditedFormattedValue reads what is on screen, including a cell still being
                ' edited, so values the user typed but has not committed are checked too.
                If Not IsNumeric(linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                    ' A non-numeric entry is overwritten with 0 in the grid and RefreshEdit
                    ' redraws it. aux is set to 0 so the range test below rejects the row.
                    linha.Cells(3).Value = 0
                    dgvTipoUtilizacaoImovel.RefreshEdit()
                    aux = 0
                Else
                    ' The string is converted implicitly to Integer when it is assigned to aux.
                    aux = linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString
                End If
                ' Accepts 1 to 6 and the codes 97, 98 and 99. For example, 5 and 98 pass, while 0,
                ' 7 and 50 fail.
                If aux = 0 Or (aux >= 7 And aux <> 97 And aux <> 98 And aux <> 99) Then
                    MsgBox("Conteúdo (" & aux & ") inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Utilização do Imóvel.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 1
                    ' Returns straight away on the first bad row, so only one invalid value is
                    ' reported per call.
                    Return False
                End If
            Next
        End If
        'VALIDA CONTEUDO OBRIGATORIO - TIPO IMOVEL
        If mskTipoImovel.Text = String.Empty Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 2
            mskTipoImovel.Select()
            ok = False
            Exit Function
        End If
        'VALIDA CONTEUDO INFORMADO - TIPO IMOVEL
        If dgvTipoImovel.Rows.Count = 0 Then
            ' Same structure as the property-use block, now for property type on tab 2.
            MsgBox("Campo Boletim informado é inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 2
            mskTipoImovel.Text = String.Empty
            lblDescTipoImovel.Text = String.Empty
            mskTipoImovel.Select()
            ok = False
            Exit Function
        Else
            'VALIDA CAMPO DE CONTEUDO EM DGV (USO, DAS LINHAS DO DGV)
            Dim aux As Integer
            ' Column 3 is read the same way as above, and non-numeric cells are also reset to 0.
            For Each linha As DataGridViewRow In dgvTipoImovel.Rows
                If Not IsNumeric(linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                    linha.Cells(3).Value = 0
                    dgvTipoImovel.RefreshEdit()
                    aux = 0
                Else
                    aux = linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString
                End If
                ' Property type accepts 1 to 7. For example, 7 passes and 8 fails.
                If aux = 0 Or (aux >= 8) Then
                    MsgBox("Conteúdo (" & aux & ") inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Imóvel.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 2
                    Return False
                End If
            Next
        End If

        'VALIDA CONTEUDO OBRIGATORIO - TIPO CONDICAO CONTRIBUINTE
        If mskTipoCondicaoContribuinte.Text = String.Empty Then
            MsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 3
            mskTipoCondicaoContribuinte.Select()
            ok = False
            Exit Function
        End If
        'VALIDA CONTEUDO INFORMADO - TIPO CONDICAO CONTRIBUINTE
        If dgvTipoCondicaoContribuinte.Rows.Count = 0 Then
            ' Same structure again for taxpayer condition on tab 3.
            MsgBox("Campo Boletim informado é inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            tabParametros.SelectedIndex = 3
            mskTipoCondicaoContribuinte.Text = String.Empty
            lblDescTipoCondicaoContribuinte.Text = String.Empty
            mskTipoCondicaoContribuinte.Select()
            ok = False
            Exit Function
        Else
            'VALIDA CAMPO DE CONTEUDO EM DGV (USO, DAS LINHAS DO DGV)
            Dim aux As Integer
            For Each linha As DataGridViewRow In dgvTipoCondicaoContribuinte.Rows
                If Not IsNumeric(linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                    linha.Cells(3).Value = 0
                    dgvTipoCondicaoContribuinte.RefreshEdit()
                    aux = 0
                Else
                    aux = linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString
                End If
                ' Taxpayer condition accepts 1 to 4. For example, 4 passes and 5 fails.
                If aux = 0 Or (aux >= 5) Then
                    MsgBox("Conteúdo (" & aux & ") inválido. Por favor, informe o valor correspondente à tabela do TCE: Tipo de Condição do Contribuinte.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 3
                    Return False
                End If
            Next
        End If

        'VALIDA CAMPO DE CONTEUDO EM DGV (USO, DAS LINHAS DO DGV) CADASTRO/TRIBUTO - TARIFAS
        Dim aux1 As Integer
        ' aux1 and aux2 hold the other row's register type and tax during the duplicate scan
        ' further down. valor1 and valor2 hold the current row's values.
        Dim aux2 As Integer
        ' First pass over the tariff grid: column 1 is the register type and column 3 the tax.
        ' Each pair is checked against the lookup tables.
        For Each linha0 As DataGridViewRow In dgvTarifas.Rows
            ' Non-numeric register type or tax cells are reset to 0 in the grid, as in the earlier
            ' grids.
            If Not IsNumeric(linha0.Cells(1).GetEditedFormattedValue(linha0.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                linha0.Cells(1).Value = 0
                dgvTarifas.RefreshEdit()
                valor1 = 0
            Else
                valor1 = linha0.Cells(1).GetEditedFormattedValue(linha0.Index, DataGridViewDataErrorContexts.Display).ToString
            End If
            If Not IsNumeric(linha0.Cells(3).GetEditedFormattedValue(linha0.Index, DataGridViewDataErrorContexts.Display).ToString) Then
                linha0.Cells(3).Value = 0
                dgvTarifas.RefreshEdit()
                valor2 = 0
            Else
                valor2 = linha0.Cells(3).GetEditedFormattedValue(linha0.Index, DataGridViewDataErrorContexts.Display).ToString
            End If
            ' A row with both values at 0, such as an untouched or blank row, is skipped. A row
            ' with only one of them set is still looked up and will fail on the missing part.
            If valor1 > 0 Or valor2 > 0 Then
                ' The lookup results are late-bound Objects, and an empty result (Count = 0) means
                ' the code was not found.
                Dim retorno As Object = dadosTabelaCampoBoletim.ProcuraDescricaoTipoCadastro(valor1)
                ' The register type is looked up first. The tax is looked up only when that type
                ' exists, because the tax lookup takes both values.
                If retorno.count = 0 Then
                    MsgBox("Tipo de Cadastro (" & valor1 & ") inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    tabParametros.SelectedIndex = 4
                    Return False
                Else
                    ' The tax is looked up inside its register type. For example, tax 3 is valid
                    ' only if it exists for the register type given in valor1.
                    retorno = dadosTabelaCampoBoletim.ProcuraDescricaoTributo(valor1, valor2)
                    If retorno.count = 0 Then
                        MsgBox("Tributo (" & valor2 & ") inválido.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                        tabParametros.SelectedIndex = 4
                        Return False
                    End If
                End If
            End If
        Next
        ' Second pass: compares every pair of distinct rows, so n rows cost n×(n−1) comparisons.
        ' Each pair is seen twice, in both orders, and the first match found is reported.
        For Each linha0 As DataGridViewRow In dgvTarifas.Rows
            For Each linha As DataGridViewRow In dgvTarifas.Rows
                ' Skips comparing a row with itself. Without this test, every non-empty grid would
                ' report a duplicate.
                If Not linha0.Index = linha.Index Then
                    valor1 = linha0.Cells(1).GetEditedFormattedValue(linha0.Index, DataGridViewDataErrorContexts.Display).ToString
                    valor2 = linha0.Cells(3).GetEditedFormattedValue(linha0.Index, DataGridViewDataErrorContexts.Display).ToString
                    aux1 = linha.Cells(1).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString
                    aux2 = linha.Cells(3).GetEditedFormattedValue(linha.Index, DataGridViewDataErrorContexts.Display).ToString
                    ' Two rows are repeated when both register type and tax match. Two rows left
                    ' at 0,0 also match each other.
                    If valor1 = aux1 And valor2 = aux2 Then
                        MsgBox("Tipo de Cadastro/Tributo (" & valor1 & "," & valor2 & ") repetidos.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                        tabParametros.SelectedIndex = 4
                        Return False
                    End If
                End If
            Next
        Next
        ' Reached only when no check failed, so ok is still True here.
        Return ok
    End Function

End Class

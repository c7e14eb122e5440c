' Partial form for the retroactive salary calculation screen. After an employee is selected, the
' user fills salary band rows in gridFaixas (structure, group, band, start date), confirms them,
' optionally marks pay items in gridVerbas, and then runs or deletes the calculation. Both grids
' are virtual: their Fetch events read listaFaixas and listaVerbas, mapping 1-based grid rows to
' 0-based list indexes. Button captions act as state, since each click handler compares Text to a
' message constant to choose confirm or edit, calculate or delete. Band columns must be filled
' left to right, because each DAO check and lookup uses the row's earlier columns.
Imports GP.Dominio

Partial Public Class frmCalcSalRetroativo
    Inherits frmBase

    ''' <summary>
    ''' Returns the form to its first-use state: in-memory lists emptied, only the first tab
    ''' visible, every action button disabled with its initial caption, and the employee fields
    ''' editable. HabilitarCampos then shrinks the form to its collapsed height, and focus goes back
    ''' to the name field.
    ''' </summary>
    Private Sub LimparForm()
        Try
            'limpa os itens que estão em memoria
            listaVerbas.Clear()
            calculoRetroFuncionarioParcela.Clear()
            fichaFinanceiraCalculoTodos.Clear()
            fichaFinanceiraCalculo1013.Clear()
            fichaFinanceiraCalculoVerbasMovtoFixo.Clear()
            gridDifSalRetroativo.Clear()
            'reset nos controles do form
            gridVerbas.Clear()
            grdParcelas.Clear()
            ' Calcular reads calculoRetroFuncionario.Id, so after this reset that record must be
            ' reloaded, as CalcularSalarioRetroativo does, before any calculation runs.
            calculoRetroFuncionario = Nothing
            calculoRetroFuncionarioPagto = Nothing
            gridFaixas.Enabled = False
            gridVerbas.Enabled = False
            BtnConfirmacaoFaixas.Enabled = False
            ' Captions are reset together with the Enabled flags because the click handlers branch
            ' on these exact texts.
            BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA

            btnConfirmaParametrizacaoVerba.Enabled = False
            btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA

            mskNumeroParcelas.Text = "1"
            mskValorParcela.Text = "0"

            btnHabilitarCalculoRetroativo.Enabled = False
            btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO

            optAnalitico.Checked = True
            suTabCalcSalRetroativo.SelectedIndex = 0

            suTabCalcSalRetroativo.TabVisible(0) = True
            suTabCalcSalRetroativo.TabVisible(1) = False
            suTabCalcSalRetroativo.TabVisible(2) = False
            suTabCalcSalRetroativo.TabVisible(3) = False

            sbbButtonBar.ButtonEnabled("Imprime") = True

            ' listaFaixas is emptied before HabilitarCampos runs, so IncluirNovaLinha sees a count
            ' of zero and calls IniciarlizarGridFaixas instead of resizing the grid.
            listaFaixas.Clear()
            gridFaixas.Clear()

            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""

            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True

            optTipoCalculoFaixa.Checked = False
            optTipoCalculoVerba.Checked = False
            optTipoCalculoFaixaEVerba.Checked = False

            GroupBoxOpcoesCalculo.Enabled = True
            HabilitarCampos()

            supVoltaCampo(txtNmFuncionario)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand for the band grid. Unset dates, which are DateTime.MinValue,
    ''' and a value not above zero are shown blank, so a new row appears empty instead of showing a
    ''' minimum date or zero.
    ''' </summary>
    Private Sub gridFaixas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridFaixas.Fetch
        Try
            Select Case (Col)
                Case 1
                    Value = listaFaixas(Row - 1).Estrutura
                Case 2
                    Value = listaFaixas(Row - 1).Grupo
                Case 3
                    Value = listaFaixas(Row - 1).Faixa
                Case 4
                    Value = If(listaFaixas(Row - 1).Inicio > DateTime.MinValue, listaFaixas(Row - 1).Inicio, "")
                Case 5
                    Value = If(listaFaixas(Row - 1).Fim > DateTime.MinValue, listaFaixas(Row - 1).Fim, "")
                Case 6
                    Value = If(listaFaixas(Row - 1).Valor > 0, listaFaixas(Row - 1).Valor, "")
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates one edited band cell and writes it into the matching list item. Structure, group
    ''' and band are checked through salarioFaixaDao using the row's earlier columns. A failed
    ''' lookup stores 0 and shows a generic message. A "0" entry or a failed supValidaCampo skips
    ''' every check.
    ''' </summary>
    Private Sub gridFaixas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles gridFaixas.CellValidate
        If supValidaCampo(gridFaixas) Then
            If Value <> "0" Then
                Dim achou As Boolean = True
                Dim result As Boolean = True
                Try
                    If Col = 1 Then
                        achou = salarioFaixaDao.ExisteEstruturaSalarial(Value)
                        If achou Then : listaFaixas(Row - 1).Estrutura = Value
                        Else : listaFaixas(Row - 1).Estrutura = 0
                        End If

                    ElseIf Col = 2 Then
                        achou = salarioFaixaDao.ExisteGrupoFaixaSalarial(listaFaixas(Row - 1).Estrutura, Value)
                        If achou Then : listaFaixas(Row - 1).Grupo = Value
                        Else : listaFaixas(Row - 1).Grupo = 0
                        End If
                    ElseIf Col = 3 Then
                        achou = salarioFaixaDao.ExisteSequenciaSalarial(listaFaixas(Row - 1).Estrutura, listaFaixas(Row - 1).Grupo, Value)
                        If achou Then
                            ' The band is accepted only if it differs from the employee's contract
                            ' band. Only then is its amount loaded, which makes Valor greater than
                            ' zero and lets Calcular include the row.
                            If VerificarSeValoresEstaoNaFaixaCorreta(Row, CInt(Value)) Then
                                listaFaixas(Row - 1).Faixa = Value
                                listaFaixas(Row - 1).Valor = salarioFaixaDao.RecuperarVlFaixaSalarial(listaFaixas(Row - 1).Estrutura, listaFaixas(Row - 1).Grupo, listaFaixas(Row - 1).Faixa)
                            Else
                                ' result is set to False so the generic message below is not shown
                                ' on top of the specific one VerificarSeValoresEstaoNaFaixaCorreta
                                ' already displayed.
                                result = False
                                achou = False
                                Cancel = True
                            End If
                        Else : listaFaixas(Row - 1).Faixa = 0 : listaFaixas(Row - 1).Valor = 0
                        End If
                    ElseIf Col = 4 Then
                        ' Any typed date is moved to day 01 of its month before validation, so
                        ' each band period starts on a month boundary.
                        Dim dataInicio As String = RetornarDataInicioPeriodo(Value)
                        ' On success this also sets the previous row's end date as a side effect.
                        ' On failure the edit is cancelled, and achou follows result so no second
                        ' message appears.
                        result = PreencheuDataFimRegistroAnterior(Row, dataInicio)
                        Cancel = Not result ' Caso seja falso então cancel será TRUE
                        achou = result
                        If result Then
                            IncluirNovaLinha()
                            listaFaixas(Row - 1).Inicio = dataInicio
                            BtnConfirmacaoFaixas.Enabled = True
                        End If
                    End If


                    ' The generic message applies only to lookups that found nothing. Checks that
                    ' already warned the user leave result False and skip it.
                    If Not achou And result Then
                        supSMsgBox("Valor Informado Inválido", vbExclamation)
                        Cancel = True
                    End If

                    gridFaixas.Refresh(0)
                Catch ex As Exception
                    supTrataErro(Err, Nothing)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' With a single row, rejects the band when that row's structure and group and the typed band
    ''' all match the employee's contract. With more rows, rejects it when the typed band equals the
    ''' contract band and any row holds the contract structure and group.
    ''' </summary>
    Private Function VerificarSeValoresEstaoNaFaixaCorreta(row As Integer, faixa As Integer) As Boolean
        If listaFaixas.Count = 1 Then
            If listaFaixas(0).Estrutura = funcionario.Estrutura And listaFaixas(0).Grupo = funcionario.Grupo And faixa = funcionario.Faixa Then
                supSMsgBox("Os valores informados de estrutura, grupo e faixa não podem ser iguais aos valores que estão no contrato do funcionário", vbExclamation)
                Return False
            Else
                Return True
            End If
        End If

        Dim almentou As Boolean = listaFaixas.Exists(Function(item As ParametrizacaoFaixasVerbasFuncionario) As Boolean
                                                         Return item.Estrutura = funcionario.Estrutura And item.Grupo = funcionario.Grupo And faixa = funcionario.Faixa
                                                     End Function)

        If almentou Then
            supSMsgBox("Os valores informados de estrutura, grupo e faixa não podem ser iguais aos valores da faixa anterior", vbExclamation)
        End If

        Return Not almentou
    End Function

    ''' <summary>
    ''' Checks a normalized start date for the given 1-based row. It must fall before the competence
    ''' date glbDtRef. Row 1 may not start before admission, and any later row must start after the
    ''' previous row's start. When a later row passes, the previous row's end is set to the day
    ''' before, so a previous start on the 1st of one month and a new start on the 1st of the next
    ''' month give an end on the last day of the earlier month.
    ''' </summary>
    Private Function PreencheuDataFimRegistroAnterior(row As Integer, value As String) As Boolean

        Dim inicioPeriodoDataModificada As DateTime = CDate(value)
        Dim dtRef As DateTime = CDate(glbDtRef)
        If inicioPeriodoDataModificada >= dtRef Then
            supSMsgBox("A data inicial informada não poder ser maior ou igual a data da competência.", vbExclamation)
            Return False
        End If

        If row = 1 And inicioPeriodoDataModificada < funcionario.DataAdmissao Then
            supSMsgBox("A data inicial informada não pode ser menor do que a Data de Admissão", vbExclamation)
            Return False
        End If

        If row > 1 Then
            ' The index row - 2 is the previous row, because row is 1-based.
            Dim dataInicioAnterior As DateTime = CType(listaFaixas(row - 2).Inicio, DateTime)
            If inicioPeriodoDataModificada > dataInicioAnterior Then
                Dim fimData As DateTime = inicioPeriodoDataModificada.AddDays(-1)
                listaFaixas(row - 2).Fim = fimData
                Return True
            End If

            supSMsgBox("A data inicial informada não pode ser menor ou igual a data inicial anterior", vbExclamation)
            Return False
        End If
        Return True
    End Function

    Public Function RetornarDataInicioPeriodo(ByVal dataInformada As String) As String
        ' Prepends day "01/" to the month and year of the given date, producing a first-of-month
        ' date string.
        Return "01/" & VBLibrary.VB6Methods.Format6(dataInformada, "mm/yyyy", 0, 0)
    End Function

    ''' <summary>
    ''' Altera o tamanho do formulario de acordo com o parametro
    ''' </summary>
    Private Sub HabilitarCampos(Optional heComnandoLimpar As Boolean = True)
        ' Called with the default True from LimparForm, which gives the collapsed 145-pixel form.
        ' False expands it to TAMANHO_FORM_MAXIMO.
        If heComnandoLimpar Then
            Me.Size = New Size(Me.Size.Width, 145)
        Else
            Me.Size = New Size(Me.Size.Width, TAMANHO_FORM_MAXIMO)
        End If
        supCentralizaForm(Me)

        ' After the resize, the band grid is given a row ready for input.
        IncluirNovaLinha()
    End Sub

    Private Sub AjustarTelaResumoCalculo()
        Me.Size = New Size(Me.Size.Width, TAMANHO_FORM_MAXIMO)
        supCentralizaForm(Me)
    End Sub

    ''' <summary>
    ''' If the last row still has no band (Faixa is 0), only the grid row count is synced to the
    ''' list, so repeated calls do not add a second empty row. Otherwise it calls
    ''' IniciarlizarGridFaixas.
    ''' </summary>
    Private Sub IncluirNovaLinha()
        If listaFaixas.Count > 0 AndAlso listaFaixas(listaFaixas.Count - 1).Faixa = 0 Then
            gridFaixas.Rows = listaFaixas.Count
        Else
            IniciarlizarGridFaixas()
        End If
    End Sub

    ''' <summary>
    ''' Opens a lookup for the current band-grid column by filling the glb* globals read by
    ''' supConsultaTabela. The chosen key comes back in glbItemSelect.
    ''' </summary>
    Private Sub gridFaixas_ButtonClick() Handles gridFaixas.ButtonClick
        glbItemSelect = ""
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        Select Case gridFaixas.ColumnIndex
            Case 1
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Estrutura Salarial"
                glbNomeTabela = "SalarioEstrutura"
                glbCampo = "[cdEstruturaSalarial][dsEstruturaSalarial]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdEstruturaSalarial"
                glbSQL = "Select * from SalarioEstrutura order by dsEstruturaSalarial"
                supConsultaTabela("", Nothing)
            Case 2
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Grupo de Faixa Salarial"
                glbNomeTabela = "SalarioFaixa"
                glbCampo = "cdGrupoFaixaSalarial nrSequenciaFaixa cdFaixaSalarial @dsFaixaSalarial valor"
                glbNomeColunas = "[Grupo][Sequência][Faixa][Descrição][Valor]"
                glbTamanhoColunas = "5 4 12 35 9"
                glbRetorno = "cdGrupoFaixaSalarial"
                glbSQL = "          SELECT distinct SF.cdGrupoFaixaSalarial, "
                glbSQL &= "        SF.nrSequenciaFaixa,"
                glbSQL &= "        SF.cdFaixaSalarial,"
                glbSQL &= "        SF.dsFaixaSalarial,"
                glbSQL &= "        SF.vlFaixaSalarial as Valor"
                glbSQL &= "   FROM CargoSalarioFaixa CSF"
                glbSQL &= "  INNER JOIN SalarioFaixa SF ON SF.cdEstruturaSalarial =  CSF.cdEstruturaSalarial"
                glbSQL &= "    AND SF.cdGrupoFaixaSalarial = CSF.cdGrupoFaixaSalarial"
                glbSQL &= "    AND sf.nrSequenciaFaixa = csf.nrSequenciaFaixa"
                ' The group and band lookups embed the row's already validated structure (and
                ' group) as numbers in the SQL. These must be filled first, or a 0 filter is used.
                glbSQL &= "   AND  CSF.cdEstruturaSalarial =  " & listaFaixas(gridFaixas.RowIndex - 1).Estrutura
                glbSQL &= " ORDER BY SF.cdFaixaSalarial"
                supConsultaTabela("", Nothing)

            Case 3
                glbTituloConsulta = "Faixa Salarial"
                glbNomeTabela = "CargoSalarioFaixa"
                glbCampo = "cdGrupoFaixaSalarial nrSequenciaFaixa cdEstruturaSalarial cdFaixaSalarial nrMesesProgressao @dsFaixaSalarial vlFaixaSalarial"
                glbNomeColunas = "[Grupo] [Sequência] [Estrutura] [Faixa] [Meses Programação][Descrição][Valor]"
                glbTamanhoColunas = "5 10 10 50 20 30 15"
                glbRetorno = "nrSequenciaFaixa"
                glbSQL = "Select * from SalarioFaixa"
                glbSQL &= " where SalarioFaixa.cdEstruturaSalarial = " & listaFaixas(gridFaixas.RowIndex - 1).Estrutura
                glbSQL &= " and   SalarioFaixa.cdGrupoFaixaSalarial = " & listaFaixas(gridFaixas.RowIndex - 1).Grupo
                glbSQL &= " order by nrSequenciaFaixa"
                supConsultaTabela("", Nothing)
        End Select

        supVoltaCampo(gridFaixas)
        If glbItemSelect <> "" Then
            gridFaixas.Text = glbItemSelect
            ' The chosen key is written into the cell, and Tab leaves it so the value is committed
            ' like a typed one. The global is then reset for the next lookup.
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If
    End Sub

    ''' <summary>
    ''' Removes the list item behind a deleted grid row, renumbers positions and rebuilds every end
    ''' date from the following row's start. For example, deleting the middle of three rows sets the
    ''' first row's end to the day before the third row's start.
    ''' </summary>
    Private Sub gridFaixas_RowDelete(ByVal Row As Integer) Handles gridFaixas.RowDelete
        If Row - 1 > listaFaixas.Count Then Return
        listaFaixas.RemoveAt(Row - 1)
        RecalcularPosicaoIndices()
        For index As Integer = 0 To listaFaixas.Count - 1
            ' Comparing a DateTime to Nothing compares it to DateTime.MinValue, so a following row
            ' without a start date leaves this row open-ended.
            If listaFaixas.Count > (index + 1) AndAlso listaFaixas(index + 1).Inicio <> Nothing Then
                listaFaixas(index).Fim = listaFaixas(index + 1).Inicio.AddDays(-1)
            Else : listaFaixas(index).Fim = Nothing
            End If
        Next

        ' The grid never ends up empty. A blank item is added so the user can type a new first
        ' band.
        If listaFaixas.Count = 0 Then
            listaFaixas.Add(New ParametrizacaoFaixasVerbasFuncionario)
            RecalcularPosicaoIndices()
        End If
        gridFaixas.Rows = listaFaixas.Count
        gridFaixas.Refresh(0)
    End Sub

    ''' <summary>
    ''' Renumbers Posicao as 1, 2, 3… in list order, keeping it aligned with the 1-based grid rows
    ''' after insertions or deletions.
    ''' </summary>
    Private Sub RecalcularPosicaoIndices()
        Dim contador = 0
        For Each itemLista As ParametrizacaoFaixasVerbasFuncionario In listaFaixas
            contador += 1
            itemLista.Posicao = contador
        Next
    End Sub


    ''' <summary>
    ''' One button confirms or reopens the band setup, chosen by its current caption.
    ''' </summary>
    Private Sub BtnVerbasSalario_Click() Handles BtnConfirmacaoFaixas.Click
        If BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA Then
            ConfirmarParametrizacaoFaixaSalarial()
        Else
            EditarParametrizacaoFaixasSalarail()
        End If
    End Sub

    Private Sub ConfirmarParametrizacaoFaixaSalarial()
        ' At least the first row must have a start date. Because band rows get their start date
        ' last, this means at least one band row was completed.
        If listaFaixas.Count = 0 Or (listaFaixas.Count > 0 AndAlso listaFaixas(0).Inicio = DateTime.MinValue) Then
            supSMsgBox("Para prosseguir com o processo do Cálculo Retroativo, é necessário informar ao menos uma Faixa Salarial.", vbExclamation)
            supVoltaCampo(gridFaixas)
            Return
        End If

        If supFMsgBox("Confirmar parametrização das Faixas Salariais?", vbYesNo + vbQuestion, 0) <> vbNo Then
            ' In the combined band-and-item mode, the pay items must still be loaded and
            ' confirmed, so calculation stays disabled. Otherwise calculation becomes available
            ' right away.
            If optTipoCalculoFaixaEVerba.Checked Then
                CarregarGridComVerbasParaCalculo()
                GroupBoxOpcoesCalculo.Enabled = True
                btnHabilitarCalculoRetroativo.Enabled = False
            Else
                GroupBoxOpcoesCalculo.Enabled = False
                btnHabilitarCalculoRetroativo.Enabled = True
            End If


            gridFaixas.Enabled = False
            ' Whatever the branch above chose, the calculation-type options end up disabled while
            ' the bands are confirmed.
            GroupBoxOpcoesCalculo.Enabled = False
            BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA_EDITAR
            btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO
        End If
    End Sub

    ''' <summary>
    ''' Reopens the band grid for editing and blocks calculation until the bands are confirmed
    ''' again. In combined mode the pay-item list and grid are discarded, so the next confirmation
    ''' reloads them.
    ''' </summary>
    Private Sub EditarParametrizacaoFaixasSalarail()
        gridFaixas.Enabled = True
        GroupBoxOpcoesCalculo.Enabled = True
        BtnConfirmacaoFaixas.Text = MSG_BTN_CONFIRMACAO_FAIXA
        btnHabilitarCalculoRetroativo.Enabled = False

        If optTipoCalculoFaixaEVerba.Checked Then
            gridVerbas.Enabled = False
            gridVerbas.Clear()
            listaVerbas.Clear()
            btnConfirmaParametrizacaoVerba.Enabled = False
            btnConfirmaParametrizacaoVerba.Text = MSG_BTN_CONFIRMACAO_VERBA
        End If

        supVoltaCampo(gridFaixas)
    End Sub

    Private Sub gridVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridVerbas.Fetch
        Try
            Select Case (Col)
                Case 1
                    Value = listaVerbas(Row - 1).CalcularDiferenca
                Case 2
                    Value = listaVerbas(Row - 1).CodVerba
                Case 3
                    Value = listaVerbas(Row - 1).DescricaoVerba
                Case 4
                    Value = listaVerbas(Row - 1).ValidadeDe
                Case 5
                    Value = listaVerbas(Row - 1).DataInicioMovimento
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking column 1 of a data row flips that item's CalcularDiferenca flag. Row 0 is excluded
    ''' so a header click does nothing.
    ''' </summary>
    Private Sub gridVerbas_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean) Handles gridVerbas.ClickOnPoint
        If Col = 1 And Row > 0 Then
            listaVerbas(Row - 1).CalcularDiferenca = Not listaVerbas(Row - 1).CalcularDiferenca
            gridVerbas.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Runs the calculation for the loaded header record and shows the results tab. Only bands with
    ''' a positive Valor are sent, which drops the trailing blank row and any row whose band lookup
    ''' failed.
    ''' </summary>
    Private Sub Calcular(tipoCalculo As Enums.TipoCalculoRetroativo)

        Dim faixasCorretamenteComValores = listaFaixas.Where(Function(x) x.Valor > 0).ToList

        Dim verbasCorretamentePreenchidas = listaVerbas.Where(Function(x) x.CodVerba > 0).ToList

        ' calculoRetroFuncionario must already hold the record stored for this competence, or
        ' reading .Id fails.
        RealizarCalculoRetroativo(Me, selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, glbDtRef, faixasCorretamenteComValores, listaVerbas, calculoRetroFuncionario.Id, tipoCalculo)

        suTabCalcSalRetroativo.TabVisible(1) = True
        suTabCalcSalRetroativo.SelectedIndex = 1
        ' Lets pending UI messages run so the newly shown tab paints before the results load.
        VBLibrary.VB6Methods.DoEvents6()
        CarregarCalculoSalarioRetroativo()
        CarregarInformacoesPagamentoParcelamento()

    End Sub


    Private Sub selecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles selecaoFuncionario.AposSelecaoCompleta
        CarregarFuncionario()
    End Sub

    ''' <summary>
    ''' The same button calculates or deletes the stored calculation, depending on its caption.
    ''' </summary>
    Private Sub btnHabilitarCalculoRetroativo_Click() Handles btnHabilitarCalculoRetroativo.Click
        If btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO Then
            CalcularSalarioRetroativo()
        Else
            ExcluirCalculoSalarioRetroativo()
        End If
    End Sub

    Private Sub CalcularSalarioRetroativo()
        If supFMsgBox("Efetuar o cálculo de salário retroativo?", vbYesNo + vbQuestion, 0) <> vbNo Then
            Dim tipoCalculo As Enums.TipoCalculoRetroativo
            Try
                tipoCalculo = ObterTipoCalculoRetroativo()

                ' The parameters are stored first. The header record is reloaded only if the
                ' insert reports success, because Calcular needs its Id.
                If salarioFaixaDao.InserirCalculoRetroativo(listaFaixas, listaVerbas, selecaoFuncionario.Matricula, selecaoFuncionario.Contrato, glbDtRef, tipoCalculo) Then
                    calculoRetroFuncionario = salarioFaixaDao.ObterCalculoRetroFuncionario(glbDtRef, selecaoFuncionario.Matricula, selecaoFuncionario.Contrato)
                    Calcular(tipoCalculo)

                    suTabCalcSalRetroativo.TabVisible(1) = True
                    ' The third tab is shown only when fichaFinanceiraCalculo1013 holds a positive
                    ' total of vlMensal after the calculation.
                    suTabCalcSalRetroativo.TabVisible(2) = fichaFinanceiraCalculo1013.Sum(Function(x) x.vlMensal) > 0

                    suTabCalcSalRetroativo.SelectedIndex = 1

                    ' After a successful run both confirmation buttons are locked, and the button
                    ' switches to delete mode, so a stored calculation cannot be reparameterized
                    ' without deleting it first.
                    BtnConfirmacaoFaixas.Enabled = False
                    btnConfirmaParametrizacaoVerba.Enabled = False
                    btnHabilitarCalculoRetroativo.Text = MSG_BTN_CALCULAR_SALARIO_RETROATIVO_EXCLUIR
                End If
            Catch
                ' TratarErroCalculo runs on any failure, and the bare Throw then rethrows the same
                ' exception with its stack trace to the caller.
                TratarErroCalculo()
                Throw
            End Try
        End If

    End Sub


End Class

' Manages a job-position record on screen: it proposes the next code, loads a read record into the
' form and a functions grid, and validates what the user edits. TestaCargoLido copies the current
' SnpCargo row into the controls, gets vacancy counts through clsQuadroVagas and then fills the
' grid through LeituraCargoFuncao. The grid reads and writes the shared locFuncoes array, where
' each entry holds one value per column (campo1 to campo6) and a database ID in campo9. Deleting a
' saved row records its ID in locContainerCargoFuncao. Lookups set shared glb* globals before
' calling supConsultaTabela and read the chosen value back from glbItemSelect.
Imports GP.DAO
Imports GP.Dominio
Imports GARMETIX.eSocial.eSocialFila
Imports GP.Calculo
Imports GP.Global
Imports GP.Extensoes
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrCargo
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Grid bound to locFuncoes by row index. Fetch, CellValidate, KeyPress and RowDelete all index
    ''' that array with the grid's row number, so grid rows and array entries must stay aligned.
    ''' </summary>
    Public WithEvents trgFuncoes As SUControls.ISUGrid
    ''' <summary>
    ''' Vacancy counts. TestaCargoLido fills these from VagasDoCargo and VagasOcupadas for the
    ''' position that was read.
    ''' </summary>
    Public WithEvents mskqtVagas As SUControls.ISUMask
    Public WithEvents mskqtVagasOcupadas As SUControls.ISUMask


    ''' <summary>
    ''' Proposes the next position code. Rows are read in ascending cdCargo order, so after MoveLast
    ''' the current row holds the highest code. For example, a highest code of 17 gives 18. When the
    ''' table is empty, numbering starts at "1".
    ''' </summary>
    Private Sub sequencia()

        Dim lrsCargo As DAORecordset

        ' The block runs only when the negated call result compares equal to zero, which is the
        ' case when the recordset was created.
        If (Not supCreateRecordset("SELECT * 
                        FROM Cargo 
                       ORDER BY cdCargo", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, lrsCargo)) = 0 Then

            If Not lrsCargo.EOF Then
                lrsCargo.MoveLast()
                mskCdCargo.Text = lrsCargo("cdCargo").Value + 1
            Else
                mskCdCargo.Text = "1"
            End If

            lrsCargo.Close()

        End If

    End Sub


    ''' <summary>
    ''' Copies every column of the current SnpCargo row into the form. It loads the grid's function
    ''' list first and, at the end, reads the TCE trigger data for the same code.
    ''' </summary>
    Private Sub TestaCargoLido()

        mskCdCargo.Text = SnpCargo("cdCargo").Value

        ' SELECIONA TODAS AS FUNÇÕES DO CARO
        CarregaCargoFuncionario(mskCdCargo.Text)

        txtDsCargo.Text = SnpCargo("dsCargo").Value
        txtNmCargo.Text = SnpCargo("nmCargo").Value
        LocDsCargo = SnpCargo("dsCargo").Value
        IsNull(SnpCargo("tpCargo").Value)

        ' A null type becomes 0 so that ProcuraTipoCargo always receives a value.
        mskcdTipoCargo.Text = If(IsNull(SnpCargo("tpCargo").Value), 0, SnpCargo("tpCargo").Value)
        mskcdTipoCargo.Description = ProcuraTipoCargo(mskcdTipoCargo.Text)
        mskCdGrupoCboCargo.Text = SnpCargo("cdGrupoCboCargo").Value
        mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo(mskCdGrupoCboCargo.Text)
        mskCdCboCargo.Text = SnpCargo("cdCboCargo").Value
        mskCdCboCargo.Description = ProcuraCboCargo(mskCdGrupoCboCargo.Text, mskCdCboCargo.Text)

        txtCdGrupoCboCargo94.Text = SnpCargo("cdGrupoCboCargo94").Value

        ' The old CBO code is copied only when a law date exists and the code is greater than
        ' zero. Otherwise the field keeps whatever text it already had.
        If Not IsNull(SnpCargo("dtLeiCargo").Value) AndAlso Val(SnpCargo("CdCboCargo94").Value) > 0 Then
            mskCdCboCargo94.Text = SnpCargo("CdCboCargo94").Value
        End If

        txtnrLeiCargo.Text = SnpCargo("nrLeiCargo").Value

        If IsNull(SnpCargo("dtLeiCargo").Value) Then
            mskdtLeiCargo.Text = ""
        Else
            mskdtLeiCargo.Text = VB6Methods.Format6(SnpCargo("dtLeiCargo").Value, "dd/mm/yyyy", 0, 0)
        End If

        ' The legal-act button ends up enabled only when a deactivation date exists, because the
        ' If below overrides this line in both branches.
        cmdAtoLegalESocial.Enabled = True
        If Not IsNull(SnpCargo("nrLeiCargoExtincao").Value) Then
            mskNrLei_eSocial.Text = SnpCargo("nrLeiCargoExtincao").Value
        End If

        If IsNull(SnpCargo("dtDesativacao").Value) Then
            mskdtDesativacao.Text = ""
            cmdAtoLegalESocial.Enabled = False
        Else
            mskdtDesativacao.Text = VB6Methods.Format6(SnpCargo("dtDesativacao").Value, "dd/mm/yyyy", 0, 0)
            cmdAtoLegalESocial.Enabled = True
        End If

        ' indicação 13605 no aplicativo pessoal
        If IsNull(SnpCargo("dtDesativacao").Value) Then
            mskdtDesativacao.Text = ""
        Else
            mskdtDesativacao.Text = SnpCargo("dtDesativacao").Value
        End If
        locGuardaDtDesativacao = mskdtDesativacao.Text
        mskqtVagas.Text = VagasDoCargo(SnpCargo("cdCargo").Value)
        mskqtVagasOcupadas.Text = VagasOcupadas(SnpCargo("cdCargo").Value)
        'Mudança PCCD
        mskcdCargoPromocao.Text = SnpCargo("cdCargoPromocao").Value
        ' A non-zero promotion position enables the four promotion fields and loads the related
        ' data. Zero clears the description and disables those fields.
        If Val(mskcdCargoPromocao.Text) <> 0 Then
            LeituraCargoPromocao()
            mskcdSequenciaFaixa.Enabled = True
            mskNroMeses.Enabled = True
            mskcdEstruturaSalarial.Enabled = True
            mskcdGrupoFaixaSalarial.Enabled = True
        Else
            mskcdCargoPromocao.Description = ""
            mskcdSequenciaFaixa.Enabled = False
            mskNroMeses.Enabled = False
            mskcdEstruturaSalarial.Enabled = False
            mskcdGrupoFaixaSalarial.Enabled = False
        End If

        Dim lstrSigla As String
        ' A null initial becomes "", and a single space is also shown as empty.
        lstrSigla = If(IsNull(SnpCargo("sgCargo").Value), "", SnpCargo("sgCargo").Value)
        If lstrSigla = " " Then
            txtSigla.Text = ""
        Else
            txtSigla.Text = lstrSigla
        End If

        mskcdCargoGrupo.Text = If(IsNull(SnpCargo("cdCargoGrupo").Value), "", SnpCargo("cdCargoGrupo").Value)
        mskcdCargoGrupo.Description = ProcuraCargoGrupo(mskcdCargoGrupo.Text)
        mskcdEstruturaSalarial.Text = SnpCargo("cdEstruturaSalarialPromocao").Value
        ' A null salary-range group is shown as "0". A null month count likewise becomes 0 below.
        If IsNull(SnpCargo("cdGrupoFaixaSalarialPromocao").Value) Then
            mskcdGrupoFaixaSalarial.Text = "0"
        Else
            mskcdGrupoFaixaSalarial.Text = SnpCargo("cdGrupoFaixaSalarialPromocao").Value
        End If
        mskcdSequenciaFaixa.Text = SnpCargo("nrSequenciaFaixaPromocao").Value
        mskcdEstruturaSalarial.Description = BuscaDescricao("SalarioEstrutura", mskcdEstruturaSalarial.Text, "cdEstruturaSalarial", "dsEstruturaSalarial", "")
        mskNroMeses.Text = If(IsNull(SnpCargo("nrMesesPromocao").Value), 0, SnpCargo("nrMesesPromocao").Value)
        msknrCargaHoraria.Text = SnpCargo("nrCargaHoraria").Value

        ' Each combo is cleared before the helper picks an item by ItemData. This way a choice
        ' left over from a previously read record does not carry over unless the helper sets a new
        ' one.
        cboTpProvimento.ListIndex = -1
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboTpProvimento, SnpCargo("CdTpProvimento").Value)

        cboAcumulacaoCargo.ListIndex = -1
        cboCargoDedicacaoExclusiva.ListIndex = -1
        cboContagemTempoEspecial.ListIndex = -1

        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboAcumulacaoCargo, SnpCargo("acumCargo").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboCargoDedicacaoExclusiva, SnpCargo("dedicExcl").Value)
        glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboContagemTempoEspecial, SnpCargo("contagemEsp").Value)

        'Preenche o grid com as funções do cargo ao ler
        LeituraCargoFuncao()

        ' The TCE parameter gets the numeric code, so Val turns an empty code into 0.
        locParametrosTCE.FieldByName("CdCargo").Value = Val(mskCdCargo.Text)
        locFactoryTriggerTCE.Ler(locParametrosTCE)
    End Sub


    ''' <summary>
    ''' Opens a lookup for the grid's CBO columns. Column 3 lists CBO groups. Column 4 lists only
    ''' the codes of the group already in the current row's campo3, so the group should be filled in
    ''' first.
    ''' </summary>
    Public Sub trgFuncoes_ButtonClick()

        Try

            Select Case trgFuncoes.ColumnIndex

                Case 3 ' Grupo de cbo de cargo
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    glbTituloConsulta = "Grupo do CBO"
                    glbNomeTabela = "GrupoCboCargo"
                    glbCampo = "[CdGrupoCboCargo] [DsGrupoCboCargo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdGrupoCboCargo"
                    glbSQL = ""
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect

                Case 4 ' código de cbo de cargo
                    glbTituloConsulta = "Código do CBO"
                    glbNomeTabela = "CboCargo"
                    glbCampo = "[CdCboCargo] [DsCboCargo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdCboCargo"
                    glbSQL = $"SELECT * 
                                 FROM CboCargo
                                WHERE CdGrupoCboCargo = {Val(locFuncoes(trgFuncoes.RowIndex).campo3)} 
                                ORDER BY cdCboCargo"
                    glbNomeDatabase = ""
                    glbConnect = glbDataBaseODBC.Connect

            End Select

            ' When the user picks an item, its value goes into the current grid cell and TAB moves
            ' focus on. glbItemSelect is then reset so that a later check against "" does not see
            ' the old choice.
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                supTGItemSelect(trgFuncoes)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies the cell text from locFuncoes, trimmed. Columns outside 1 to 6 leave Value
    ''' unchanged.
    ''' </summary>
    Public Sub trgFuncoes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFuncoes.Fetch

        Try
            Select Case Col
                Case 1
                    Value = Trim(locFuncoes(Row).campo1)
                Case 2
                    Value = Trim(locFuncoes(Row).campo2)
                Case 3
                    Value = Trim(locFuncoes(Row).campo3)
                Case 4
                    Value = Trim(locFuncoes(Row).campo4)
                Case 5
                    Value = Trim(locFuncoes(Row).campo5)
                Case 6
                    Value = Trim(locFuncoes(Row).campo6)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub trgFuncoes_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try

            ' Setting ReferenceRow makes ColumnText read the row being painted rather than the
            ' current row. A value of "S" in that column changes the row's colors.
            trgFuncoes.ReferenceRow = Row

            If trgFuncoes.ColumnText(5) = "S" Then
                FgColor = 0
                BgColor = 8454143
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub trgFuncoes_RowInsert(Row As Integer)
        Try
            IncluiNovaLinhaFuncoes()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Rows with an ID in campo9 already exist in the database. Their ID is recorded in
    ''' locContainerCargoFuncao before the grid row is removed, unless a contest (concurso) is
    ''' linked to the function, which blocks the delete. Rows with no ID are simply removed.
    ''' </summary>
    Public Sub trgFuncoes_RowDelete(Row As Integer)
        Dim lstrNmConcurso As String = ""

        Try
            'usei apenas por causa do tratamento da inclusão.
            If sbbButtonBar.Buttons("Exclui").Enabled = False Then Exit Sub

            If locFuncoes(Row).campo9 <> "" Then '-> Chave ID
                If Not ExisteCargoFuncaoViculadoConcurso(locFuncoes(Row).campo9) Then
                    locContainerCargoFuncao.Insert()
                    locContainerCargoFuncao.Fields("ID").AsInteger = locFuncoes(Row).campo9
                Else
                    lstrNmConcurso = BuscarDadosConcursoConcurso(locFuncoes(Row).campo9)
                    supSMsgBox("Função vinculada ao concurso " & lstrNmConcurso, 48)
                    Exit Sub
                End If
            End If

            ExcluiLinhaFuncoes()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub trgFuncoes_KeyPress(ByRef KeyAscii As Short)
        Try
            'Acerto para não alterar o valor da função que vem do
            'Cadastro Geral de Funções
            If trgFuncoes.ColumnIndex = 1 AndAlso locFuncoes(trgFuncoes.RowIndex).campo6 = "S" Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates a grid edit and stores it in locFuncoes. Setting Cancel keeps the user in the
    ''' cell. If supValidaCampo fails, or a lookup recordset cannot be opened, the method returns
    ''' without cancelling and without storing the value.
    ''' </summary>
    Public Sub trgFuncoes_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFuncoes.CellValidate

        Dim lrsMaster As DAORecordset
        Dim k As Short

        Try

            If supValidaCampo(trgFuncoes) = False Then
                Exit Sub
            End If

            Select Case Col
                'Função
                Case 1

                    ' Rejects a function code already used in any other non-empty row. The current
                    ' row is skipped, so re-entering its own value is allowed.
                    For k = 1 To VB6ArrayMethods.UBound6(locFuncoes, 1)
                        If locFuncoes(k).campo1 <> "" Then
                            If locFuncoes(k).campo1 = Value And k <> Row Then
                                supSMsgBox("Função já informada.", 48)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next
                    If locFuncoes(Row).campo1 <> Value Then
                        locFuncoes(Row).campo1 = Value
                    End If

                Case 2 ' Descrição da função
                    locFuncoes(Row).campo2 = Value

                Case 3 ' Grupo de cbo de cargo

                    ' The group is padded to four digits before the lookup, so "41" becomes
                    ' "0041". An empty value skips the check and is stored as it is.
                    Value = VB6Methods.Format6(Value, "0000", 0, 0)

                    If Trim(Value) <> "" Then

                        If Not supCreateRecordset("SELECT * 
                                     FROM GrupoCboCargo   
                                    WHERE CdGrupoCboCargo = " & Val(Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, lrsMaster) Then
                            Exit Sub
                        End If

                        If lrsMaster.EOF Then
                            supSMsgBox("Grupo do CBO não cadastrado.", 48)
                            Cancel = True
                            lrsMaster.Close()
                            Exit Sub
                        End If


                        lrsMaster.Close()

                    End If
                    locFuncoes(Row).campo3 = Value

                Case 4 ' Codigo de cbo de cargo

                    ' The code is padded to two digits and checked together with the row's group.
                    ' If campo3 is empty, Val gives 0 and the code is looked up under group 0.
                    Value = VB6Methods.Format6(Value, "00", 0, 0)

                    If Trim(Value) <> "" Then

                        If Not supCreateRecordset("SELECT * 
                                     FROM CboCargo                             
                                    WHERE CdGrupoCboCargo = " & Val(locFuncoes(Row).campo3) & "   
                                      AND CdCboCargo      = " & Val(Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, lrsMaster) Then
                            Exit Sub
                        End If

                        If lrsMaster.EOF Then
                            supSMsgBox("Código do CBO não cadastro.", 48)
                            Cancel = True
                            lrsMaster.Close()
                            Exit Sub
                        End If

                        lrsMaster.Close()

                    End If
                    locFuncoes(Row).campo4 = Value

                Case 5 '-> Data Inicio 

                    ' The value is stored before the date check, so an invalid date stays in
                    ' campo5 even though Cancel is set.
                    locFuncoes(Row).campo5 = Value

                    If Value <> "" Then
                        If supValidaData(trgFuncoes, Value) = False Then
                            Cancel = True
                        End If
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtcdGrupoCboCargo94_KeyPress(ByRef KeyAscii As Short)
        Try

            ' Turns each typed character into upper case.
            KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtcdGrupoCboCargo94_Leave()

        Try
            ' Pads the code to three digits, then looks up its group. When the group is not found,
            ' focus goes back to the field.
            txtCdGrupoCboCargo94.Text = VB6Methods.Format6(txtCdGrupoCboCargo94.Text, "000", 0, 0)

            If Not supValidaCampo(txtCdGrupoCboCargo94) Then
                Exit Sub
            End If

            If txtCdGrupoCboCargo94.Text = "" Then
                Exit Sub
            End If

            glbItemSelect = ProcuraGrupoCboCargo94(txtCdGrupoCboCargo94.Text)

            If glbItemSelect = "" Then
                supSMsgBox("Grupo do CBO não cadastrado.", 48)
                supVoltaCampo(txtCdGrupoCboCargo94)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub txtDsCargo_Leave()
        Try
            supValidaCampo(txtDsCargo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtNmCargo_Leave()
        Try
            If Not supValidaCampo(txtNmCargo) Then Exit Sub

            If Not supCampoPreenchido(txtNmCargo) Then Exit Sub

            If txtDsCargo.Text = "" Then
                ' Only an empty short description is filled in, using the name abbreviated to at
                ' most 30 characters.
                txtDsCargo.Text = AbreviaNomes(txtNmCargo.Text, 30)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub txtnrLeiCargo_Leave()
        Try
            ' DoEvents lets the focus change finish first. Validation then runs only if focus is
            ' still on this field.
            VB6Methods.DoEvents6()

            If Me.Form.ActiveControl6 Is txtnrLeiCargo Then
                supValidaCampo(txtnrLeiCargo)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub txtSigla_Leave()
        Try
            supValidaCampo(txtSigla)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the vacancy total for the position at the reference date glbDtRef. The result is
    ''' held in a Short.
    ''' </summary>
    Private Function VagasDoCargo(ByVal pCargo) As Short
        Dim lshtVagas As Short

        lshtVagas = 0

        Dim lclsQuadroVagas As New clsQuadroVagas()

        lshtVagas = lclsQuadroVagas.RetornaQuantidadeVagas(pCargo, glbDtRef, "<")

        Return lshtVagas
    End Function

    ''' <summary>
    ''' Adds the occupied vacancies at glbDtRef to a movement count for the period from glbDtRef to
    ''' the last day of its month. For example, a reference in February of a leap year uses the 29th
    ''' as the end date.
    ''' </summary>
    Private Function VagasOcupadas(ByVal pCargo) As Short

        Dim lshtOcupadas As Short

        Dim lclsQuadroVagas As New clsQuadroVagas()
        lshtOcupadas = lclsQuadroVagas.RetornaQuantidadeVagasOcupadas(pCargo, glbDtRef, 0, 0)

        lshtOcupadas = lshtOcupadas + lclsQuadroVagas.RetornaQuantidadeMovimentoFuncaoFichaFinanceiraHeaderRelSintetico(pCargo, glbDtRef, VB6Methods.Format6(RetornaUltimoDiaMes(VB6Methods.CDate6(glbDtRef)), "dd/mm/yyyy", 0, 0))

        lclsQuadroVagas = Nothing

        Return lshtOcupadas

    End Function

End Class

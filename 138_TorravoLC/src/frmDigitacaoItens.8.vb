' Saves and deletes lots and items in the item-entry form, and handles the buttons that switch
' views, open material registration forms and show the work/service type panel. subGravaDados
' takes the lot and item keys from the typed fields or from the selected grid row, depending on
' glfTipoTela. It compares the typed lot data with a copy of glfLote and calls funGravaDadosItem
' to store the item, and a second time when a quantity for the ME/EPP exclusive lot is held in
' txtqtItemObjeto.Tag. The delete handlers first remove dependent rows from glfDigItemDespesa,
' glfITEMOBJETO_TIPO_OBRA_SERVICO and glfListaRateioLoteExclusivo, then remove the item or lot and
' rebuild the grid. All handlers share the form-level containers and the glfSomenteLeitura
' read-only flag.
Imports [AS].Comum
Imports Torravo.LC.clsControleFluxoService
Imports Torravo.LC.FuncoesPadrao
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SUControls.modGlobal

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Saves the current item and its lot. With parGrava True it stops after updating the grid, so
    ''' the typed fields and focus are left as they are for the caller. Any exception is shown as a
    ''' translated error message instead of propagating.
    ''' </summary>
    Private Sub subGravaDados(Optional ByVal parGrava As Boolean = False)
        Dim gnrItem            As Short
        Dim glfLoteAux         As New SULibrary.clsContainer
        Dim glfDigItemAux      As New SULibrary.clsContainer
        Dim gcdLoteAux         As Short
        ' These three flags tell funGravaDadosItem which lot attributes differ from the stored
        ' lot; they stay False for a new lot.
        Dim glfLoteMudouNome   As Boolean
        Dim glfLoteMudouLimite As Boolean
        Dim glfLoteMudouExclusivoMeEpp As Boolean
        ' Set only after the user confirms; the relationship is then removed late in the method,
        ' after the item has been saved.
        Dim ltemRelacionamentoLoteItemExclusivo As Boolean = False

        Try

            ' The entry views read keys from the masked boxes, while the expense view reads them
            ' from the selected grid row.
            Select Case glfTipoTela
                Case enuTela.enuItens, enuTela.enuItensXDespesa
                    ' A blank lot, item or product returns silently, with no message.
                    If mskLote.Text = "" Or msknrItem.Text = "" Or mskcdProduto.Text = "" Then Exit Sub
                    If Not (supNumericoPreenchido(txtqtItemObjeto, False)) Then Exit Sub

                    ' VERIFICA SE O PRODUTO ESTÁ CADASTRADO
                    If Not (Torravo.LC.clsDigitacaoItensService.funValidaProduto((Val(mskcdProduto.Text)), glfdaMaterial, glfUM, glfTipoProduto, glfIProcesso.tpCompra, 1)) Then
                        supVoltaCampo(mskcdProduto)
                        glfcdProdutoAnterior = 0
                        Exit Sub
                    End If

                    ' Val returns a Double that is narrowed to Short here, so a lot number above
                    ' 32767 overflows and ends in the Catch block.
                    gcdLoteAux = Val(mskLote.Text)
                    gnrItem = Val(msknrItem.Text)
                Case enuTela.enuDespesa
                    ' A RowIndex of -1 means no grid row is selected, so there is nothing to save.
                    If (trgItens.RowIndex <= -1) Then
                        Exit Sub
                    End If

                    ' Positions glfDigItem by the grid row index, which relies on the grid rows
                    ' being in the same order as the container records.
                    glfDigItem.Index = trgItens.RowIndex
                    If String.IsNullOrEmpty(glfDigItem.FieldByName("Lote").Value) _
                        Or String.IsNullOrEmpty(glfDigItem.FieldByName("nrItem").Value) _
                        Or String.IsNullOrEmpty(glfDigItem.FieldByName("cdMaterial").Value) Then Exit Sub
                    ' A zero or negative quantity is rejected, and the message names the item
                    ' number.
                    If glfDigItem.FieldByName("qtItemObjeto").Value <= 0 Then
                        supSMsgBox("Quantidade incorreta para o item: " & glfDigItem.FieldByName("nrItem").Value, 16)
                        Exit Sub
                    End If

                    gcdLoteAux = glfDigItem.FieldByName("Lote").AsInteger
                    gnrItem = glfDigItem.FieldByName("nrItem").AsInteger
            End Select

            'Carrega Objeto Temporário com Campos do Lote original
            glfLoteAux.LoadFromContainer(glfLote, "", False)
            ' Lookups and edits are done on this copy. When a value changes, glfLote is made to
            ' refer to the copy itself, so later edits to glfLoteAux in this method also reach
            ' glfLote.
            glfLoteAux.LoadFieldsFromContainer(glfLote)

            ' In the expense view, lot data is neither compared nor saved; only the grid position
            ' is updated.
            If glfTipoTela <> enuTela.enuDespesa Then

                glfLoteMudouNome = False
                glfLoteMudouLimite = False
                glfLoteMudouExclusivoMeEpp = False

                ' A lot number not yet present is inserted directly into glfLote with the typed
                ' name and limit, a zero quota, and "S" or "N" from the checkbox.
                If Not glfLoteAux.LocateWhere("Lote = " & Val(mskLote.Text), True) Then
                    glfLote.Insert()
                    glfLote.FieldByName("Lote").AsInteger = Val(mskLote.Text)
                    glfLote.FieldByName("nmLote").AsString = txtNmLote.Text
                    glfLote.FieldByName("vlLimiteLote").Value = txtLimiteLote.Text
                    glfLote.FieldByName("PERCENTUAL_COTA").Value = 0
                    glfLote.FieldByName("LOTE_EXCLUSIVO_ME_EPP").Value = If(cbLoteExclusivoMeEpp.Checked, "S", "N")
                Else
                    ' Because And is used, ExisteRateioLoteExclusico always runs. The prompt
                    ' appears only when the lot has a rateio link and glfExcluiRelacionamentoMEEPP
                    ' is set.
                    If ExisteRateioLoteExclusico(Val(mskLote.Text)) And glfExcluiRelacionamentoMEEPP Then
                        If supFMsgBox("Este lote possui relacionamento entre lote original e lote exclusivo para ME/EPP." & _
                                      vbNewLine & "Altera-lo fará com que esse relacionamento seja excluído." & _
                                      vbNewLine & "Deseja Continuar?", 292, 0) = 7 Then
                            ' Answer 7 abandons the save and clears the fields. Any other answer
                            ' marks the link for removal.
                            subLimpaCampos(False)
                            Exit Sub
                        Else
                            ltemRelacionamentoLoteItemExclusivo = True
                        End If
                    End If

                    If txtNmLote.Text <> glfLoteAux.FieldByName("nmLote").AsString Then
                        glfLoteAux.FieldByName("nmLote").AsString = txtNmLote.Text
                        glfLoteMudouNome = True
                        glfLote = glfLoteAux
                    End If

                    ' CDec raises an exception on a blank or non-numeric limit, which is reported
                    ' by the Catch block.
                    If CDec(txtLimiteLote.Text) <> glfLoteAux.FieldByName("vlLimiteLote").AsCurrency Then

                        glfLoteAux.FieldByName("vlLimiteLote").Value = txtLimiteLote.Text
                        glfLoteMudouLimite = True
                        glfLote = glfLoteAux

                    End If

                    ' The checkbox is stored as "S" when checked and "N" otherwise, so both sides
                    ' are compared in that form.
                    If glfLoteAux.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString <> If(cbLoteExclusivoMeEpp.Checked, "S", "N") Then

                        glfLoteAux.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString = If(cbLoteExclusivoMeEpp.Checked, "S", "N")
                        glfLoteMudouExclusivoMeEpp = True
                        glfLote = glfLoteAux

                    End If
                End If

                'Se Algum dado mudou ou se Lote não estiver preenchido ou se lote for exclusivo e existir ua cota já cadastrada
                If Not funGravaDadosItem(glfLoteMudouNome, glfLoteMudouLimite, glfLoteMudouExclusivoMeEpp, Val(mskLote.Text), Val(msknrItem.Text), 0, glfPERCENTUAL_COTA) Then
                    ' When funGravaDadosItem fails, the grid is not moved, the pending rateio link
                    ' is kept and the fields stay filled.
                    Exit Sub
                End If

                ' A positive quantity in the Tag of txtqtItemObjeto triggers a second save of the
                ' same product into the exclusive lot.
                If Val(txtqtItemObjeto.Tag) > 0 Then
                    Dim loteExclusivoInt As Integer

                    ' The lookup uses a literal name, while the insert below uses
                    ' CNT_LOTE_EXCLUSIVO. Later saves reuse the lot instead of adding another only
                    ' when the two texts are equal.
                    If Not glfLoteAux.LocateWhere("nmLote = 'Lote exclusivo a ME e EPP (artigo 48, III da LC 123/2016)'", True) Then 'Se não existe lote exlusivo

                        'Como adiciona o lote, ele sempre será adicionado como o último registro. Desta forma, basta ordenar decrescente pelo campo Lote, para assim,
                        'pegar o último nro utilizado + 1, que será o lote que deve utilizar !
                        glfLote.OrderBy("Lote")
                        ' Takes the Lote of the current record after sorting and adds 1. For
                        ' example, if that record holds lot 5, the exclusive lot becomes 6.
                        loteExclusivoInt = glfLote.FieldByName("Lote").AsInteger + 1

                        ' The new exclusive lot starts with a zero limit, a zero quota and the
                        ' exclusive flag set to "S".
                        glfLote.Insert()
                        glfLote.FieldByName("Lote").AsInteger = loteExclusivoInt
                        glfLote.FieldByName("nmLote").AsString = CNT_LOTE_EXCLUSIVO
                        glfLote.FieldByName("vlLimiteLote").Value = 0
                        glfLote.FieldByName("PERCENTUAL_COTA").Value = 0
                        glfLote.FieldByName("LOTE_EXCLUSIVO_ME_EPP").Value = "S"
                    Else
                        loteExclusivoInt = glfLoteAux.FieldByName("Lote").AsInteger

                    End If

                    ' Loads into glfDigItemAux the items already in the exclusive lot, so the next
                    ' item number can be derived from them.
                    subFiltraItem(glfDigItem, glfDigItemAux, Val(loteExclusivoInt), -1)

                    ' The new item number is the nrItem of the current auxiliary record plus 1;
                    ' for example, 3 gives item 4. The quantity comes from the Tag, and the quota
                    ' is passed as 0.
                    If Not funGravaDadosItem(False, False, False, loteExclusivoInt, glfDigItemAux.FieldByName("nrItem").AsInteger + 1, txtqtItemObjeto.Tag, 0) Then Exit Sub

                    glfDigItemAux = Nothing
                End If

                glfLoteAux = Nothing

            End If

            ' Runs in every view and repositions the grid on the lot and item just saved.
            subMoveGridContainer(gcdLoteAux, gnrItem)

            ' The deferred link removal happens only after the item has been saved and the grid
            ' moved.
            If ltemRelacionamentoLoteItemExclusivo Then
                ExcluiRelacionamentoLoteExclusivoMeEpp(Val(mskLote.Text))
            End If

            ' Callers passing parGrava True keep the current fields and focus.
            If parGrava Then Exit Sub

            Select Case glfTipoTela
                Case enuTela.enuItens, enuTela.enuItensXDespesa
                    ' After a save in an entry view, the fields are cleared but the lot number is
                    ' written back, so the next item goes into the same lot. The TAB then moves
                    ' focus past the lot box.
                    subLimpaCampos(False)
                    mskLote.Text = gcdLoteAux
                    supVoltaCampo(mskLote)
                    modRotinas.SendKeys("{TAB}", False)
            End Select

            Exit Sub

        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' True when any rateio entry has this lot as its original lot.
    ''' </summary>
    Private Function ExisteRateioLoteExclusico(lote As Short) As Boolean
        Return glfListaRateioLoteExclusivo.Exists(Function(rateio) rateio.LoteOriginal = lote)
    End Function
    ''' <summary>
    ''' Removes entries where the lot is on either side. Deleting lot 2 drops both a 2→7 link and a
    ''' 1→2 link.
    ''' </summary>
    Private Sub ExcluiRelacionamentoLoteExclusivoMeEpp(lote As Short)
        glfListaRateioLoteExclusivo.RemoveWhere(Function(r) r.LoteOriginal = lote)
        glfListaRateioLoteExclusivo.RemoveWhere(Function(r) r.LoteExclusivo = lote)
    End Sub
    ''' <summary>
    ''' Closes the work/service type panel: it re-enables the frames that cmdObraServico disabled,
    ''' restores the default view and saves the selected types.
    ''' </summary>
    Private Sub cmdFechaTipoObra_Click() Handles cmdFechaTipoObra.Click
        Try
            fraItens.Enabled = True
            fraDespesaGrid.Enabled = True
            fraItensGrid.Enabled = True
            subVisualizacaoDefault()
            fraTipoObraServico.Visible = False
            supVoltaCampo(cmdObraServico)
            subSalvaTipoObraServicoSelecionados()
        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Needs lot, item and product to be filled. It sizes the panel to fill the space between
    ''' tabAudesp and the view buttons, brings it to the front and disables the frames and view
    ''' buttons, so only the panel is usable until it is closed.
    ''' </summary>
    Private Sub cmdObraServico_Click() Handles cmdObraServico.Click
        Try
            If String.IsNullOrEmpty(mskLote.Text) Or String.IsNullOrEmpty(msknrItem.Text) Or String.IsNullOrEmpty(mskcdProduto.Text) Then Exit Sub
            fraTipoObraServico.Visible = True
            fraTipoObraServico.Top = tabAudesp.Top + 940
            fraTipoObraServico.Left = fraItens.Left
            ' The panel height runs from its top down to 10 units above fbnVisualiza2, and the
            ' tree fills the panel except for 50 units.
            fraTipoObraServico.Height = fbnVisualiza2.Top - fraTipoObraServico.Top - 10
            fraTipoObraServico.ZOrder(0)
            treeTipoObra.Height = fraTipoObraServico.Height - treeTipoObra.Top - 50
            subCaregaTipoObraServicoTreeView()
            fraItens.Enabled = False
            fraDespesaGrid.Enabled = False
            fraItensGrid.Enabled = False
            fbnVisualiza1.Enabled = False
            fbnVisualiza2.Enabled = False
            fbnVisualiza3.Enabled = False
        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the registration menu, and is ignored in read-only mode. The menu is positioned only
    ''' when it is about to open, offset to the right of the button by the button's height.
    ''' </summary>
    Private Sub fbnCadastroProduto_Click() Handles fbnCadastroProduto.Click
        Try

            If glfSomenteLeitura Then Exit Sub
            If Not fraMenu.Visible Then
                fraMenu.Top = fbnCadastroProduto.Top
                fraMenu.Left = fbnCadastroProduto.Left + fbnCadastroProduto.Height
            End If
            fraMenu.Visible = Not (fraMenu.Visible)

            Exit Sub

        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' The form is created before the checks, but it is shown only when fugInicializaFuncionalidade
    ''' allows it and no form with that title is already open.
    ''' </summary>
    Private Sub fbnConsumo_Click() Handles fbnConsumo.Click
        Try

            fraMenu.Visible = False
            Dim objFrm As New frmMaterial
            If modXLIB.fugInicializaFuncionalidade("mnuCadMaterial", "&Material de Consumo") Then
                If Not modLCLIB.VerificaFormularioAberto("Materiais de Consumo") Then
                    objFrm.Show(0, Nothing)
                End If
            End If

            Exit Sub

        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the whole lot and everything attached to it, after confirmation. Answer 6 proceeds,
    ''' and the lot must exist in glfLote.
    ''' </summary>
    Private Sub fbnExcluirLote_Click() Handles fbnExcluirLote.Click


        Try
            If mskLote.Text = "" Or glfSomenteLeitura Then Exit Sub

            If supFMsgBox("Deseja excluir o lote: " & mskLote.Text & " - " & txtNmLote.Text & " ?", 292, 0) = 6 Then
                If glfLote.LocateWhere("Lote = " & Val(mskLote.Text), True) Then


                    'Verifica se existe Rateio por Item para o Lote
                    If (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao) Then
                        If glfPropostaPesquisa.LocateWhere("Lote = " & Val(mskLote.Text), True) Then
                            supSMsgBox("Existe coleta de preço para este Lote. Exclusão não permitida.", 48)
                            Exit Sub
                        End If
                    Else
                        If (glfIProcesso.TipoIProcesso = 0 AndAlso glfRateioItemOrgao.ExisteRateioPorItem(Val(mskLote.Text), 0)) Then
                            supSMsgBox("Existe Rateio entre Órgãos para este Lote. Exclusão não permitida.", 48)
                            Exit Sub
                        End If
                    End If

                    'Exclusão do Lote no Itens X Despesa
                    glfDigItemDespesa.MoveFirst()
                    ' LocateWhere places the cursor on the first match, and the loop walks to EOF.
                    ' Delete leaves the cursor on the following record, so MoveNext runs only when
                    ' no row was deleted. Rows are compared against the lot record positioned
                    ' above.
                    If glfDigItemDespesa.LocateWhere("Lote = " & Val(mskLote.Text), True) Then

                        While Not glfDigItemDespesa.EOF
                            If glfDigItemDespesa.FieldByName("Lote").AsInteger = glfLote.FieldByName("Lote").AsInteger Then
                                glfDigItemDespesa.Delete()
                            Else
                                glfDigItemDespesa.MoveNext()
                            End If
                        End While

                    End If

                    ' Work/service type rows are kept only when the prefeitura's state is "SP", so
                    ' they are removed only then.
                    If (glbPrefeitura.sgUF = "SP") Then
                        glfITEMOBJETO_TIPO_OBRA_SERVICO.MoveFirst()
                        If glfITEMOBJETO_TIPO_OBRA_SERVICO.LocateWhere("Lote = " & Val(mskLote.Text), True) Then

                            While Not glfITEMOBJETO_TIPO_OBRA_SERVICO.EOF
                                If glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("Lote").AsInteger = glfLote.FieldByName("Lote").AsInteger Then
                                    glfITEMOBJETO_TIPO_OBRA_SERVICO.Delete()
                                Else
                                    glfITEMOBJETO_TIPO_OBRA_SERVICO.MoveNext()
                                End If
                            End While

                        End If
                    End If

                    ' Rateio links are removed before the items and the lot record.
                    ExcluiRelacionamentoLoteExclusivoMeEpp(Val(mskLote.Text))

                    glfDigItem.MoveFirst()
                    ' Items of the lot are deleted with the same cursor walk used for the expense
                    ' rows.
                    If glfDigItem.LocateWhere("Lote = " & Val(mskLote.Text), True) Then

                        While Not glfDigItem.EOF
                            If glfDigItem.FieldByName("Lote").AsInteger = glfLote.FieldByName("Lote").AsInteger Then
                                glfDigItem.Delete()
                            Else
                                glfDigItem.MoveNext()
                            End If
                        End While

                    End If

                    ' The lot record is deleted last, while it is still the current record that
                    ' the comparisons above read.
                    glfLote.Delete()

                    subLimpaCampos(False)
                    ' The grid is rebuilt and pending UI events are processed before focus returns
                    ' to the lot box.
                    subMontaGrid()
                    VB6Methods.DoEvents6()
                    supVoltaCampo(mskLote)
                End If
            Else
                ' When the user declines, only focus returns to the lot box.
                VB6Methods.DoEvents6()
                supVoltaCampo(mskLote)
            End If

            Exit Sub

        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the typed item after confirmation (answer 6), with the same dependency checks as the
    ''' lot delete, narrowed to this item.
    ''' </summary>
    Private Sub fbnExcluirLoteItem_Click() Handles fbnExcluirLoteItem.Click

        Try
            If (msknrItem.Text = "" Or glfSomenteLeitura) Then Exit Sub

            If supFMsgBox("Deseja excluir este item?" & _
                          vbNewLine & "Lote: " & Val(mskLote.Text) & " Item:" & Val(msknrItem.Text) & _
                          vbNewLine & lbldsProduto.Caption, 292, 0) = 6 Then

                ' Locating the item also positions glfDigItem, whose Lote and nrItem are the
                ' reference for the cleanup loops below.
                If glfDigItem.LocateWhere("Lote = " & Val(mskLote.Text) & " and nrItem = " & Val(msknrItem.Text), True) Then

                    'Verifica se existe Rateio por Item para o Item que está sendo excluido 
                    If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao _
                    AndAlso glfPropostaPesquisa.LocateWhere("Lote = " & Val(mskLote.Text) & " AND nrItem = " & Val(msknrItem.Text), True) Then

                        supSMsgBox("Existe coleta de preço para este Item. Exclusão não permitida.", 48)
                        Exit Sub
                    End If

                    ' In type 0 processes, an inter-agency rateio for this specific item blocks
                    ' the deletion.
                    If glfIProcesso.TipoIProcesso = 0 AndAlso glfRateioItemOrgao.ExisteRateioPorItem(Val(mskLote.Text), Val(msknrItem.Text)) Then

                        supSMsgBox("Existe Rateio entre Órgãos para este item. Exclusão não permitida.", 48)
                        Exit Sub
                    End If

                    ' Rateio links are removed for the whole lot, not just this item.
                    ExcluiRelacionamentoLoteExclusivoMeEpp(Val(mskLote.Text))

                    'Exclusão do item no Itens X Despesas
                    If glfDigItemDespesa.LocateWhere("Lote = " & Val(mskLote.Text) & " and nrItem = " & Val(msknrItem.Text), True) Then

                        ' Deletes expense rows for this lot and item, advancing only when the
                        ' current row does not match.
                        While Not glfDigItemDespesa.EOF
                            If glfDigItemDespesa.FieldByName("Lote").AsInteger = glfDigItem.FieldByName("Lote").AsInteger _
                            And glfDigItemDespesa.FieldByName("nrItem").AsInteger = glfDigItem.FieldByName("nrItem").AsInteger Then
                                glfDigItemDespesa.Delete()
                            Else
                                glfDigItemDespesa.MoveNext()
                            End If
                        End While

                    End If

                    ExcluiRelacionamentoLoteExclusivoMeEpp(Val(mskLote.Text))

                    If glbPrefeitura.sgUF = "SP" Then
                        ' This container uses the field names LOTE and NR_ITEM rather than Lote
                        ' and nrItem.
                        If glfITEMOBJETO_TIPO_OBRA_SERVICO.LocateWhere("LOTE = " & Val(mskLote.Text) & " AND NR_ITEM = " & Val(msknrItem.Text), True) Then

                            While Not glfITEMOBJETO_TIPO_OBRA_SERVICO.EOF
                                If glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("LOTE").AsInteger = glfDigItem.FieldByName("Lote").AsInteger _
                                And glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger = glfDigItem.FieldByName("nrItem").AsInteger Then
                                    glfITEMOBJETO_TIPO_OBRA_SERVICO.Delete()
                                Else
                                    glfITEMOBJETO_TIPO_OBRA_SERVICO.MoveNext()
                                End If
                            End While

                        End If
                    End If

                    ' The item record is deleted after its dependents, while glfDigItem is still
                    ' positioned on it.
                    glfDigItem.Delete()

                    subLimpaCampos(False)
                    subMontaGrid()
                    VB6Methods.DoEvents6()
                    supVoltaCampo(mskLote)
                End If
            Else
                VB6Methods.DoEvents6()
                ' When the user declines, focus returns to the item box rather than the lot box.
                supVoltaCampo(msknrItem)
            End If

            Exit Sub

        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic material form for the "BENS" table. The table name is set after Show, on
    ''' the same form instance.
    ''' </summary>
    Private Sub fbnMaterialBens_Click() Handles fbnMaterialBens.Click

        Try
            fraMenu.Visible = False
            Dim objFrm As New frmMaterialLC
            If modXLIB.fugInicializaFuncionalidade("mnuCadBens", "&Bens Patrimoniais") Then
                If Not modLCLIB.VerificaFormularioAberto("Bens Patrimoniais") Then
                    objFrm.Show(0, Nothing)
                    objFrm.txtNomeTabela.Text = "BENS"
                End If
            End If

            Exit Sub

        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the goods button, but sets the table to "OBRAS".
    ''' </summary>
    Private Sub fbnMaterialObras_Click() Handles fbnMaterialObras.Click

        Try
            fraMenu.Visible = False
            Dim objFrm As New frmMaterialLC
            If modXLIB.fugInicializaFuncionalidade("mnuCadObras", "&Obras e Serviços") Then
                If Not modLCLIB.VerificaFormularioAberto("Obras e Serviços") Then
                    objFrm.Show(0, Nothing)
                    objFrm.txtNomeTabela.Text = "OBRAS"
                End If
            End If

            Exit Sub

        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' The fields are cleared before glfTipoTela changes, so values typed in one view do not carry
    ''' into the next. The screen is then laid out for the new view.
    ''' </summary>
    Private Sub subAlteraVisualizacao(ByVal parTipoTela As enuTela)

        Try
            subLimpaCampos(False)
            glfTipoTela = parTipoTela
            subPosicionarTela(True)
        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Each view button just switches glfTipoTela through subAlteraVisualizacao.
    ''' </summary>
    Private Sub fbnVisualiza1_Click() Handles fbnVisualiza1.Click
        Try
            subAlteraVisualizacao(enuTela.enuItens)
        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub fbnVisualiza2_Click() Handles fbnVisualiza2.Click
        Try
            subAlteraVisualizacao(enuTela.enuItensXDespesa)
        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Private Sub fbnVisualiza3_Click() Handles fbnVisualiza3.Click
        Try
            subAlteraVisualizacao(enuTela.enuDespesa)
        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' On the first activation, lays out the screen and warns once about read-only mode. On later
    ''' activations, it focuses the first empty key field among lot, item and product, in that
    ''' order, unless the form is read-only.
    ''' </summary>
    Private Sub Form_Activate()
        Try
            If glfPrimeiraVez Then

                subPosicionarTela(True)

                glfPrimeiraVez = False

                If glfSomenteLeitura Then
                    supSMsgBox("A digitação de Itens está no modo: Somente Consulta." & vbNewLine & _
                               "Não será possível efetuar operações de: Alteração/Inclusão/Exclusão.", 64)
                End If
            Else
                If glfSomenteLeitura Then Exit Sub
                If mskLote.Text = "" Then
                    supVoltaCampo(mskLote)
                ElseIf msknrItem.Text = "" Then
                    supVoltaCampo(msknrItem)
                ElseIf mskcdProduto.Text = "" Then
                    supVoltaCampo(mskcdProduto)
                End If
            End If
            Exit Sub
        Catch exp As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class

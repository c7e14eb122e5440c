' Supports the item-entry form: it locks or hides controls for process maintenance, resets the
' entry fields, configures the item and expense grids, and keeps the per-item expense breakdown in
' step with the main item-expense container. subMostraItemXDespesa fills the working clone
' glfCloneItemDespesa with the rows of glfDigItemDespesa that belong to the current lot and item.
' When there are none, it copies the process's full expense list instead. The user edits that
' clone through trgItemDespesa, and subMoveGridContainer writes it back, updating rows that match
' and inserting the rest. subLimpaCampos empties the clone and calls subMontaGrid, and every
' method reports errors in a message box instead of raising them.
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports [AS].Comum.clsFormataNumero

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Walks Controls6 and uses late binding through an Object variable to set Locked or Visible.
    ''' Mask and combo fields are locked or unlocked according to funCondicaoBloqueioCampos for
    ''' their name. Focus buttons other than the three fbnVisualiza buttons are hidden. No button is
    ''' ever made visible again here, so a button hidden by an earlier call stays hidden.
    ''' </summary>
    Private Sub subBloqueiaCamposManutecaoProcesso()
        Dim liCont As Integer
        Dim lobjCampo As Object = Nothing

        Try
            For liCont = 0 To Controls6.Count - 1
                lobjCampo = Controls6.Item(liCont)
                If TypeOf lobjCampo Is SUControls.SUMask Or TypeOf lobjCampo Is VBLibrary.VB6ComboBox Then
                    If funCondicaoBloqueioCampos(lobjCampo.Name) Then
                        lobjCampo.Locked = True
                    Else
                        lobjCampo.Locked = False
                    End If
                ElseIf TypeOf lobjCampo Is SUControls.SUFocusButton Then
                    If lobjCampo.Name <> "fbnVisualiza1" And lobjCampo.Name <> "fbnVisualiza2" And lobjCampo.Name <> "fbnVisualiza3" Then
                        If lobjCampo.name = "fbnCadastroFonteReferencia" Then
                            ' The button is hidden when its combo is either invisible or disabled;
                            ' it is left untouched only when the combo is both visible and
                            ' enabled.
                            If (cboFK_FONTE_REFERENCIA.Visible And cboFK_FONTE_REFERENCIA.Enabled) = False Then
                                lobjCampo.Visible = False
                            End If
                        ElseIf lobjCampo.name = "fbnCadastroMaterial" Then
                            ' This button's visibility depends on mskCD_FONTE_REFERENCIA, using
                            ' the same visible-and-enabled test.
                            If (mskCD_FONTE_REFERENCIA.Visible And mskCD_FONTE_REFERENCIA.Enabled) = False Then
                                lobjCampo.visible = False
                            End If
                        Else
                            lobjCampo.visible = False
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the loop part-way, so controls after the failing one keep their
            ' previous Locked and Visible state.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every entry field, the option buttons, the totals and the detail clones to a blank
    ''' item, then rebuilds the grid layout. Passing parPular as True skips resizing tabAudesp and
    ''' repositioning the screen.
    ''' </summary>
    Private Sub subLimpaCampos(Optional parPular As Boolean = False)
        Try
            mskLote.Text = ""
            txtNmLote.Text = ""

            mskLoteExpandido.Clear()
            spLoteExpandido.Visible = False

            txtLimiteLote.Text = ""

            msknrItem.Text = ""

            ' The LC123_06 field is shown only when the state is SC and the process type is
            ' Processo. Its selection is cleared in every case.
            If glbPrefeitura.sgUF = "SC" And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                lblinLC123_06.Visible = True
                cboinLC123_06.Visible = True
            Else
                lblinLC123_06.Visible = False
                cboinLC123_06.Visible = False
            End If
            cboinLC123_06.ListIndex = -1

            cbLoteExclusivoMeEpp.Checked = False

            mskcdProduto.Text = ""
            txtdaUnidadeProduto.Text = ""

            txtdsItemObjeto.Text = ""
            ' The quantity field's Tag and glfPERCENTUAL_COTA are cleared together, so no quota
            ' value carries over to the next item.
            txtqtItemObjeto.Tag = Nothing
            glfPERCENTUAL_COTA = 0
            txtqtItemObjeto.Clear()
            ' For modality code 4 the quantity is fixed at 1 and cannot be edited. Otherwise the
            ' field is editable unless the form is read-only.
            If glfIProcesso.cdTipoModalidade = 4 Then
                txtqtItemObjeto.Text = "1"
                txtqtItemObjeto.Enabled = False
            Else
                If glfSomenteLeitura Then
                    txtqtItemObjeto.Enabled = False
                Else
                    txtqtItemObjeto.Enabled = True
                End If
            End If

            txtqtMinima.Text = ""
            txtvlCotacaoItem.Text = ""
            txtLimiteLance.Text = ""

            lbldsProduto.Caption = ""
            msksldQuantidade.Text = ""

            cboTipoEntrega.ListIndex = -1

            ' Option values set from code are wrapped between subOptionTag("#") and
            ' subOptionTag(""), the same pairing subMostraItemXDespesa uses.
            subOptionTag("#")

            optQuantidade.Value = True
            optValorFixo.Value = False

            subOptionTag("")

            ' Passing True matches quantity mode, which the option buttons were just set to;
            ' subMostraItemXDespesa passes True only for the Quantidade execution type.
            AjustaMascaraCampoVlCotacaoItem(True)

            glfcdProdutoAnterior = 0
            cboTipoQuantidade.ListIndex = -1
            mskQtdMinima.Text = ""
            mskQtdMaxima.Text = ""

            ' The zero total is formatted with the material quantity mask, so the empty label
            ' looks the same as a computed total.
            lblTotalQuantidade.Caption = Format6(0, glbMascaraQtdeMaterial.Mascara(enuTipoMascara.mskQuantidadeMaterial), 0, 0)
            lblTotalValorEstimado.Caption = "0,00"
            lblVlTotalItensEdital.Caption = "0,00"

            mskDT_REFERENCIA_VALOR_ESTIMADO.Text = ""
            mskPC_BDI_ESTIMADO.Text = ""
            mskPC_ENCARGO_SOCIAL_ESTIMADO.Text = ""

            mskCD_FONTE_REFERENCIA.Text = ""

            cboFK_FONTE_REFERENCIA.ListIndex = -1

            mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Text = ""
            mskDS_LOCAL_OBRA_SERVICO.Text = ""
            mskCD_REGIME_CONTRATACAO.Text = ""
            mskDS_LATITUDE.Text = ""
            mskDS_LONGITUDE.Text = ""
            tabAudesp.Tab = 0

            If glfObraServico Then
                ' The height check keeps repeated clears from repositioning the screen when
                ' tabAudesp already has its standard height.
                If parPular = False And tabAudesp.Height <> 1695 Then  ' POSICIONA COMPONENTES NA TELA
                    tabAudesp.Height = 1695
                    subPosicionarTela(False)
                End If
            End If

            glfCloneTIPO_OBRA_SERVICO.DeleteAll()

            'Apaga o clone dos detalhes
            glfCloneItemDespesa.DeleteAll()

            trgItemDespesa.Rows = 0
            trgItemDespesa.Refresh(0)

            ' On the item and expense screens the item grid keeps showing every row of glfDigItem
            ' and its total is recalculated. On every other screen the grid is emptied.
            Select Case glfTipoTela
                Case enuTela.enuItens, enuTela.enuDespesa
                    trgItens.Rows = glfDigItem.Count
                    trgItens.Refresh(0)

                    'Calcular o valor total dos itens
                    subCalculaTotalItens()

                Case Else
                    trgItens.Rows = 0
                    trgItens.Refresh(0)
            End Select

            ' With trgItens.Tag set to "#", subMontaGrid skips its own row reset of trgItens,
            ' which was already done above. Both tags are cleared straight after the call.
            trgItens.Tag = "#"
            trgItemDespesa.Tag = "#"

            subMontaGrid()

            trgItens.Tag = ""
            trgItemDespesa.Tag = ""

            If fraMenu.Visible Then
                fraMenu.Visible = False
            End If

            If fraTipoObraServico.Visible Then
                fraTipoObraServico.Visible = False
            End If

            ' Frames are re-enabled only for editable forms; this method never disables them.
            If Not glfSomenteLeitura Then
                fraItens.Enabled = True
                fraItensGrid.Enabled = True
                fraDespesaGrid.Enabled = True
            End If

            glfExcluiRelacionamentoMEEPP = False

        Catch NG As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the edited clone rows back into glfDigItemDespesa for one lot and item. lcntDestino
    ''' holds that item's existing rows, each carrying INDICE_CONTAINER_ORIGEM, its position in
    ''' glfDigItemDespesa. Each clone row is matched against them, so a matching row is updated in
    ''' place and any other row is inserted.
    ''' </summary>
    Private Sub subMoveGridContainer(parLote As Integer, parNrItem As Integer)
        Dim ljaExiste As Boolean
        Dim lcntDestino As SULibrary.clsContainer

        Try
            lcntDestino = New SULibrary.clsContainer

            Call subFiltraItem(glfDigItemDespesa, _
                                     lcntDestino, _
                                     parLote, _
                                     parNrItem)

            '----------------------------------------------------------------
            'Varre o conteiner com os dados da grade de detalhes
            glfCloneItemDespesa.MoveFirst()

            Do While Not glfCloneItemDespesa.EOF

                ljaExiste = False
                lcntDestino.MoveFirst()

                Do While Not lcntDestino.EOF

                    ' For budgetary expenses the key is lot, item, expense, application and
                    ' funding source. Otherwise it is UG, lot, item and account.
                    If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoDespesa Then
                        If lcntDestino.FieldByName("Lote").AsInteger = glfCloneItemDespesa.FieldByName("Lote").AsInteger And _
                             lcntDestino.FieldByName("nrItem").AsInteger = glfCloneItemDespesa.FieldByName("nrItem").AsInteger And _
                             lcntDestino.FieldByName("cdDespesa").AsInteger = glfCloneItemDespesa.FieldByName("cdDespesa").AsInteger And _
                             lcntDestino.FieldByName("cdAplicacao").AsInteger = glfCloneItemDespesa.FieldByName("cdAplicacao").AsInteger And _
                             lcntDestino.FieldByName("cdFonteRecurso").AsInteger = glfCloneItemDespesa.FieldByName("cdFonteRecurso").AsInteger _
                              Then
                            ljaExiste = True
                        End If
                    Else
                        If lcntDestino.FieldByName("cdUG").AsInteger = glfCloneItemDespesa.FieldByName("CdUG").AsInteger And _
                            lcntDestino.FieldByName("Lote").AsInteger = glfCloneItemDespesa.FieldByName("Lote").AsInteger And _
                            lcntDestino.FieldByName("nrItem").AsInteger = glfCloneItemDespesa.FieldByName("nrItem").AsInteger And _
                            lcntDestino.FieldByName("cdConta").AsInteger = glfCloneItemDespesa.FieldByName("cdConta").AsInteger Then
                            ljaExiste = True
                        End If
                    End If

                    If ljaExiste Then
                        ' If the stored index leaves the container at EOF, the loop ends with
                        ' ljaExiste still True, so the row is neither updated nor inserted.
                        glfDigItemDespesa.Index = lcntDestino.FieldByName("INDICE_CONTAINER_ORIGEM").AsInteger
                        If glfDigItemDespesa.EOF Then
                            Exit Do
                        End If

                        glfDigItemDespesa.FieldByName("qtdeItem").Value = glfCloneItemDespesa.FieldByName("qtdeItem").Value
                        ' When the parent item is not found, the quantity has already been copied,
                        ' but the estimated value is not recalculated.
                        If glfDigItem.LocateWhere("lote = " & glfCloneItemDespesa.FieldByName("Lote").AsInteger & " and nrItem = " & glfCloneItemDespesa.FieldByName("nrItem").AsInteger, True) = False Then
                            Exit Do
                        End If

                        ' In fixed-value mode the quantity comes from the value. For example, an
                        ' estimate of 500 at a quote of 100 gives a quantity of 5. Otherwise the
                        ' value is the quantity times the quote rounded to 2 places, so 2 × 10.333
                        ' gives 20.67.
                        If glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger = enuTipoExecucaoItem.ValorFixo Then
                            glfDigItemDespesa.FieldByName("qtdeItem").Value = glfCloneItemDespesa.FieldByName("vl_estimado").Value / glfDigItem.FieldByName("vlCotacaoItem").Value
                            glfDigItemDespesa.FieldByName("VL_ESTIMADO").Value = glfCloneItemDespesa.FieldByName("vl_estimado").Value
                        Else
                            glfDigItemDespesa.FieldByName("VL_ESTIMADO").Value = Round(glfCloneItemDespesa.FieldByName("qtdeItem").Value * glfDigItem.FieldByName("vlCotacaoItem").Value, 2)
                        End If
                        Exit Do
                    End If

                    lcntDestino.MoveNext()
                Loop

                ' A clone row with no match becomes a new row. Only the key and description fields
                ' for the current expense type are copied, followed by the common fields below.
                If ljaExiste = False Then

                    glfDigItemDespesa.Insert()

                    If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoDespesa Then

                        glfDigItemDespesa.FieldByName("dtAnoExercicio").Value = glfCloneItemDespesa.FieldByName("dtAnoExercicio").Value
                        glfDigItemDespesa.FieldByName("cdDespesa").Value = glfCloneItemDespesa.FieldByName("cdDespesa").Value
                        glfDigItemDespesa.FieldByName("cdFonteRecurso").Value = glfCloneItemDespesa.FieldByName("cdFonteRecurso").Value
                        glfDigItemDespesa.FieldByName("cdAplicacao").Value = glfCloneItemDespesa.FieldByName("cdAplicacao").Value
                        glfDigItemDespesa.FieldByName("dsDespesa").Value = glfCloneItemDespesa.FieldByName("dsDespesa").Value

                    Else

                        glfDigItemDespesa.FieldByName("cdUG").AsInteger = glfCloneItemDespesa.FieldByName("cdUG").Value
                        glfDigItemDespesa.FieldByName("cdConta").AsInteger = glfCloneItemDespesa.FieldByName("cdConta").Value
                        glfDigItemDespesa.FieldByName("dsRecurso").AsString = glfCloneItemDespesa.FieldByName("dsRecurso").Value

                    End If

                    glfDigItemDespesa.FieldByName("Lote").Value = glfCloneItemDespesa.FieldByName("Lote").Value
                    glfDigItemDespesa.FieldByName("nrItem").Value = glfCloneItemDespesa.FieldByName("nrItem").Value
                    glfDigItemDespesa.FieldByName("cdMaterial").AsInteger = glfCloneItemDespesa.FieldByName("cdMaterial").Value
                    glfDigItemDespesa.FieldByName("qtdeItem").Value = glfCloneItemDespesa.FieldByName("qtdeItem").Value

                    ' Same value and quantity derivation as the update branch, applied only when
                    ' the parent item is found.
                    If glfDigItem.LocateWhere("lote = " & glfCloneItemDespesa.FieldByName("Lote").AsInteger & " and nrItem = " & glfCloneItemDespesa.FieldByName("nrItem").AsInteger, True) Then
                        If glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger = enuTipoExecucaoItem.ValorFixo Then
                            glfDigItemDespesa.FieldByName("qtdeItem").Value = glfCloneItemDespesa.FieldByName("vl_estimado").Value / glfDigItem.FieldByName("vlCotacaoItem").Value
                            glfDigItemDespesa.FieldByName("VL_ESTIMADO").Value = glfCloneItemDespesa.FieldByName("vl_estimado").Value
                        Else
                            glfDigItemDespesa.FieldByName("VL_ESTIMADO").Value = Round(glfCloneItemDespesa.FieldByName("qtdeItem").Value * glfDigItem.FieldByName("vlCotacaoItem").Value, 2)
                        End If

                    End If

                End If

                glfCloneItemDespesa.MoveNext()
            Loop

            lcntDestino = Nothing

        Catch NG As System.Exception
            ' The temporary container is released on the error path as well as the normal path.
            lcntDestino = Nothing
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the expense breakdown of the current item into glfCloneItemDespesa and shows it in
    ''' trgItemDespesa. Passing parPosicionaLinha as True then moves the cursor to row 1, column 1.
    ''' </summary>
    Private Sub subMostraItemXDespesa(Optional parPosicionaLinha As Boolean = False)
        Try

            Dim lcntItensDespesas As SULibrary.clsContainer
            Dim lLote As Integer
            Dim lnrItem As Integer
            Dim lcdMaterial As Integer
            Dim lqtdeItemObjeto As Decimal
            Dim lvlCotacaoItem As Decimal

            lcntItensDespesas = New SULibrary.clsContainer

            'Apaga o clone dos detalhes
            glfCloneItemDespesa.DeleteAll()

            Select Case glfTipoTela
                Case frmDigitacaoItens.enuTela.enuInclusao, enuTela.enuItens
                    ' On the inclusion and item screens, the key values come from the typed
                    ' fields. Val turns an empty lot, item or product into 0, and an empty
                    ' quantity becomes 0.
                    lLote = Val(mskLote.Text)
                    lnrItem = Val(msknrItem.Text)
                    lcdMaterial = Val(mskcdProduto.Text)
                    lqtdeItemObjeto = If(txtqtItemObjeto.Text = vbNullString, 0, txtqtItemObjeto.Text)
                    lvlCotacaoItem = txtvlCotacaoItem.Text

                Case enuTela.enuDespesa
                    'Posiciona no registro da grade de detalhes correspondente
                    'ao produto selecionado na grade dos itens
                    If trgItens.RowIndex <= -1 Then
                        Return
                    End If

                    glfDigItem.Index = trgItens.RowIndex
                    If glfDigItem.FieldByName("nrItem").AsInteger > 0 Then
                        lLote = glfDigItem.FieldByName("Lote").AsInteger
                        lnrItem = glfDigItem.FieldByName("nrItem").AsInteger
                        lcdMaterial = glfDigItem.FieldByName("cdMaterial").AsInteger
                        lqtdeItemObjeto = glfDigItem.FieldByName("qtItemObjeto").AsCurrency
                        lvlCotacaoItem = glfDigItem.FieldByName("vlCotacaoItem").AsCurrency
                        ' The option buttons and the quote mask are synchronised with the stored
                        ' execution type of the selected item.
                        If glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger = enuTipoExecucaoItem.ValorFixo Then
                            Call subOptionTag("#")
                            optQuantidade.Value = False
                            optValorFixo.Value = True
                            Call subOptionTag("")
                        Else
                            Call subOptionTag("#")
                            optQuantidade.Value = True
                            optValorFixo.Value = False
                            Call subOptionTag("")
                        End If
                        Call AjustaMascaraCampoVlCotacaoItem(glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger = enuTipoExecucaoItem.Quantidade)
                    Else
                        Exit Sub
                    End If
            End Select


            'Pesquisa no container de despesa quais registros que
            'serão mostrados na grade de despesas para digitação dos valores
            Call subFiltraItem(glfDigItemDespesa, _
                                   lcntItensDespesas, _
                                   Val(lLote), _
                                   Val(lnrItem))

            ' An item with no breakdown yet starts from the whole expense list of the process,
            ' budgetary or extra-budgetary as configured, which serves as a template for the user
            ' to fill in.
            If lcntItensDespesas.Count <= 0 Then
                If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoDespesa Then
                    lcntItensDespesas.LoadFromContainer(glfIProcesso.ProcessoDespesas.ProcessoDespesa, "", False)
                Else
                    lcntItensDespesas.LoadFromContainer(glfIProcesso.ProcessoDespesas.ProcessoExtraOrcamentario, "", False)
                End If
            End If

            glfCloneItemDespesa.LoadFromContainer(lcntItensDespesas, "", False)

            '-------------------------------------------------------------------------
            'Carrega os dados do container de itensxdespesas para o grid principal de digitação
            '-------------------------------------------------------------------------
            glfCloneItemDespesa.MoveFirst()
            ' Every clone row is stamped with the current lot and item, including template rows.
            ' Material is filled in only where it is zero.
            Do While Not glfCloneItemDespesa.EOF
                glfCloneItemDespesa.FieldByName("Lote").AsInteger = Val(lLote)
                glfCloneItemDespesa.FieldByName("nrItem").AsInteger = Val(lnrItem)

                If IsZero(glfCloneItemDespesa.FieldByName("cdMaterial").Value) Then
                    glfCloneItemDespesa.FieldByName("cdMaterial").Value = lcdMaterial
                End If

                ' A zero quantity or value is pre-filled only when there is exactly one expense
                ' row, which then receives the whole item. For example, a quantity of 10 at 2.50
                ' gives an estimate of 25.00. With several rows both start at 0 for the user to
                ' split.
                If IsZero(glfCloneItemDespesa.FieldByName("qtdeitem").Value) Then
                    If lcntItensDespesas.Count = 1 Then
                        glfCloneItemDespesa.FieldByName("qtdeitem").AsCurrency = lqtdeItemObjeto
                    Else
                        glfCloneItemDespesa.FieldByName("qtdeitem").AsCurrency = 0.00
                    End If
                End If

                If IsZero(glfCloneItemDespesa.FieldByName("VL_ESTIMADO").Value) Then
                    If lcntItensDespesas.Count = 1 Then
                        glfCloneItemDespesa.FieldByName("VL_ESTIMADO").AsCurrency = Round(lqtdeItemObjeto * lvlCotacaoItem, 2)
                    Else
                        glfCloneItemDespesa.FieldByName("VL_ESTIMADO").AsCurrency = 0.00
                    End If
                End If

                glfCloneItemDespesa.MoveNext()

            Loop


            ' The grid row count must match the clone before Refresh, because the grid reads its
            ' rows from the clone.
            trgItemDespesa.Rows = glfCloneItemDespesa.Count
            trgItemDespesa.Refresh(0)

            'Calcular o valor total dos itens ( Despesa )
            subCalculaTotalItemxDespesa()

            'Se, não existe saldo finanaceiro para as dotações, mostrar uma mensagem
            'ou bloquear as dotações para ediçãp do campo vl_estimado
            Call VerificaDespesas_ViradaAnual(1)

            If parPosicionaLinha = True Then
                subPosicionaLinhaXColunaGrid(trgItemDespesa, 1, 1)
            End If

        Catch t As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Configures trgItemDespesa for the current expense type and execution mode, refreshes
    ''' trgItens unless its Tag is "#", and positions the total labels for the item and expense
    ''' screens.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim lobjQtde As New Global.[AS].Comum.clsMascaraQtdeMaterial
        Dim blnHabilitaColunasDespesa As Boolean
        Dim lstrHeaderItemDespesa As String = ""

        Try
            ' Extra-budgetary processes show columns 8 to 11, with only 11 editable, and hide 1 to
            ' 7. Budgetary processes do the opposite, and column 4 also requires glbUsaAudesp.
            If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoExtraOrcamentario Then
                blnHabilitaColunasDespesa = True  ' Considera a visão de despesa Extra-Orçamentárias
                lstrHeaderItemDespesa = "Item x Conta Extraorçamentária"
            Else
                blnHabilitaColunasDespesa = False  ' Considera a visão de despesa Orçamentárias
                lstrHeaderItemDespesa = "Item x Despesa"
            End If

            trgItemDespesa.ColumnVisible(8) = blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(9) = blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(10) = blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(11) = blnHabilitaColunasDespesa
            trgItemDespesa.ColumnEditable(11) = blnHabilitaColunasDespesa

            trgItemDespesa.ColumnVisible(1) = Not blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(2) = Not blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(3) = Not blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(4) = Not blnHabilitaColunasDespesa And glbUsaAudesp
            trgItemDespesa.ColumnVisible(5) = Not blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(6) = Not blnHabilitaColunasDespesa
            trgItemDespesa.ColumnVisible(7) = Not blnHabilitaColunasDespesa

            ' Column 7 is masked as a quantity with 2 decimal places, whatever mask the materials
            ' use elsewhere.
            lobjQtde.NrCasasDecimais = 2

            trgItemDespesa.ColumnMask(7) = lobjQtde.Mascara(enuTipoMascara.mskQuantidadeMaterial)

            ' Verifica qual Tipo de Execução do Item, para evitar que as colunas VL ESTIMADO e QUANTIDADE RELACIONA DA
            ' estejam incorretas.
            If optValorFixo.Value Then
                ' In fixed-value mode, column 7 is editable for budgetary processes and column 6
                ' is hidden. In quantity mode, column 6 is editable and column 7 is read-only.
                ' Column 6 is made visible again on the next call, because its visibility is reset
                ' above.
                trgItemDespesa.ColumnEditable(7) = Not blnHabilitaColunasDespesa
                trgItemDespesa.ColumnVisible(6) = False
            Else
                trgItemDespesa.ColumnEditable(6) = Not blnHabilitaColunasDespesa
                trgItemDespesa.ColumnEditable(7) = False
            End If

            ' The column given to subAtualizaTamanhoColunaAjustavel is 10 in the extra-budgetary
            ' view and 5 in the budgetary view.
            If blnHabilitaColunasDespesa Then
                subAtualizaTamanhoColunaAjustavel(trgItemDespesa, 10)
            Else
                subAtualizaTamanhoColunaAjustavel(trgItemDespesa, 5)
            End If

            trgItemDespesa.Header = lstrHeaderItemDespesa

            ' The "#" tag set by subLimpaCampos prevents a second row reset while it is clearing
            ' the form.
            If trgItens.Tag <> "#" Then
                trgItens.Rows = glfDigItem.Count
                trgItens.Refresh(0)
            End If

            ' The column 7 caption is changed only for public calls and is not changed back here
            ' for other types.
            If glfIProcesso.TipoCredenciamento = enuTipoCredenciamento.CHAMADA_PUBLICA Then
                trgItens.ColumnName(7) = "Vl. Referência"
            End If

            Select Case glfTipoTela
                Case enuTela.enuItens, enuTela.enuDespesa
                    If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoDespesa Then
                        ' In budgetary quantity mode the quantity total is shown, and the Total
                        ' caption moves further right when Audesp is in use. In value mode the
                        ' quantity total is hidden and the caption is widened to label the
                        ' estimated value.
                        If optQuantidade.Value Then
                            lblTotalQuantidade.Visible = True
                            lblTotalQuantidade.Left = 7000
                            lblTotal.Left = If(glbUsaAudesp <> 0, 4750, 4300)
                            lblTotal.Caption = "Total:"
                        Else
                            lblTotalQuantidade.Visible = False
                            lblTotal.Left = If(glbUsaAudesp <> 0, 5640, 4770)
                            lblTotal.Caption = "Valor Estimado Total:"
                        End If

                    Else
                        ' For extra-budgetary processes only the quantity total is shown. The
                        ' caption ends exactly where the total starts, at 8000 minus its own
                        ' width.
                        lblTotalValorEstimado.Visible = False
                        lblTotalQuantidade.Visible = True
                        lblTotalQuantidade.Width = 1575
                        lblTotalQuantidade.Left = 8000
                        lblTotal.Caption = "Total:"
                        lblTotal.Left = lblTotalQuantidade.Left - lblTotal.Width

                    End If
            End Select

        Catch NG As System.Exception
            ' An error here leaves the grid partly configured, with whatever columns and labels
            ' were set before the failure.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class

' Part of the item-entry form: it writes what the user typed for a lot/item into the shared record
' set glfDigItem. Field-leave handlers apply rules that depend on the state (RS, SC) and on the
' process type. The checked nodes of treeTipoObra become rows in glfCloneTIPO_OBRA_SERVICO, and
' funGravaDadosItem later copies those rows into glfITEMOBJETO_TIPO_OBRA_SERVICO for SP
' work/service items, so the tree selection must be saved before the item is recorded. Every
' routine catches its own exceptions and shows them through supSMsgBox instead of raising them.
Imports [AS].Comum
Imports [AS].PainelProcesso
Imports SULibrary.modSULIB

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Adds one row to the clone only when a type or a subtype key is positive. The process keys
    ''' come from the current glfDigItem row. Lot, item and material come from the mask fields
    ''' through Val, so an empty field yields 0.
    ''' </summary>
    Private Sub subAddTipoObraServicoContainer(parFK_TIPO_OBRA_SERVICO As Integer, parFK_SUBTIPO_OBRA_SERVICO As Integer)
        Try
            If parFK_TIPO_OBRA_SERVICO > 0 Or parFK_SUBTIPO_OBRA_SERVICO > 0 Then
                glfCloneTIPO_OBRA_SERVICO.Insert()
                glfCloneTIPO_OBRA_SERVICO.FieldByName("DT_ANO_PROCESSO").AsInteger = glfDigItem.FieldByName("dtAnoProcesso").AsInteger
                ' The process type code is filled only for Processo. For other process types that
                ' column is left as the new row leaves it.
                If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                    glfCloneTIPO_OBRA_SERVICO.FieldByName("CD_TIPO_PROCESSO").AsInteger = glfDigItem.FieldByName("cdTipoProcesso").AsInteger
                End If
                glfCloneTIPO_OBRA_SERVICO.FieldByName("NR_PROCESSO").AsInteger = glfDigItem.FieldByName("nrProcesso").AsInteger
                glfCloneTIPO_OBRA_SERVICO.FieldByName("LOTE").AsInteger = Val(mskLote.Text)
                glfCloneTIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger = Val(msknrItem.Text)
                glfCloneTIPO_OBRA_SERVICO.FieldByName("CD_MATERIAL").AsInteger = Val(mskcdProduto.Text)
                glfCloneTIPO_OBRA_SERVICO.FieldByName("FK_TIPO_OBRA_SERVICO").AsInteger = parFK_TIPO_OBRA_SERVICO
                glfCloneTIPO_OBRA_SERVICO.FieldByName("FK_SUBTIPO_OBRA_SERVICO").AsInteger = parFK_SUBTIPO_OBRA_SERVICO
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the clone from scratch on each call, so unchecking a node removes its earlier row.
    ''' Tree nodes are indexed from 1 to Count.
    ''' </summary>
    Private Sub subSalvaTipoObraServicoSelecionados()

        Dim vl_CountNodeTreeViewTIPO_OBRA As Integer
        Dim vlSub As Integer
        Dim vlChave As Object = Nothing
        Dim vlChaveSubTipoObra As Integer
        Try
            glfCloneTIPO_OBRA_SERVICO.DeleteAll()
            vl_CountNodeTreeViewTIPO_OBRA = treeTipoObra.Nodes.Count
            For vlSub = 1 To vl_CountNodeTreeViewTIPO_OBRA Step 1
                If treeTipoObra.Nodes(vlSub).Checked Then
                    ' Only leaf nodes are saved. A checked parent that has children produces no
                    ' row of its own; each of its checked children is saved with the parent as the
                    ' type.
                    If (treeTipoObra.Nodes(vlSub).Children <= 0) Then
                        ' Keys drop their first character through Mid(...,2). A leaf directly
                        ' under "Root" is a type with subtype 0. For example, under "Root" a leaf
                        ' keyed "T5" gives type 5 and subtype 0; a leaf "S7" under parent "T5"
                        ' gives type 5 and subtype 7.
                        If treeTipoObra.Nodes(vlSub).Parent.Key = "Root" Then
                            vlChave = Mid(treeTipoObra.Nodes(vlSub).Key, 2)
                            vlChaveSubTipoObra = 0
                        Else
                            vlChave = Mid(treeTipoObra.Nodes(vlSub).Parent.Key, 2)
                            vlChaveSubTipoObra = CInt(Mid(treeTipoObra.Nodes(vlSub).Key, 2))
                        End If

                        ' vlChave holds the text taken from the key and is converted to Integer
                        ' when passed.
                        subAddTipoObraServicoContainer(vlChave, vlChaveSubTipoObra)

                    End If
                End If
            Next

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the same Tag on both execution-type options. With no argument the tag is "#".
    ''' </summary>
    Private Sub subOptionTag(Optional parTag As String = "#")
        Try
            optQuantidade.Tag = parTag
            optValorFixo.Tag = parTag
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False as soon as LocateWhere finds any row whose quotation value is zero or
    ''' negative, and True otherwise. If an exception occurs, the function value keeps its default,
    ''' False.
    ''' </summary>
    Private Function funVerificaValorCotacaoZero() As Boolean
        Try
            If glfDigItem.LocateWhere("vlCotacaoItem <= " & 0, True) = True Then
                funVerificaValorCotacaoZero = False
                Exit Function
            End If
            funVerificaValorCotacaoZero = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function

    Private Sub cboFK_FONTE_REFERENCIA_Leave() Handles cboFK_FONTE_REFERENCIA.Leave
        Try
            If Not supValidaCampo(cboFK_FONTE_REFERENCIA) Then Exit Sub

            ' For RS processes the expense trigger's tag is set to "#" and cleared only when the
            ' reference-source combo is filled. An empty combo exits early and leaves the tag at
            ' "#".
            If glbUF.Value = "RS" And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                Me.trgItemDespesa.Tag = "#"
                If Not supCampoPreenchido(cboFK_FONTE_REFERENCIA) Then Exit Sub
                Me.trgItemDespesa.Tag = ""
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub



    Private Sub cboinLC123_06_Leave() Handles cboinLC123_06.Leave
        Try
            If Not supValidaCampo(cboinLC123_06) Then Exit Sub

            ' Applies only to SC processes. Choosing any entry whose ItemData is above 0 (anything
            ' other than the exclusive option mapped to "S" when saving) is refused when the lot
            ' is exclusive for ME/EPP or the tender marks the item as exclusive. The combo is then
            ' reset to its first entry and focus returns to it.
            If glbPrefeitura.sgUF = "SC" And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then

                If Not supCampoPreenchido(cboinLC123_06) Then Exit Sub

                If cbLoteExclusivoMeEpp.Checked = True And cboinLC123_06.ItemData(cboinLC123_06.ListIndex) > 0 Then
                    supSMsgBox("O conteúdo do campo Item Exc. ME/EPP não pode ser alterado." + vbNewLine + _
                    "Pois o lote está definido como Exclusivo para ME/EPP.", vbExclamation)
                    cboinLC123_06.ListIndex = 0
                    supVoltaCampo(cboinLC123_06)
                ElseIf glfIProcesso.inLC12306 = "S" And cboinLC123_06.ItemData(cboinLC123_06.ListIndex) > 0 Then
                    supSMsgBox("O conteúdo do campo Item Exc. ME/EPP não pode ser alterado." + vbNewLine + _
                    "Pois no edital este campo está como (Licitação Exclusiva)." + vbNewLine + vbNewLine + _
                    "Para efetuar a alteração deste campo, na digitação de itens, o conteúdo deste campo no edital deve ser diferente de (Licitação Exclusiva).", vbExclamation)
                    cboinLC123_06.ListIndex = 0
                    supVoltaCampo(cboinLC123_06)
                End If

            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub


    Private Sub cboTipoEntrega_Enter() Handles cboTipoEntrega.Enter
        Try

            ' Hides the floating menu when the delivery-type combo gains focus.
            If fraMenu.Visible Then fraMenu.Visible = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub cboTipoEntrega_Leave() Handles cboTipoEntrega.Leave
        Try
            If Not supValidaCampo(cboTipoEntrega) Then Exit Sub
            If Not supCampoPreenchido(cboTipoEntrega) Then Exit Sub

            ' When the reference-source combo is hidden, leaving the delivery type is the last
            ' step of the item screen and saves directly. The argument tells subGravaDados whether
            ' focus went to the button bar.
            If Not cboFK_FONTE_REFERENCIA.Visible Then
                Select Case glfTipoTela
                    Case enuTela.enuItens
                        subGravaDados(ActiveControl6.Name = "sbbButtonBar")
                End Select
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub cboTipoQuantidade_Leave() Handles cboTipoQuantidade.Leave
        Try
            If Not supValidaCampo(cboTipoQuantidade) Then Exit Sub
            If Not supCampoPreenchido(cboTipoQuantidade) Then Exit Sub

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the lot/item row or inserts it, then copies the screen fields into it. Passing a
    ''' positive parQuantidade overrides the quantity typed on screen and scales the minimum
    ''' quantity to match. The three edit flags push lot-level values to every row of the same lot.
    ''' Returns True only when every step completes; validation exits and exceptions leave it False.
    ''' </summary>
    Private Function funGravaDadosItem(parEdicaoDescricaoLote As Boolean _
                                      , parEdicaoLimiteLote As Boolean _
                                      , parEdicaoLoteExclusivo As Boolean _
                                      , parLote As Integer _
                                      , parItem As Integer _
                                      , Optional parQuantidade As Decimal = Nothing _
                                      , Optional parPERCENTUAL_COTA As Decimal = Nothing) As Boolean
        Dim vl_quantidade_minima As Decimal
        Dim vlinLC12306 As String = ""
        Try

            funGravaDadosItem = False

            ' A missing lot/item pair means a new item. In maintenance-only mode no rows may be
            ' added, so the function stops and returns False.
            If Not glfDigItem.LocateWhere("Lote = " & Val(parLote) & " and nrItem = " & Val(parItem), True) Then
                If glfBloqueiaManutecaoProcesso Then
                    supSMsgBox("Não é possível adicionar novos itens." + vbNewLine + "Tela habilitada somente para manutenção.", vbInformation)
                    Exit Function
                End If
                glfDigItem.Insert()
                glfDigItem.FieldByName("Lote").AsInteger = Val(parLote)
                glfDigItem.FieldByName("nrItem").AsInteger = Val(parItem)
                glfDigItem.FieldByName("cdMaterial").AsInteger = Val(mskcdProduto.Text)
                glfDigItem.FieldByName("PERCENTUAL_COTA").AsCurrency = parPERCENTUAL_COTA

                glfDigItem.FieldByName("dtAnoProcesso").AsInteger = glfIProcesso.dtAnoProcesso
                If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                    glfDigItem.FieldByName("cdTipoProcesso").AsInteger = glfIProcesso.cdTipoProcesso
                End If
                glfDigItem.FieldByName("nrProcesso").AsInteger = glfIProcesso.nrProcesso
            End If
            ' The quota percentage of an existing row is replaced only when no explicit quantity
            ' was passed and the stored quantity differs from the text box.
            If parQuantidade <= 0 And glfDigItem.FieldByName("qtItemObjeto").Value <> txtqtItemObjeto.Text Then
                glfDigItem.FieldByName("PERCENTUAL_COTA").AsCurrency = parPERCENTUAL_COTA
            End If

            glfDigItem.FieldByName("daMaterial").AsString = lbldsProduto.Caption
            glfDigItem.FieldByName("sgUnidadeMedida").AsString = txtdaUnidadeProduto.Text
            glfDigItem.FieldByName("dsItemObjeto").AsString = txtdsItemObjeto.Text


            ' A Decimal compared with Nothing is compared with 0. A zero or omitted parQuantidade
            ' therefore stores the typed text, and any other value stores parQuantidade.
            glfDigItem.FieldByName("qtItemObjeto").Value = If(parQuantidade = Nothing, txtqtItemObjeto.Text, parQuantidade)

            '---------------------------------------------------------------------------------
            'CARREGAR INFORMAÇÕES ADICIONAIS
            '---------------------------------------------------------------------------------
            CarregaDadosComplementaresMaterial()
            '---------------------------------------------------------------------------------

            If txtqtMinima.Text = "" Then txtqtMinima.Text = "0"

            ' Scales the minimum to the new quantity through a percentage. For example, with a
            ' minimum of 10 over a typed quantity of 100 the ratio is 10%, so a stored quantity of
            ' 25 gives a minimum of 2.5.
            If parQuantidade > 0 And Val(txtqtMinima.Text) > 0 Then
                vl_quantidade_minima = Val((txtqtMinima.Text / txtqtItemObjeto.Text) * 100)
                vl_quantidade_minima = Val((vl_quantidade_minima * glfDigItem.FieldByName("qtItemObjeto").Value) / 100)
            End If

            ' With no explicit quantity the typed minimum is stored as-is. Otherwise the scaled
            ' value is stored, which stays 0 when the typed minimum is 0.
            glfDigItem.FieldByName("qtMinima").Value = If(parQuantidade = Nothing, txtqtMinima.Text, vl_quantidade_minima)


            glfDigItem.FieldByName("vlCotacaoItem").Value = txtvlCotacaoItem.Text
            glfDigItem.FieldByName("vlLimiteLances").Value = txtLimiteLance.Text

            ' The delivery type is the combo's list position, so it is -1 when nothing is
            ' selected.
            glfDigItem.FieldByName("cdTipoEntregaProduto").AsInteger = Me.cboTipoEntrega.ListIndex
            ' Lot description, lot limit and ME/EPP exclusivity are recomputed from the lot number
            ' on every save, not only when the edit flags are set.
            glfDigItem.FieldByName("nmLote").AsString = funAtualizaDescricaoLote(glfDigItem.FieldByName("Lote").AsInteger)
            glfDigItem.FieldByName("vlLimiteLote").Value = funAtualizaLimiteLote(glfDigItem.FieldByName("Lote").AsInteger)
            glfDigItem.FieldByName("LOTE_EXCLUSIVO_ME_EPP").Value = funAtualizaLoteExclusivoMeEpp(glfDigItem.FieldByName("Lote").AsInteger)

            ' The total is quantity times quotation value, stored as text with two decimals and
            ' group separators. For example, 3 × 12.5 becomes 37.50 in the current culture's
            ' format.
            glfDigItem.FieldByName("vlTotalItem").Value = Format((glfDigItem.FieldByName("qtItemObjeto").Value * glfDigItem.FieldByName("vlCotacaoItem").Value), "###,###,##0.00")

            ' An unselected quantity-type combo (-1) is stored as 0.
            glfDigItem.FieldByName("TP_QUANTIDADE").AsInteger = If(cboTipoQuantidade.ListIndex = -1, 0, cboTipoQuantidade.ListIndex)
            glfDigItem.FieldByName("QT_MINIMAITEM").Value = mskQtdMinima.Text
            glfDigItem.FieldByName("QT_MAXIMAITEM").Value = mskQtdMaxima.Text

            glfDigItem.FieldByName("DT_REFERENCIA_VALOR_ESTIMADO").Value = mskDT_REFERENCIA_VALOR_ESTIMADO.Text
            glfDigItem.FieldByName("PC_BDI_ESTIMADO").Value = mskPC_BDI_ESTIMADO.Text
            glfDigItem.FieldByName("PC_ENCARGO_SOCIAL_ESTIMADO").Value = mskPC_ENCARGO_SOCIAL_ESTIMADO.Text

            glfDigItem.FieldByName("CD_FONTE_REFERENCIA").Value = mskCD_FONTE_REFERENCIA.Text

            ' The reference-source key is written only when an entry is selected; otherwise the
            ' row keeps its previous value.
            If Me.cboFK_FONTE_REFERENCIA.ListIndex > -1 Then glfDigItem.FieldByName("FK_FONTE_REFERENCIA").Value = Me.cboFK_FONTE_REFERENCIA.ItemData(Me.cboFK_FONTE_REFERENCIA.ListIndex)


            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                glfDigItem.FieldByName("NR_SEQUENCIA_PLANILHA_ORCAMENTARIA").Value = mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Text
            End If

            glfDigItem.FieldByName("DS_LOCAL_OBRA_SERVICO").Value = mskDS_LOCAL_OBRA_SERVICO.Text
            glfDigItem.FieldByName("CD_REGIME_CONTRATACAO").Value = mskCD_REGIME_CONTRATACAO.Text
            glfDigItem.FieldByName("DS_LATITUDE").Value = mskDS_LATITUDE.Text
            glfDigItem.FieldByName("DS_LONGITUDE").Value = mskDS_LONGITUDE.Text

            ' Maps the ME/EPP combo's ItemData to a one-letter code: 0→S, 1 and 3→N, 2→T, 4→C. A
            ' lot marked exclusive forces "S" whatever was chosen, and a hidden combo clears the
            ' field. In SC an empty combo exits with False after the fields above have already
            ' been written to the row.
            If Me.cboinLC123_06.Visible Then
                If glbPrefeitura.sgUF = "SC" AndAlso Not supCampoPreenchido(cboinLC123_06) Then Exit Function
                vlinLC12306 = Nothing
                If cboinLC123_06.ListIndex > -1 Then
                    Select Case cboinLC123_06.ItemData(cboinLC123_06.ListIndex)
                        Case 0 'Licitação Exclusiva
                            vlinLC12306 = "S"
                        Case 1 'Licitação Não Exclusiva
                            vlinLC12306 = "N"
                        Case 2 'Licitação Com Cota Reservada
                            vlinLC12306 = "T"
                        Case 3 'Licitação de Cota Não Reservada
                            vlinLC12306 = "N"
                        Case 4 'Coeficiente
                            vlinLC12306 = "C"
                    End Select
                End If

                If funAtualizaLoteExclusivoMeEpp(glfDigItem.FieldByName("Lote").AsInteger) = "S" Then
                    vlinLC12306 = "S"
                End If

                glfDigItem.FieldByName("inLC123_06").Value = vlinLC12306
            Else

                glfDigItem.FieldByName("inLC123_06").Value = Nothing

            End If

            If optValorFixo.Value Then
                glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").value = enuTipoExecucao.enuValorFixo
            Else
                glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").value = enuTipoExecucao.enuQuantidade
            End If

            ' Walks every row and refreshes only the lot-level columns named by the flags for rows
            ' of the same lot. Rows of an exclusive lot also get inLC123_06 set to "S".
            If parEdicaoDescricaoLote Or parEdicaoLimiteLote Or parEdicaoLoteExclusivo Then
                glfDigItem.MoveFirst()
                While Not glfDigItem.EOF
                    If glfDigItem.FieldByName("Lote").AsInteger = Val(parLote) And parEdicaoDescricaoLote _
                        Then glfDigItem.FieldByName("nmLote").AsString = funAtualizaDescricaoLote(glfDigItem.FieldByName("Lote").AsInteger)

                    If glfDigItem.FieldByName("Lote").AsInteger = Val(parLote) And parEdicaoLimiteLote _
                        Then glfDigItem.FieldByName("vlLimiteLote").AsCurrency = funAtualizaLimiteLote(glfDigItem.FieldByName("Lote").AsInteger)

                    If glfDigItem.FieldByName("Lote").AsInteger = Val(parLote) And parEdicaoLoteExclusivo Then
                        glfDigItem.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString = funAtualizaLoteExclusivoMeEpp(glfDigItem.FieldByName("Lote").AsInteger)

                        If glfDigItem.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString = "S" Then
                            'EXCLUSIVO PARA EPP/ME - LEI COMPLEMENTAR 123/06
                            glfDigItem.FieldByName("inLC123_06").AsString = "S"
                        End If


                    End If
                    glfDigItem.MoveNext()
                End While
            End If

            ' For SP work/service items, the item's rows in glfITEMOBJETO_TIPO_OBRA_SERVICO are
            ' replaced by the clone's rows. This requires at least one type for Processo, or for
            ' Requisicao when the inObrigaCamposObrasItensRequisicao parameter asks for it;
            ' otherwise it sends the user to the work/service tab and returns False.
            If glbPrefeitura.sgUF = "SP" And glfObraServico Then
                'APAGA TODOS O REGISTROS DE ITEMOBJETO_TIPO_OBRA_SERVICO baseados no FD LOTE E NR_ITEM de glfDigItem
                glfITEMOBJETO_TIPO_OBRA_SERVICO.MoveFirst()

                glfCloneTIPO_OBRA_SERVICO.MoveFirst()

                If glfCloneTIPO_OBRA_SERVICO.EOF And (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Or (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao And (Val(funLeParametro("inObrigaCamposObrasItensRequisicao")) = True))) Then
                    supSMsgBox("Para correta prestação de contas TCE-SP, é necessário informar o Tipo Obra/Serviço.", vbExclamation)
                    tabAudesp.Tab = 1
                    supVoltaCampoComSSTab(tabAudesp, cmdObraServico, 1)
                    Exit Function
                End If

                ' Removes rows that match the current lot and item. The cursor is moved forward
                ' only past rows that are kept.
                While Not glfITEMOBJETO_TIPO_OBRA_SERVICO.EOF
                    If glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("Lote").AsInteger = glfDigItem.FieldByName("Lote").AsInteger And glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger = glfDigItem.FieldByName("nrItem").AsInteger Then
                        glfITEMOBJETO_TIPO_OBRA_SERVICO.Delete()
                    Else
                        glfITEMOBJETO_TIPO_OBRA_SERVICO.MoveNext()
                    End If
                End While

                glfCloneTIPO_OBRA_SERVICO.MoveFirst()

                ' Copies every clone row, including rows built earlier for this form, field by
                ' field into the item's work/service table.
                While Not glfCloneTIPO_OBRA_SERVICO.EOF
                    glfITEMOBJETO_TIPO_OBRA_SERVICO.Insert()

                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("DT_ANO_PROCESSO").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("DT_ANO_PROCESSO").AsInteger

                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("CD_TIPO_PROCESSO").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("CD_TIPO_PROCESSO").AsInteger
                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("NR_PROCESSO").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("NR_PROCESSO").AsInteger
                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("LOTE").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("LOTE").AsInteger
                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger
                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("CD_MATERIAL").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("CD_MATERIAL").AsInteger
                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("FK_TIPO_OBRA_SERVICO").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("FK_TIPO_OBRA_SERVICO").AsInteger
                    glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("FK_SUBTIPO_OBRA_SERVICO").AsInteger = glfCloneTIPO_OBRA_SERVICO.FieldByName("FK_SUBTIPO_OBRA_SERVICO").AsInteger

                    glfCloneTIPO_OBRA_SERVICO.MoveNext()

                End While

            End If

            funGravaDadosItem = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Function
    ''' <summary>
    ''' Fills the material and unit descriptions in the current glfDigItem row from the product
    ''' tables. This is skipped for Requisicao. When no product matches the code, both fields keep
    ''' their previous values.
    ''' </summary>
    Private Sub CarregaDadosComplementaresMaterial()

        If glfIProcesso.TipoIProcesso <> enuTipoIProcesso.Requisicao Then 'Não buscar estas informações para processo de compra direta

            ' Using disposes the query object when the block ends, even if Open raises.
            Using objSQLDadosComplementaresMaterial As New clsQuery("", Nothing)

                With objSQLDadosComplementaresMaterial
                    .Append("SELECT P.dsMaterial, UM.dsUnidadeMedida")
                    .Append("  FROM PRODUTO P ")
                    .Append(" INNER JOIN UNIDADEMEDIDA UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida ")
                    ' The material code goes through Val, so a blank or non-numeric field queries
                    ' code 0.
                    .Append(" WHERE P.cdMaterial = " & Val(mskcdProduto.Text))
                    .Open("", -1)

                    If .HasRecords Then
                        glfDigItem.FieldByName("dsMaterial").AsString = .Field("dsMaterial").AsString
                        glfDigItem.FieldByName("dsUnidadeMedida").AsString = .Field("dsUnidadeMedida").AsString
                    End If
                End With


            End Using

        End If
    End Sub


End Class

' Loads and validates the item-entry fields of the form as focus moves between them. When the item
' number field is left, the rows of the typed lot are copied from the shared container glfDigItem
' into a local container and searched for that item number. A match fills the form from the stored
' record. No match clears the form for a new item and proposes the next number. Other Leave and
' Enter handlers check or unmask single fields. glfDigItem, glfCloneTIPO_OBRA_SERVICO,
' glfCloneItemDespesa, glfSomenteLeitura and glfcdProdutoAnterior are shared with the rest of the
' form.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports System.Windows.Forms
Imports Torravo.LC.clsPortalPregaoEletronicoRepository

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs when focus leaves the item number field and decides between loading an existing item
    ''' and preparing a new one in the lot typed in mskLote.
    ''' </summary>
    Private Sub msknrItem_Leave() Handles msknrItem.Leave
        Try

            '-- 08/08/2017 -- Task 75649 -- Melhoria de Usabilidade
            If supValidaCampo(msknrItem) = False Then
                Exit Sub
            End If

            '== Se não for a opção de Visualizar =================
            If ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            '-- 18/10/2023 - Task 160893 - Exibir aviso de integração de portais quando a forma de julgamento unitário
            Dim ehInserido As Boolean
            '-----------------------------------------------------------------------------------------------------------------------------------

            '-- 15/08/2017 -- Task 75649 -- Melhoria de Usabilidade
            If glfSomenteLeitura And msknrItem.Text = "" AndAlso (ActiveControl6.hWnd = fbnVisualiza1.hWnd Or ActiveControl6.hWnd = fbnVisualiza2.hWnd Or ActiveControl6.hWnd = fbnVisualiza3.hWnd) Then
                Exit Sub
            End If


            ' lclsItem receives every item of the typed lot, because parNrItem keeps its default
            ' of -1 and so no item number filter applies.
            Dim lclsItem As New clsContainer
            Call subFiltraItem(glfDigItem, lclsItem, Val(mskLote.Text))

            '== Armazena de qual produto está vindo, para pode retornar qdo pressionar ESC =======
            glfcdProdutoAnterior = 0

            ' This scan and subFiltraItem both leave the glfDigItem cursor at EOF.
            glfDigItem.MoveFirst()
            Do Until glfDigItem.EOF

                If Val(mskLote.Text) = glfDigItem.FieldByName("Lote").AsInteger Then
                    ehInserido = True
                End If

                glfDigItem.MoveNext()
            Loop

            ' A successful Locate positions lclsItem on the matching row, and all the reads below
            ' come from that row.
            If lclsItem.Locate("nrItem", (Val(msknrItem.Text))) = True Then

                mskcdProduto.Text = lclsItem.FieldByName("cdMaterial").AsInteger
                lbldsProduto.Caption = lclsItem.FieldByName("daMaterial").AsString
                '-- 28/07/2017 -- Task#74535 -- Revisao 160
                If msksldQuantidade.Visible = True Then
                    ' The material balance is looked up in glfcdAlmoxarifado only when its field
                    ' is shown.
                    msksldQuantidade.Text = CStr(funRetornaSaldoMaterial(glfcdAlmoxarifado, CInt(Val(mskcdProduto.Text))))
                End If

                txtdsItemObjeto.Text = lclsItem.FieldByName("dsItemObjeto").AsString
                txtqtItemObjeto.Text = lclsItem.FieldByName("qtItemObjeto").AsString

                ' The field description carries the quota percentage only when it is above zero,
                ' for example "Percentual Cota (ME/EPP): 25". Otherwise the description is
                ' cleared.
                If lclsItem.FieldByName("PERCENTUAL_COTA").AsCurrency > 0 Then
                    txtqtItemObjeto.Description = "Percentual Cota (ME/EPP): " & lclsItem.FieldByName("PERCENTUAL_COTA").AsCurrency
                Else
                    txtqtItemObjeto.Description = Nothing
                End If

                txtqtMinima.Text = lclsItem.FieldByName("qtMinima").AsString


                '-- 30/03/2017 -- Task 62181
                txtdaUnidadeProduto.Text = lclsItem.FieldByName("sgUnidadeMedida").AsString

                txtvlCotacaoItem.Text = lclsItem.FieldByName("vlCotacaoItem").AsString
                ' Converting the text to Decimal and assigning it back turns the stored string
                ' into the Decimal's text form under the current culture.
                txtvlCotacaoItem.Text = CDec(txtvlCotacaoItem.Text)

                txtLimiteLance.Text = lclsItem.FieldByName("vlLimiteLances").AsString

                '-- 06/01/2016 -- Task 11412
                mskCD_FONTE_REFERENCIA.Text = lclsItem.FieldByName("CD_FONTE_REFERENCIA").AsString
                ' The reference date is shown only when IsDate6 accepts the stored value;
                ' otherwise the field is left empty.
                mskDT_REFERENCIA_VALOR_ESTIMADO.Text = If(IsDate6(lclsItem.FieldByName("DT_REFERENCIA_VALOR_ESTIMADO").Value), lclsItem.FieldByName("DT_REFERENCIA_VALOR_ESTIMADO").Value, "") 'Task #18763: Alteração nome de campos
                mskPC_BDI_ESTIMADO.Text = CStr(lclsItem.FieldByName("PC_BDI_ESTIMADO").AsCurrency) 'Task #18763: Alteração nome de campos
                mskPC_ENCARGO_SOCIAL_ESTIMADO.Text = CStr(lclsItem.FieldByName("PC_ENCARGO_SOCIAL_ESTIMADO").AsCurrency) 'Task #18763: Alteração nome de campos
                modXLIB.fugSelecionaValorComboBox(cboFK_FONTE_REFERENCIA, lclsItem.FieldByName("FK_FONTE_REFERENCIA").AsInteger)

                ' The budget sheet sequence exists only for processes whose TipoIProcesso is
                ' enuItem.
                If glfIProcesso.TipoIProcesso = enuTipoIProcesso.enuItem Then
                    mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Text = lclsItem.FieldByName("NR_SEQUENCIA_PLANILHA_ORCAMENTARIA").AsString
                End If

                ' Quantity type and the minimum and maximum quantities are loaded only for MG with
                ' enuReCredenciamento.
                If glbUF.Value = "MG" AndAlso glfIProcesso.TipoCredenciamento = enuTipoCredenciamento.enuReCredenciamento Then
                    Me.cboTipoQuantidade.ListIndex = lclsItem.FieldByName("TP_QUANTIDADE").AsInteger
                    Me.mskQtdMinima.Text = CStr(lclsItem.FieldByName("QT_MINIMAITEM").AsInteger)
                    Me.mskQtdMaxima.Text = CStr(lclsItem.FieldByName("QT_MAXIMAITEM").AsInteger)
                End If

                If glbUF.Value = "PR" Then
                    ' The stored delivery type code is used directly as the combo index, and only
                    ' when the combo has entries.
                    If Me.cboTipoEntrega.ListCount > 0 Then
                        Me.cboTipoEntrega.ListIndex = lclsItem.FieldByName("cdTipoEntregaProduto").AsInteger
                    End If
                End If

                ' For SP with the location field visible, the first tab is selected and the works
                ' fields are filled. The regime description is looked up by code in
                ' RegimeContratacao.
                If glbPrefeitura.sgUF = "SP" And mskDS_LOCAL_OBRA_SERVICO.Visible = True Then
                    tabAudesp.Tab = 0
                    mskDS_LOCAL_OBRA_SERVICO.Text = lclsItem.FieldByName("DS_LOCAL_OBRA_SERVICO").AsString
                    mskCD_REGIME_CONTRATACAO.Text = lclsItem.FieldByName("CD_REGIME_CONTRATACAO").AsString
                    mskCD_REGIME_CONTRATACAO.Description = modXLIB.funRetornoDescricao(mskCD_REGIME_CONTRATACAO.Text, "RegimeContratacao", "cdRegime", "dsRegime")
                    mskDS_LATITUDE.Text = lclsItem.FieldByName("DS_LATITUDE").AsString
                    mskDS_LONGITUDE.Text = lclsItem.FieldByName("DS_LONGITUDE").AsString
                End If

                ' The flag is set when the stored lot-exclusive value differs from the checkbox.
                ' For example, a stored "N" with the box checked gives "S" <> "N", so the flag is
                ' True.
                glfExcluiRelacionamentoMEEPP = False
                If lclsItem.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString <> If(cbLoteExclusivoMeEpp.Checked, "S", "N") Then
                    glfExcluiRelacionamentoMEEPP = True
                End If
                ' Codes map as S→0, N→1, T→2, C→3. A checked lot-exclusive box always forces 0. An
                ' unknown stored code falls back to the process-level code, or to 1 when that is
                ' empty. In read-only mode an unknown code leaves the combo as it was.
                If cboinLC123_06.Visible Then
                    If cbLoteExclusivoMeEpp.Checked Then
                        cboinLC123_06.ListIndex = 0
                    Else
                        Select Case lclsItem.FieldByName("inLC123_06").AsString
                            Case "S"
                                cboinLC123_06.ListIndex = 0
                            Case "N"
                                cboinLC123_06.ListIndex = 1
                            Case "T"
                                cboinLC123_06.ListIndex = 2
                            Case "C"
                                cboinLC123_06.ListIndex = 3
                            Case Else
                                If Not glfSomenteLeitura Then
                                    If glfIProcesso.inLC12306 <> String.Empty Then
                                        Select Case glfIProcesso.inLC12306
                                            Case "S"
                                                cboinLC123_06.ListIndex = 0
                                            Case "N"
                                                cboinLC123_06.ListIndex = 1
                                            Case "T"
                                                cboinLC123_06.ListIndex = 2
                                            Case "C"
                                                cboinLC123_06.ListIndex = 3
                                        End Select
                                    Else
                                        cboinLC123_06.ListIndex = 1
                                    End If
                                End If

                        End Select
                    End If
                End If

                '-- 10/10/2017 -- Task 66461 -- Tipo de Objeto do Item
                Call subFiltraTipoObraServico(lclsItem.FieldByName("Lote").AsInteger, lclsItem.FieldByName("nrItem").AsInteger)
                '--------------------------------------------------------------------

                If lclsItem.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger = 2 Then
                    ' Execution type 2 selects the fixed-value option and any other type selects
                    ' quantity. Each pair of assignments is wrapped between subOptionTag("#") and
                    ' subOptionTag("").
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

                '-- Task #18763: alteração nome de campos
                Call AjustaMascaraCampoVlCotacaoItem(lclsItem.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger = 1)

                '-- 07/11/2017 -- TASK 66949
                Call subMostraItemXDespesa(False)

                ' The grid is rebuilt only after every field of the item has been loaded.
                Call subMontaGrid()

                '-- 07/03/2017 -- Task#61830 -- Bloqueio Campo
                If glfBloqueiaManutecaoProcesso = True Then
                    Call subBloqueiaCamposManutecaoProcesso()
                End If

                ' The local container is released here. Neither branch reads it after this point.
                lclsItem = Nothing

                '== Armazena de qual produto está vindo, para pode retornar qdo pressionar ESC =======
                glfcdProdutoAnterior = Val(mskcdProduto.Text)

                '-- 08/08/2017 -- Task 75649 -- Melhoria de Usabilidade
                If glfSomenteLeitura = False Then
                    ' In edit mode focus moves on to the product field. glfcdProdutoAnterior now
                    ' holds the loaded product code.
                    supVoltaCampo(mskcdProduto)
                End If
            Else

                '-- 01/03/2017 -- Task 61830 -- Bloqueio Tela Digitação de Itens
                If glfSomenteLeitura = True Then
                    ' In read-only mode an unknown item cannot be created. The lot and item number
                    ' are saved first because subLimpaCampos clears them. They are restored around
                    ' the focus return to the lot and the simulated TAB.
                    supSMsgBox("Item não localizado. A tela está no modo Somente Consulta." & vbCrLf & "Não é possível efetuar: Alterações / Inclusões / Exclusões.", vbInformation)

                    '== 19/04/2017 -- Task#63079 -- Correcao na Tela Digitacao de Itens
                    Dim lngLote As Integer = CInt(Val(mskLote.Text))
                    Dim lngNrItem As Integer = CInt(Val(msknrItem.Text))
                    Call subLimpaCampos(False)
                    mskLote.Text = lngLote
                    Call supVoltaCampo(mskLote)
                    modRotinas.SendKeys("{TAB}", False)
                    msknrItem.Text = lngNrItem
                    Exit Sub
                End If

                ' A new item number is proposed only when the typed one is 0 or empty. It is the
                ' nrItem of the last copied row plus one, so a last row of 5 gives 6. The last row
                ' follows glfDigItem order, not the highest number.
                lclsItem.MoveLast()
                msknrItem.Text = If(Val(msknrItem.Text) = 0, CInt(lclsItem.FieldByName("nrItem").AsInteger + 1), msknrItem.Text)

                '-- TASK#13332 -- MELHORIA DA OBRIGATORIEDADE LC 123/06 ART 3º NO CREDENCIAMENTO
                ' O combo recebe o valor cadastrado at nível de processo
                If cboinLC123_06.Visible Then
                    If cbLoteExclusivoMeEpp.Checked Then
                        cboinLC123_06.ListIndex = 0
                    ElseIf glfIProcesso.inLC12306 <> String.Empty Then
                        Select Case glfIProcesso.inLC12306
                            Case "S"
                                cboinLC123_06.ListIndex = 0
                            Case "N"
                                cboinLC123_06.ListIndex = 1
                            Case "T"
                                cboinLC123_06.ListIndex = 2
                            Case "C"
                                cboinLC123_06.ListIndex = 3
                        End Select
                    Else
                        cboinLC123_06.ListIndex = 1
                    End If

                Else
                    cboinLC123_06.ListIndex = -1
                End If

                mskcdProduto.Text = ""
                lbldsProduto.Caption = ""
                msksldQuantidade.Text = ""
                txtdsItemObjeto.Text = ""

                '-- 30/03/2017 -- Task 62181
                txtdaUnidadeProduto.Text = ""

                txtvlCotacaoItem.Text = ""

                '-- 11/07/2016 -- TASK 33284
                If glfIProcesso.cdTipoModalidade = 4 Then
                    txtqtItemObjeto.Text = "1"
                    txtqtItemObjeto.Enabled = False
                Else
                    txtqtItemObjeto.Text = ""
                    txtqtItemObjeto.Enabled = Not glfSomenteLeitura
                End If

                txtqtMinima.Text = ""
                txtLimiteLance.Text = ""

                '-- 06/01/2016 -- Task 11412
                mskCD_FONTE_REFERENCIA.Text = ""
                mskDT_REFERENCIA_VALOR_ESTIMADO.Text = ""
                mskPC_BDI_ESTIMADO.Text = ""
                mskPC_ENCARGO_SOCIAL_ESTIMADO.Text = ""

                cboTipoEntrega.ListIndex = -1
                cboTipoQuantidade.ListIndex = -1

                cboFK_FONTE_REFERENCIA.ListIndex = -1

                mskDS_LOCAL_OBRA_SERVICO.Text = ""
                mskCD_REGIME_CONTRATACAO.Text = ""
                mskDS_LATITUDE.Text = ""
                mskDS_LONGITUDE.Text = ""

                '-- Task #18763: alteração nome de campos
                Call subOptionTag("#")
                optQuantidade.Value = True
                optValorFixo.Value = False
                Call subOptionTag("")

                Call AjustaMascaraCampoVlCotacaoItem(True)

                mskQtdMinima.Text = ""
                mskQtdMaxima.Text = ""

                ' Emptying both clones and the expense grid keeps rows of the previously shown
                ' item from carrying over to the new one. The expense totals are then recalculated
                ' from the empty state.
                glfCloneItemDespesa.DeleteAll()

                glfCloneTIPO_OBRA_SERVICO.DeleteAll()

                '-- 07/11/2017 -- TASK 66949
                trgItemDespesa.Rows = 0
                trgItemDespesa.Refresh(0)

                Call subCalculaTotalItemxDespesa()

                Call subMontaGrid()

                lclsItem = Nothing

                '-- 08/08/2017 -- Task 75649 -- Melhoria de Usabilidade
                If glfSomenteLeitura = False Then
                    Call supVoltaCampo(mskcdProduto)
                End If
            End If

            '-- 18/10/2023 - Task 160893 - Exibir aviso de integração de portais quando a forma de julgamento unitário
            If Val(msknrItem.Text) = 2 Then
                If ehInserido AndAlso glfIProcesso.cdTipoModalidade = 8 AndAlso glfIProcesso.idForma = 2 AndAlso glfIProcesso.EhPregaoEletronico Then
                    If SistemaIntegradoLCPE(enumTipoPortalLCPE.BolsaLicitacoesBrasilBLL) OrElse SistemaIntegradoLCPE(enumTipoPortalLCPE.BolsaNacionalComprasBNC) Then
                        supSMsgBox("Caso seja informado mais de um item por lote não será possível realizar a integração com os Portais BLL e BNC. Conforme regra dos portais quando a forma de julgamento é unitário deve existir apenas 1 item em cada lote.", vbInformation)
                    End If
                End If
            End If
            '-----------------------------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            ' Any exception in the handler ends it with the translated error message built from
            ' Err.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Appends to parItemDestino each parItemOrigem row whose Lote matches and, unless parNrItem is
    ''' -1, whose nrItem matches. The destination is not cleared first. Fields are copied from the
    ''' origin only when the destination has none. Each copied row records the origin's Index in
    ''' INDICE_CONTAINER_ORIGEM.
    ''' </summary>
    Private Sub subFiltraItem(ByVal parItemOrigem As clsContainer, _
                              ByVal parItemDestino As clsContainer, _
                              ByVal parLote As Integer, _
                              Optional ByVal parNrItem As Integer = -1)

        Try
            If parItemDestino.FieldCount = 0 Then
                parItemDestino.LoadFieldsFromContainer(parItemOrigem)
            End If

            ' The index field is added once, so repeated calls on the same destination do not
            ' duplicate it.
            If Not parItemDestino.FieldExists("INDICE_CONTAINER_ORIGEM") Then
                parItemDestino.AddField("INDICE_CONTAINER_ORIGEM", enuContainerDataType.cotInteger)
            End If

            parItemOrigem.MoveFirst()
            Do Until parItemOrigem.EOF
                ' With parNrItem = -1 the item number test is bypassed, and every row of the lot
                ' is copied.
                If parItemOrigem.FieldByName("Lote").AsInteger = parLote And (parNrItem = -1 Or parItemOrigem.FieldByName("nrItem").AsInteger = parNrItem) Then
                    parItemDestino.Insert()
                    parItemDestino.LoadRecordFromContainer(parItemOrigem)
                    parItemDestino.FieldByName("INDICE_CONTAINER_ORIGEM").AsInteger = parItemOrigem.Index
                End If
                parItemOrigem.MoveNext()
            Loop

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds glfCloneTIPO_OBRA_SERVICO with the works-type rows of one lot and item. This
    ''' happens only for SP on the enuItens or enuItensXDespesa screens; otherwise the clone is left
    ''' untouched.
    ''' </summary>
    Private Sub subFiltraTipoObraServico(parLote As Integer, parNrItem As Integer)
        Try

            If glbPrefeitura.sgUF = "SP" AndAlso (glfTipoTela = enuTela.enuItens Or glfTipoTela = enuTela.enuItensXDespesa) Then

                ' The clone is emptied before copying, so it only ever holds the rows of the item
                ' being shown.
                glfCloneTIPO_OBRA_SERVICO.DeleteAll()

                glfITEMOBJETO_TIPO_OBRA_SERVICO.MoveFirst()
                Do Until glfITEMOBJETO_TIPO_OBRA_SERVICO.EOF

                    If glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("LOTE").AsInteger = parLote _
                    And glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger = parNrItem Then
                        ' Each field is copied one by one as an integer, including both foreign
                        ' keys.
                        glfCloneTIPO_OBRA_SERVICO.Insert()
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("DT_ANO_PROCESSO").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("DT_ANO_PROCESSO").AsInteger
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("CD_TIPO_PROCESSO").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("CD_TIPO_PROCESSO").AsInteger
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("NR_PROCESSO").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("NR_PROCESSO").AsInteger
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("LOTE").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("LOTE").AsInteger
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("NR_ITEM").AsInteger
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("CD_MATERIAL").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("CD_MATERIAL").AsInteger
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("FK_TIPO_OBRA_SERVICO").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("FK_TIPO_OBRA_SERVICO").AsInteger
                        glfCloneTIPO_OBRA_SERVICO.FieldByName("FK_SUBTIPO_OBRA_SERVICO").AsInteger = glfITEMOBJETO_TIPO_OBRA_SERVICO.FieldByName("FK_SUBTIPO_OBRA_SERVICO").AsInteger
                    End If

                    glfITEMOBJETO_TIPO_OBRA_SERVICO.MoveNext()
                Loop
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' After the BDI percentage passes basic validation, ValidaPreenchimentoPercentualBDI checks it
    ''' against the municipality UF and the process purchase type.
    ''' </summary>
    Private Sub mskPC_BDI_ESTIMADO_Leave() Handles mskPC_BDI_ESTIMADO.Leave
        Try
            'BEGIN TASK #12073
            If Not supValidaCampo(mskPC_BDI_ESTIMADO) Then
                Exit Sub
            End If

            Call ValidaPreenchimentoPercentualBDI(glbPrefeitura.UF, glfIProcesso.tpCompra)
            'END TASK #12073

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Only the generic field validation runs here; its result is not used.
    ''' </summary>
    Private Sub mskPC_ENCARGO_SOCIAL_ESTIMADO_Leave() Handles mskPC_ENCARGO_SOCIAL_ESTIMADO.Leave
        Try
            Call supValidaCampo(mskPC_ENCARGO_SOCIAL_ESTIMADO)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' On entry the floating menu is hidden and the maximum quantity is shown unmasked. An empty
    ''' field becomes "0" first, so supTiraMascara always receives a value.
    ''' </summary>
    Private Sub mskQtdMaxima_Enter() Handles mskQtdMaxima.Enter
        Try
            '-- 09/03/2017 -- Task 61830 -- Ajuste fraMenu 
            If fraMenu.Visible = True Then
                fraMenu.Visible = False
            End If

            mskQtdMaxima.Text = If(mskQtdMaxima.Text = "", CStr(0), mskQtdMaxima.Text)
            mskQtdMaxima.Text = supTiraMascara(mskQtdMaxima.Text, 0)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving, a non-empty maximum must not exceed the item quantity or fall below a filled
    ''' minimum. With quantity 10, a maximum of 12 fails the first check. A maximum of 3 with a
    ''' minimum of 5 fails the second. Either failure shows a message and returns focus to the
    ''' field.
    ''' </summary>
    Private Sub mskQtdMaxima_Leave() Handles mskQtdMaxima.Leave
        Try

            If supValidaCampo(mskQtdMaxima) = False Then
                Exit Sub
            End If

            If String.IsNullOrEmpty(mskQtdMaxima.Text) = False Then

                If CDec(mskQtdMaxima.Text) > CDec(txtqtItemObjeto.Text) Then
                    supSMsgBox("A Quantidade Máxima não pode ser maior que a Quantidade.", vbExclamation)
                    supVoltaCampo(mskQtdMaxima)

                ElseIf String.IsNullOrEmpty(mskQtdMinima.Text) = False AndAlso CDec(mskQtdMaxima.Text) < CDec(mskQtdMinima.Text) Then
                    supSMsgBox("A Quantidade Máxima não pode ser menor que a Quantidade Mínima.", vbExclamation)
                    supVoltaCampo(mskQtdMaxima)

                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the maximum quantity Enter handler: it hides the menu, turns empty into "0" and
    ''' removes the mask.
    ''' </summary>
    Private Sub mskQtdMinima_Enter() Handles mskQtdMinima.Enter
        Try
            If fraMenu.Visible = True Then
                fraMenu.Visible = False
            End If

            mskQtdMinima.Text = If(mskQtdMinima.Text = "", CStr(0), mskQtdMinima.Text)
            mskQtdMinima.Text = supTiraMascara(mskQtdMinima.Text, 0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
End Class

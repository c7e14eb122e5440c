' Handles the item-entry screen's events: it checks quantities when a field is left, applies the
' chosen execution type, clears the form, and commits the data on Confirm. Confirm first runs
' checks for the current screen type (enuItens, enuItensXDespesa or enuDespesa). These can include
' funEfetuaValidacoesTela and the rules that the expense split must match the item's quantity or
' quote. It then validates the lots, sorts glfDigItem and hands the collections to
' glfIProcesso.ProcessoItens before unloading the form. Any check that fails exits early, so the
' form stays open with focus on the field at fault. The Audesp tab helpers and the obra/serviço
' type tree support the TCE-SP fields required during validation.
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft.JSON
Imports System.Xml.Serialization
Imports [AS].ParametroProcesso
Imports VB = Microsoft.VisualBasic
Imports SulLib = SULibrary.modSULIB
Imports SULibrary.modSULIB
Imports SuLib.TratamentoErros
Imports XLIB = [AS].Comum.modXLIB
Imports [AS].Comum
Imports LC.Database.Procedures
Imports [AS].Comum.Runtime
Imports System.Linq
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs when focus leaves the minimum-quantity box and rejects a minimum above the item
    ''' quantity or above a positive maximum. supVoltaCampo sends the user back to the box. If
    ''' txtqtItemObjeto is empty, CDec raises an error, which the error label shows as a translated
    ''' message.
    ''' </summary>
    Private Sub mskQtdMinima_Leave() Handles mskQtdMinima.Leave

        On Error GoTo mskQtdMinima_Click_Error

        ' The generic field check runs first; if it fails, the quantity comparisons below are
        ' skipped.
        If Not SulLib.supValidaCampo(Me.mskQtdMinima) Then Exit Sub

        If Not String.IsNullOrEmpty(mskQtdMinima.Text) Then
            'CHAMADO: 16918, VALIDAR PARA NÃO PERMITIR QUE A QUANTIDADE MÍNIMA SEJA MAIOR QUE A QUANTIDADE DA REQUISICAO ou PROCESSO
            If CDec(mskQtdMinima.Text) > CDec(Me.txtqtItemObjeto.Text) Then
                SulLib.supSMsgBox("A Quantidade Mínima não pode ser maior que a Quantidade.", vbExclamation)
                SulLib.supVoltaCampo(Me.mskQtdMinima)
                Exit Sub
            Else
                If Not String.IsNullOrEmpty(Me.mskQtdMaxima.Text) Then
                    ' A maximum of 0 counts as "no maximum" in this check. For example, min 10
                    ' with max 5 is rejected, but min 10 with max 0 passes.
                    If CDec(Me.mskQtdMaxima.Text) < CDec(Me.mskQtdMinima.Text) And CDec(Me.mskQtdMaxima.Text) > 0 Then
                        SulLib.supSMsgBox("A Quantidade Mínima não pode ser maior que a Quantidade Máxima.", vbExclamation)
                        SulLib.supVoltaCampo(Me.mskQtdMinima)
                        Exit Sub
                    End If
                End If
            End If
        End If

mskQtdMinima_Click_Exit:

        Exit Sub

' Every handler in this class uses the same pattern: any runtime error jumps here, is shown
' translated with vbCritical, and Resume leaves through the exit label so the error state is
' cleared.
mskQtdMinima_Click_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume mskQtdMinima_Click_Exit

    End Sub

    ''' <summary>
    ''' Re-evaluates the execution type when the quantity option is clicked.
    ''' </summary>
    Private Sub optQuantidade_Click() Handles optQuantidade.Click

        On Error GoTo optQuantidade_Click_Error

        ' When the Tag holds "#", the click does nothing, so subValidaTipoExecucao runs only while
        ' the tag holds anything else.
        If Me.optQuantidade.Tag = "#" Then Exit Sub

        Call subValidaTipoExecucao()

optQuantidade_Click_Exit:

        Exit Sub

optQuantidade_Click_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume optQuantidade_Click_Exit

    End Sub

    ''' <summary>
    ''' Mirror of optQuantidade_Click for the fixed-value option, with the same "#" Tag guard before
    ''' subValidaTipoExecucao.
    ''' </summary>
    Private Sub optValorFixo_Click() Handles optValorFixo.Click

        On Error GoTo optValorFixo_Click_Error

        If Me.optValorFixo.Tag = "#" Then Exit Sub

        Call subValidaTipoExecucao()

optValorFixo_Click_Exit:

        Exit Sub

optValorFixo_Click_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume optValorFixo_Click_Exit

    End Sub

    ''' <summary>
    ''' Resets the form when the button bar's clear action fires. Fields are cleared before the
    ''' default view is restored.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        On Error GoTo sbbButtonBar_Limpa_Error

        Call subLimpaCampos

        Call subVisualizacaoDefault()

        ' Only the two item screens put focus back on the lot field; the expense-only screen
        ' leaves focus where it is.
        Select Case glfTipoTela
            Case enuTela.enuItens, enuTela.enuItensXDespesa
                Call supVoltaCampo(mskLote)
        End Select

sbbButtonBar_Limpa_Exit:

        Exit Sub

sbbButtonBar_Limpa_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume sbbButtonBar_Limpa_Exit

    End Sub

    ''' <summary>
    ''' Validates the current item before it is saved. The result stays False until the last line,
    ''' and each failed check shows its message, moves focus and exits, so only the first problem is
    ''' reported. Most checks apply only while their control is visible, so the screen layout
    ''' decides which rules take effect.
    ''' </summary>
    Private Function funEfetuaValidacoesTela() As Boolean

        On Error GoTo funEfetuaValidacoesTela_Error

        funEfetuaValidacoesTela = False

        If Me.cboinLC123_06.Visible Then
            If Not supCampoPreenchido(cboinLC123_06) Then Exit Function
        End If

        If Me.txtqtItemObjeto.Visible Then
            If Not supNumericoPreenchido(txtqtItemObjeto) Then Exit Function
        End If

        If Me.cboTipoEntrega.Visible Then
            If Not supCampoPreenchido(cboTipoEntrega) Then Exit Function
        End If

        If Me.txtqtMinima.Visible Then
            If Not supNumericoPreenchido(txtqtMinima, True) Then Exit Function

            'CHAMADO: 16918, VALIDAR PARA NÃO PERMITIR QUE A QUANTIDADE MÍNIMA SEJA MAIOR QUE A QUANTIDADE DA REQUISICAO ou PROCESSO
            txtqtItemObjeto.Text = If(txtqtItemObjeto.Text = Nothing, 0, txtqtItemObjeto.Text)
            If CDec(txtqtMinima.Text) > CDec(txtqtItemObjeto.Text) Then
                SulLib.supSMsgBox("Quantidade mínima é maior que a pedida.", vbExclamation)
                SulLib.supVoltaCampo(Me.txtqtMinima)
                Exit Function
            End If
        End If

        If Me.cboTipoQuantidade.Visible Then
            If Not supCampoPreenchido(cboTipoQuantidade) Then Exit Function
        End If

        'CHAMADO: 16918, VALIDAR PARA NÃO PERMITIR QUE A QUANTIDADE MÍNIMA SEJA MAIOR QUE A QUANTIDADE DA REQUISICAO ou PROCESSO
        If mskQtdMinima.Visible Then
            If mskQtdMinima.Text <> String.Empty Then
                If CDec(mskQtdMinima.Text) > CDec(txtqtItemObjeto.Text) Then
                    SulLib.supSMsgBox("A Quantidade Mínima não pode ser maior que a Quantidade.", vbExclamation)
                    SulLib.supVoltaCampo(Me.mskQtdMinima)
                    Exit Function
                Else
                    If mskQtdMaxima.Text <> String.Empty Then
                        If CDec(mskQtdMaxima.Text) < CDec(mskQtdMinima.Text) Then
                            SulLib.supSMsgBox("A Quantidade Mínima não pode ser maior que a Quantidade Máxima.", vbExclamation)
                            SulLib.supVoltaCampo(Me.mskQtdMinima)
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

        ' Checks the maximum from its own side: it may not exceed the item quantity or fall below
        ' a filled minimum. Both messages send focus to the maximum box.
        If mskQtdMaxima.Visible Then
            If mskQtdMaxima.Text <> String.Empty Then
                If CDec(mskQtdMaxima.Text) > CDec(txtqtItemObjeto.Text) Then
                    SulLib.supSMsgBox("A Quantidade Máxima não pode ser maior que a Quantidade.", vbExclamation)
                    SulLib.supVoltaCampo(Me.mskQtdMaxima)
                    Exit Function
                Else
                    If mskQtdMinima.Text <> String.Empty Then
                        If CDec(mskQtdMaxima.Text) < CDec(mskQtdMinima.Text) Then
                            SulLib.supSMsgBox("A Quantidade Máxima não pode ser menor que a Quantidade Mínima.", vbExclamation)
                            SulLib.supVoltaCampo(Me.mskQtdMaxima)
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

        ' The quote is required when the quote-limit parameter is on for the matching kind of
        ' record (Processo or Requisicao), and always in RS. Otherwise the SC rule below may still
        ' apply.
        If Me.txtvlCotacaoItem.Visible Then

            'CHAMADO: 23863
            If (ParametrosProcesso.UtilizaCotacaoMaxima And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo) _
                            OrElse (ParametrosRequisicao.UtilizaCotacaoMaxima And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao) _
                            OrElse (glbUF.Value = "RS") Then

                If Not supNumericoPreenchido(txtvlCotacaoItem) Then Exit Function

            Else
                'CHAMADO: 24861 CAMPO COTAÇÃO OBRIGATÓRIO PARA PROCESSO DE DISPENSA OU INEXIGIBILIDADE ATÉ 2012, CERTIFICADO PELO TCE/SC
                If glbUF.Value = "SC" And (glfIProcesso.dtAnoProcesso < 2012 And
                            glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo) Then
                    If txtvlCotacaoItem.Text <= 0 Then

                        SulLib.supSMsgBox("O Campo de Cotação é de preenchimento obrigatório, conforme exigências do TCE/SC " &
                                              "para geração do arquivo ItemLicitacao.xml", vbExclamation)
                        SulLib.supVoltaCampo(Me.txtvlCotacaoItem)
                        Exit Function
                    End If
                End If
            End If
        End If


        ' RS Processo records get extra reference fields. The reference date is checked only when
        ' something was typed, while the source-reference fields are mandatory whenever they are
        ' shown.
        If glbUF.Value = "RS" Then

            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then

                If Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Visible AndAlso Me.mskDT_REFERENCIA_VALOR_ESTIMADO.Text <> "" Then
                    If Not fugValidaData(Me.mskDT_REFERENCIA_VALOR_ESTIMADO) Then Exit Function
                End If

                If Me.mskCD_FONTE_REFERENCIA.Visible AndAlso Not supCampoPreenchido(mskCD_FONTE_REFERENCIA) Then Exit Function

                If cboFK_FONTE_REFERENCIA.Visible AndAlso Not supCampoPreenchido(cboFK_FONTE_REFERENCIA) Then Exit Function

            End If

        End If

        ' SP requires the obra/serviço data for every Processo. For a Requisicao it is required
        ' only when the inObrigaCamposObrasItensRequisicao parameter, read through funLeParametro
        ' and Val, compares equal to True.
        If glbPrefeitura.sgUF = "SP" And (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo _
           Or (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao _
               And Val(funLeParametro("inObrigaCamposObrasItensRequisicao")) = True)) Then
            ' Only items flagged as obra/serviço are checked, and never on the expense screen.
            If glfObraServico Then
                'Segundo nota TP17935-1.18.936.15 os dados da Obra devem ser preenchidos apenas nas notas fiscais dos itens de produtos/serviços
                If Not glfTipoTela = enuTela.enuDespesa Then


                    ' Each missing Audesp field calls chamaTabAudesp(False), which makes sure the
                    ' tab is tall enough for the field to be seen before exiting.
                    If Not supCampoPreenchido(mskDS_LOCAL_OBRA_SERVICO) Then
                        Call chamaTabAudesp(False)
                        Exit Function
                    End If


                    If Not supCampoPreenchido(mskDS_LATITUDE) Then
                        ' Latitude sits on the first tab page, so that page is selected before the
                        ' tab is enlarged.
                        tabAudesp.Tab = 0
                        Call chamaTabAudesp(False)
                        Exit Function
                    End If

                    If Not supCampoPreenchido(mskDS_LONGITUDE) Then
                        Call chamaTabAudesp(False)
                        Exit Function
                    End If

                    ' If the type-selection frame is still open, it is closed through its own
                    ' close handler before the count of glfCloneTIPO_OBRA_SERVICO is read.
                    If fraTipoObraServico.Visible Then
                        Call cmdFechaTipoObra_Click()
                    End If

                    ' At least one obra/serviço type is required; the user is sent to page 1 and
                    ' the cmdObraServico button.
                    If glfCloneTIPO_OBRA_SERVICO.Count <= 0 Then
                        SulLib.supSMsgBox("Para correta prestação de contas TCE-SP, é necessário informar o Tipo Obra/Serviço.", vbExclamation)
                        tabAudesp.Tab = 1
                        Call chamaTabAudesp(False)
                        Call supVoltaCampoComSSTab(tabAudesp, cmdObraServico, 1)
                        Exit Function
                    End If

                    If Not supCampoPreenchido(mskCD_REGIME_CONTRATACAO) Then
                        Call chamaTabAudesp(False)
                        Exit Function
                    End If


                End If
            End If

        End If

        ' The TCE-MG rules get the state, purchase type, record type and concession flag, and can
        ' still block the save as the last check.
        If Not ValidaDigitacaoCamposTceMG(glbPrefeitura.UF, glfIProcesso.tpCompra, glfIProcesso.TipoIProcesso, glfIProcesso.EhConcessao) Then
            Exit Function
        End If


        funEfetuaValidacoesTela = True

funEfetuaValidacoesTela_Exit:

        Exit Function

funEfetuaValidacoesTela_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume funEfetuaValidacoesTela_Exit

    End Function

    ''' <summary>
    ''' Handles the button bar's custom actions. "Cancelar" asks before discarding. "Confirmar" runs
    ''' the screen-specific checks, then the lot checks, then copies the edited collections into
    ''' glfIProcesso and closes. Any Exit Sub in the screen-specific part returns before the lot
    ''' checks, so nothing is handed over and the form stays open.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Dim cdoItens As Boolean
        Dim cdoLote As Boolean
        Dim lngQtItens As Decimal

        On Error GoTo sbbButtonBar_OutrosEventos_Error

        Select Case parEvento

            Case "Cancelar"

                If SulLib.supFMsgBox("Todas as alterações realizadas, serão descartadas. Deseja continuar?", vbQuestion + vbYesNo) = vbYes Then
                    VBLibrary.VB6Methods.Unload6(Me)
                End If


            Case "Confirmar"

                Select Case glfTipoTela

                    Case enuTela.enuItensXDespesa

                        'Chamado: 17126 - inclusao de validacao de campos preenchidos
                        cdoItens = True
                        ' A current item counts as pending only when lot, item number and product
                        ' code are all filled. An empty row skips the screen validation and is
                        ' treated as valid (cdoItens stays True).
                        If Me.mskLote.Text <> String.Empty And Val(Me.msknrItem.Text) > 0 And Val(Me.mskcdProduto.Text) > 0 Then
                            cdoItens = funEfetuaValidacoesTela()
                        End If


                        If Not cdoItens Then
                            Exit Sub
                        End If

                        ' For a Requisicao the split between expenses is always enforced: the
                        ' grid's rows must add up to the item. Which total is compared depends on
                        ' the selected execution-type option.
                        If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao Then

                            lngQtItens = CDec(If(txtqtItemObjeto.Text = String.Empty, 0, txtqtItemObjeto.Text))

                            If Me.trgItemDespesa.Rows > 0 Then
                                If Me.optQuantidade.Value = True Then

                                    ' Quantity mode sums qtdeItem over the grid. With an item
                                    ' quantity of 10, splits of 4+6 pass and 4+5 are refused.
                                    If Me.glfCloneItemDespesa.SumWhere("qtdeItem") <> lngQtItens Then
                                        SulLib.supSMsgBox("A somatória da quantidade informada para as despesas é diferente da quantidade do Item." & vbCrLf &
                                                          "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                        supVoltaCampo(Me.trgItemDespesa)
                                        Exit Sub
                                    End If

                                Else

                                    If Me.optValorFixo.Value = True Then

                                        'CHAMADO: 27826
                                        If Me.glfCloneItemDespesa.SumWhere("VL_ESTIMADO") <> If(Me.txtvlCotacaoItem.Text = String.Empty, 0, Me.txtvlCotacaoItem.Text) Then
                                            SulLib.supSMsgBox("A somatória dos valores informados para as despesas é diferente da cotação do Item." & vbCrLf &
                                                              "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                            supVoltaCampo(Me.trgItemDespesa)
                                            Exit Sub
                                        End If

                                    End If

                                End If

                                ' The row is saved only after the split check passes, and only
                                ' when the item is filled in.
                                If Me.mskLote.Text <> String.Empty And Val(Me.msknrItem.Text) > 0 And Val(Me.mskcdProduto.Text) > 0 Then
                                    Call subGravaDados(True)
                                End If

                            Else

                                ' A filled item with no expense rows cannot be saved for a
                                ' Requisicao.
                                If Me.mskLote.Text <> String.Empty And Val(Me.msknrItem.Text) > 0 And Val(Me.mskcdProduto.Text) > 0 Then
                                    SulLib.supSMsgBox("Gravação não permitida. O relacionamento Item x Despesa não foi efetuado.", vbExclamation)
                                    supVoltaCampo(Me.trgItemDespesa)
                                    Exit Sub
                                End If

                            End If

                        Else

                            ' For a Processo, the split checks depend on the expense-link
                            ' parameters loaded for the Edital attachment type. When
                            ' executaValidacaoRateioDespesaEntreItens is False, the sums are not
                            ' compared and a missing split does not block the save.
                            Dim obj As New clsPARAMETRO_VINCULO_DESPESA
                            obj.CarregaParametrosObrigatoriedadeDespesa(glfIProcesso, enuFuncTipoAnexo.Edital)
                            Dim executaValidacaoItens As Boolean = obj.executaValidacaoRateioDespesaEntreItens

                            If Me.trgItemDespesa.Rows > 0 Then

                                lngQtItens = CDec(If(txtqtItemObjeto.Text = String.Empty, 0, txtqtItemObjeto.Text))

                                If executaValidacaoItens Then
                                    If Me.optQuantidade.Value = True Then

                                        If Me.glfCloneItemDespesa.SumWhere("qtdeItem") <> lngQtItens Then
                                            SulLib.supSMsgBox("A somatória da quantidade informada para as despesas é diferente da quantidade do Item." & vbCrLf &
                                                              "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                            supVoltaCampo(Me.trgItemDespesa)
                                            Exit Sub
                                        End If

                                    Else

                                        If Me.optValorFixo.Value = True Then

                                            If Me.glfCloneItemDespesa.SumWhere("VL_ESTIMADO") <> If(Me.txtvlCotacaoItem.Text = String.Empty, 0, Me.txtvlCotacaoItem.Text) Then
                                                SulLib.supSMsgBox("A somatória dos valores informados para as despesas é diferente da cotação do Item." & vbCrLf &
                                                                  "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                                supVoltaCampo(Me.trgItemDespesa)
                                                Exit Sub
                                            End If

                                        End If

                                    End If

                                End If

                                ' With expense rows present, a filled item is saved whether or not
                                ' the split checks ran.
                                If Me.mskLote.Text <> String.Empty And Val(Me.msknrItem.Text) > 0 And Val(Me.mskcdProduto.Text) > 0 Then
                                    Call subGravaDados(True)
                                End If

                            Else

                                If executaValidacaoItens Then
                                    If Me.mskLote.Text <> String.Empty And Val(Me.msknrItem.Text) > 0 And Val(Me.mskcdProduto.Text) > 0 Then
                                        SulLib.supSMsgBox("Gravação não permitida. O relacionamento Item x Despesa não foi efetuado.", vbExclamation)
                                        supVoltaCampo(Me.trgItemDespesa)
                                        Exit Sub
                                    End If
                                End If

                            End If

                        End If


                    ' The expense screen checks totals through funVerificaTotalEstimado and
                    ' funVerificaTotalQuantidade with enuDiferente. Nothing happens here when the
                    ' grid has no rows.
                    Case enuTela.enuDespesa
                        If Me.trgItemDespesa.Rows > 0 Then

                            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao Then

                                If Not funVerificaTotalEstimado(enuTipo.enuDiferente) Then
                                    SulLib.supSMsgBox("A somatória dos valores informados para as despesas é diferente do valor total do item." & vbCrLf &
                                                      "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                    ' The grid's Tag is cleared before focus returns to it. Focus
                                    ' moves only if the grid is visible, because supVoltaCampo
                                    ' targets that control.
                                    Me.trgItemDespesa.Tag = ""
                                    If Me.trgItemDespesa.Visible Then
                                        supVoltaCampo(Me.trgItemDespesa)
                                    End If
                                    Exit Sub
                                End If

                                If Not funVerificaTotalQuantidade(enuTipo.enuDiferente) Then
                                    SulLib.supSMsgBox("A somatória da quantidade informada para as despesas é diferente da quantidade do item." & vbCrLf &
                                                      "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                    Me.trgItemDespesa.Tag = ""
                                    If Me.trgItemDespesa.Visible Then
                                        supVoltaCampo(Me.trgItemDespesa)
                                    End If
                                    Exit Sub
                                End If

                                Call subGravaDados(True)

                            Else

                                Dim obj As New clsPARAMETRO_VINCULO_DESPESA
                                obj.CarregaParametrosObrigatoriedadeDespesa(glfIProcesso, enuFuncTipoAnexo.Edital)
                                ' For a Processo, checking and saving the expense rows both depend
                                ' on this parameter. When it is False, no subGravaDados call is
                                ' made on this screen.
                                If obj.executaValidacaoRateioDespesaEntreItens Then


                                    If Not funVerificaTotalEstimado(enuTipo.enuDiferente) Then
                                        SulLib.supSMsgBox("A somatória dos valores informados para as despesas é diferente do valor total do item." & vbCrLf &
                                                          "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                        Me.trgItemDespesa.Tag = ""
                                        If Me.trgItemDespesa.Visible Then
                                            supVoltaCampo(Me.trgItemDespesa)
                                        End If
                                        Exit Sub
                                    End If

                                    If Not funVerificaTotalQuantidade(enuTipo.enuDiferente) Then
                                        SulLib.supSMsgBox("A somatória da quantidade informada para as despesas é diferente da quantidade do item." & vbCrLf &
                                                          "Ajuste os valores de rateio entre as despesas conforme o valor de cotação do item.", vbExclamation)
                                        Me.trgItemDespesa.Tag = ""
                                        If Me.trgItemDespesa.Visible Then
                                            supVoltaCampo(Me.trgItemDespesa)
                                        End If
                                        Exit Sub
                                    End If

                                    Call subGravaDados(True)

                                End If
                            End If
                        End If

                    ' On the plain item screen, a filled item is validated first and then the user
                    ' is asked whether to save it. Answering No still continues to the lot checks
                    ' and closes the form.
                    Case enuTela.enuItens

                        'Chamado: 17126 - inclusao de validacao de campos preenchidos
                        cdoItens = True
                        If Me.mskLote.Text <> String.Empty And Val(Me.msknrItem.Text) > 0 And Val(Me.mskcdProduto.Text) > 0 Then
                            cdoItens = funEfetuaValidacoesTela()
                        End If


                        If Not cdoItens Then
                            Exit Sub
                        End If

                        If Me.mskLote.Text <> String.Empty And Val(Me.msknrItem.Text) > 0 And Val(Me.mskcdProduto.Text) > 0 Then
                            If SulLib.supFMsgBox("Existem dados que não foram salvos, Deseja salvar antes de sair da digitação de itens?", vbQuestion + vbYesNo) = vbYes Then
                                Call subGravaDados(True)
                            End If
                        End If

                End Select

                ' The lots are checked on every screen type after the item-level checks.
                ' glfDigitacaoLotes is re-initialised with the state and glfLote so it works on
                ' the current lot data.
                cdoLote = True

                glfDigitacaoLotes.Inicializa(glbPrefeitura.sgUF, , , , glfLote)

                If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then

                    ' A Processo with cdTipoProcesso 2 and cdTipoModalidade 0 uses the
                    ' ValidaDigitacaoLotesZero variant; every other record uses
                    ' ValidaDigitacaoLotes.
                    If glfIProcesso.cdTipoProcesso = 2 And glfIProcesso.cdTipoModalidade = 0 Then
                        cdoLote = glfDigitacaoLotes.ValidaDigitacaoLotesZero
                    Else
                        cdoLote = glfDigitacaoLotes.ValidaDigitacaoLotes()
                    End If

                Else
                    cdoLote = glfDigitacaoLotes.ValidaDigitacaoLotes()
                End If

                ' A failed lot check shows the message prepared by glfDigitacaoLotes and returns
                ' focus to the lot field.
                If Not cdoLote Then
                    SulLib.supSMsgBox(glfDigitacaoLotes.Mensagem, vbExclamation)
                    Call supVoltaCampo(mskLote)
                    Exit Sub
                End If

                ' The module-level checks run in this order: zero quote, TCE-RS fields, then
                ' TCE-MG fields. Each shows its own messages and returns False to stop the commit.
                If Not modLCItens.fugVerificaValorCotacaoZero(glfDigItem, glfIProcesso.dtAnoProcesso, glfIProcesso.TipoIProcesso) Then
                    Exit Sub
                End If


                If Not modLCItens.fugVerificaCamposItensTCERS(glfDigItem, glfIProcesso.tpCompra, glfIProcesso.EhConcessao) Then
                    Exit Sub
                End If
                If Not modLCItens.fugVerificaCamposItensTceMg(glfDigItem, glfIProcesso.tpCompra, glfIProcesso.EhConcessao, glfIProcesso.TipoIProcesso) Then
                    Exit Sub
                End If

                ' The items are sorted by lot and item number before they are handed over, so
                ' ProcessoItens receives them in that order.
                glfDigItem.OrderBy("lote, nritem")

                glfIProcesso.ProcessoItens.ItemObjeto = glfDigItem
                glfIProcesso.ProcessoItens.Lote = glfLote
                glfIProcesso.ProcessoItens.TipoObraServico = Me.glfITEMOBJETO_TIPO_OBRA_SERVICO
                glfIProcesso.ProcessoItens.RateioLotesExclusivos = glfListaRateioLoteExclusivo

                ' The same edited expense collection goes to ItemDespesa for process-expense
                ' records and to ItemContaExtra for every other TipoDespesa.
                If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoDespesa Then
                    glfIProcesso.ProcessoItens.ItemDespesa = glfDigItemDespesa
                Else
                    glfIProcesso.ProcessoItens.ItemContaExtra = glfDigItemDespesa
                End If

                VBLibrary.VB6Methods.Unload6(Me)

        End Select

sbbButtonBar_OutrosEventos_Exit:

        Exit Sub

sbbButtonBar_OutrosEventos_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume sbbButtonBar_OutrosEventos_Exit

    End Sub

    ''' <summary>
    ''' Makes sure the Audesp tab is at least 1695 tall and calls subPosicionarTela to re-lay out
    ''' the form only when the height actually changes.
    ''' </summary>
    Private Sub chamaTabAudesp(Optional ByVal parSetFocus As Boolean = True)

        On Error GoTo chamaTabAudesp_Error

        If tabAudesp.Height < 1695 Then
            tabAudesp.Height = 1695
            Call subPosicionarTela
        End If

chamaTabAudesp_Exit:

        Exit Sub

chamaTabAudesp_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume chamaTabAudesp_Exit

    End Sub

    ''' <summary>
    ''' Clicking any page of the Audesp tab enlarges it through chamaTabAudesp.
    ''' </summary>
    Private Sub tabAudesp_Click(ByRef PreviousTab As Short) Handles tabAudesp.Click

        On Error GoTo tabAudesp_Click_Error

        Call chamaTabAudesp()

tabAudesp_Click_Exit:

        Exit Sub

tabAudesp_Click_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume tabAudesp_Click_Exit
    End Sub

    ''' <summary>
    ''' Keeps parent and child checks consistent in the obra/serviço type tree; the "Root" node is
    ''' ignored. Checking a node always checks its parent. Unchecking a leaf leaves the parent
    ''' checked only while a sibling is still checked. Unchecking a parent clears all of its
    ''' children.
    ''' </summary>
    Private Sub treeTipoObra_NodeCheck(Node As VBLibrary.VB6Node) Handles treeTipoObra.NodeCheck

        On Error GoTo treeTipoObra_NodeCheck_Error

        If Node.Key = "Root" Then Exit Sub

        If Not Node.Checked Then

            If Node.Children = 0 Then
                Dim Exist As Boolean = False
                ' Scans the sibling range by index. For example, a parent with children A and B:
                ' unchecking A while B is checked keeps the parent checked, and then unchecking B
                ' clears it.
                For i = Node.FirstSibling.Index To Node.LastSibling.Index
                    If treeTipoObra.Nodes(i).Checked Then
                        Exist = True
                        Exit For
                    End If
                Next
                Node.Parent.Checked = Exist
            Else
                ' Clears the node's children by walking the indexes right after the node, so the
                ' loop depends on the children occupying the Children count of consecutive
                ' indexes.
                For i = Node.Index + 1 To Node.Children + Node.Index
                    treeTipoObra.Nodes(i).Checked = False
                Next
            End If

        Else
            Node.Parent.Checked = True
        End If


treeTipoObra_NodeCheck_Exit:

        Exit Sub

treeTipoObra_NodeCheck_Error:

        SulLib.supSMsgBox(SulLib.supRetornaErroTraduzido(Err), vbCritical)
        Resume treeTipoObra_NodeCheck_Exit
    End Sub

End Class

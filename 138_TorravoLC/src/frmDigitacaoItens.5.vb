' Checks and adjusts how an item's execution type (quantity or fixed value) fits the split of that
' item across expenses, held row by row in glfCloneItemDespesa. The two totals functions sum the
' split's quantities or estimated values and compare the sum with the item's quantity, or with
' quantity × quotation value. That reference comes from the text boxes on the item screens, or
' from the glfDigItem row selected in trgItens on the expense screen. subValidaTipoExecucao
' rejects fixed-value choices under several product and process rules; otherwise it asks for
' confirmation, zeroes the split, resizes the quotation mask and rebuilds the grids. Smaller
' helpers read lot data from glfLote and enable view buttons.
Imports SUControls
Imports SULibrary
Imports [AS].Comum


Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    ' Funcao....: funVerificaTotalQuantidade
    '             Soma as Quantidades dos Itens de Despesa e compara com o seu respectivo Item
    ' Parametros: parTipo: 1 - Enumera
    Private Function funVerificaTotalQuantidade(ByVal parTIPO As enuTipo) As Boolean

        ' rTotal starts at the Decimal default of 0 and gathers each breakdown row's qtdeItem.
        Dim rTotal As Decimal
        Dim rParametro As Decimal
        Dim rdrQuantidade As Decimal

        ' Defaults to True, so an unchecked mode, an empty breakdown, a missing row selection or a
        ' caught error all report the totals as acceptable.
        funVerificaTotalQuantidade = True

        Try
            If optQuantidade.Value = True And glfCloneItemDespesa.Count > 0 Then
                ' The clone's cursor is rewound before summing, and the loop leaves it at EOF, so
                ' later code that reads the clone must reposition it.
                glfCloneItemDespesa.MoveFirst()
                While Not glfCloneItemDespesa.EOF
                    rdrQuantidade = glfCloneItemDespesa.FieldByName("qtdeItem").AsCurrency
                    rTotal = rTotal + rdrQuantidade
                    glfCloneItemDespesa.MoveNext()
                End While

                Select Case glfTipoTela
                    Case enuTela.enuItens, enuTela.enuItensXDespesa
                        ' A blank box is written back as "0" so CDec can convert it; this changes
                        ' the visible field.
                        If txtqtItemObjeto.Text = "" Then txtqtItemObjeto.Text = "0"
                        rParametro = CDec(txtqtItemObjeto.Text)
                    Case enuTela.enuDespesa
                        ' With no selected item row there is nothing to compare against, so the
                        ' function leaves with its default True.
                        If trgItens.RowIndex > -1 Then
                            ' Positions glfDigItem on the selected grid row; this relies on grid
                            ' row numbers matching the dataset's index.
                            glfDigItem.Index = trgItens.RowIndex
                            rParametro = glfDigItem.FieldByName("qtItemObjeto").AsCurrency
                        Else
                            Exit Function
                        End If
                End Select
                ' Example: breakdown rows 3 and 2 give 5. With an item quantity of 4 both modes
                ' return False; with 5 both return True; with 6 enuMaior returns True and
                ' enuDiferente returns False.
                Select Case parTIPO
                    Case enuTipo.enuMaior
                        If rTotal > rParametro Then
                            funVerificaTotalQuantidade = False
                        End If
                    Case enuTipo.enuDiferente
                        If rTotal <> rParametro Then
                            funVerificaTotalQuantidade = False
                        End If
                End Select
            End If
        Catch ex As Exception
            ' After the error message the function returns whatever value it held at that point,
            ' normally True.
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Function

    ' Funcao....: funVerificaTotalEstimado
    '             Soma os Valores estimados dos Itens de Despesa e compara com o seu respectivo Item
    ' Parametros: parTipo: 1 - Enumera
    Private Function funVerificaTotalEstimado(ByVal parTIPO As enuTipo) As Boolean

        Dim rTotal As Decimal
        Dim rParametro As Decimal
        Dim rdrValorEstimado As Decimal

        Try
            ' Set before any step that can raise, so a caught error still leaves True.
            funVerificaTotalEstimado = True

            ' Applies only in fixed-value mode, where the breakdown carries VL_ESTIMADO amounts
            ' instead of quantities.
            If optValorFixo.Value = True And glfCloneItemDespesa.Count > 0 Then
                glfCloneItemDespesa.MoveFirst()
                While Not glfCloneItemDespesa.EOF
                    rdrValorEstimado = glfCloneItemDespesa.FieldByName("VL_ESTIMADO").AsCurrency
                    rTotal = rTotal + rdrValorEstimado
                    glfCloneItemDespesa.MoveNext()
                End While

                Select Case glfTipoTela
                    Case enuTela.enuItens, enuTela.enuItensXDespesa
                        ' IIf returns the Integer 0 for a blank box, and assigning it to Text
                        ' stores "0".
                        txtqtItemObjeto.Text = IIf(txtqtItemObjeto.Text = "", 0, txtqtItemObjeto.Text)
                        ' The item total is quantity × quotation; for example 2 × 150.50 = 301.00,
                        ' which breakdown values of 200.00 and 101.00 match exactly.
                        rParametro = CDec(txtqtItemObjeto.Text) * CDec(txtvlCotacaoItem.Text)
                    Case enuTela.enuDespesa
                        If trgItens.RowIndex > -1 Then
                            glfDigItem.Index = trgItens.RowIndex
                            ' On the expense screen the same product is taken from the selected
                            ' glfDigItem row.
                            rParametro = glfDigItem.FieldByName("qtItemObjeto").AsCurrency * glfDigItem.FieldByName("vlCotacaoItem").AsCurrency
                        Else
                            Exit Function
                        End If
                End Select
                ' Uses the same comparison rules as the quantity check, applied to money amounts.
                Select Case parTIPO
                    Case enuTipo.enuMaior
                        If rTotal > rParametro Then
                            funVerificaTotalEstimado = False
                        End If
                    Case enuTipo.enuDiferente
                        If rTotal <> rParametro Then
                            funVerificaTotalEstimado = False
                        End If
                End Select
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try

    End Function

    ''' <summary>
    ''' Finds the lot by number in glfLote and returns its nmLote, or "" when no lot matches; after
    ''' a caught error it returns Nothing, the String default.
    ''' </summary>
    Private Function funAtualizaDescricaoLote(ByVal nrLote As Integer) As String

        Try
            ' The filter is built from the number, so lot 3 searches "Lote = 3"; a successful
            ' locate also moves glfLote's current record.
            If glfLote.LocateWhere("Lote = " & nrLote, True) Then
                Return glfLote.FieldByName("nmLote").AsString
            Else
                Return ""
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Function

    ''' <summary>
    ''' Returns the lot's LOTE_EXCLUSIVO_ME_EPP text, falling back to "N" when the lot is not found;
    ''' errors go to ExibeException and the result is Nothing.
    ''' </summary>
    Private Function funAtualizaLoteExclusivoMeEpp(ByVal nrLote As Integer) As String

        Try
            If glfLote.LocateWhere("Lote = " & nrLote, True) Then
                Return glfLote.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString
            Else
                Return "N"
            End If
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Returns the lot's vlLimiteLote, or 0 when the limit box is hidden (no lookup is done then)
    ''' or the lot is not found.
    ''' </summary>
    Private Function funAtualizaLimiteLote(ByVal nrLote As Integer) As Decimal

        Try
            If txtLimiteLote.Visible = False Then
                Return 0.0@
            End If
            If glfLote.LocateWhere("Lote = " & nrLote, True) Then
                Return glfLote.FieldByName("vlLimiteLote").AsCurrency
            Else
                Return 0.0@
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Function

    ''' <summary>
    ''' Clears the expense breakdown after an optional confirmation and, on the expense screen,
    ''' stores the selected execution type on the current item row.
    ''' </summary>
    Private Sub subZeraValorEstimadoQuantidade(Optional ByVal parSituacao As Boolean = False)

        Try
            ' False means ask first; a confirmation turns it True so the clearing below runs.
            ' Callers that pass True skip the prompt.
            If Not parSituacao Then
                ' When the prompt returns 7, the sub leaves with nothing changed.
                If supFMsgBox("Deseja Limpar as Quantidades e Valores Estimado que foram relacionados a despesa deste Lote/Item?", 292) = 7 Then
                    Exit Sub
                Else
                    parSituacao = True
                End If
            End If

            ' Writes CODIGO_TIPO_EXECUCAO on whatever row glfDigItem is positioned at, so the
            ' caller must have set its Index first.
            If glfTipoTela = enuTela.enuDespesa Then
                If optValorFixo.Value = True Then
                    glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").Value = enuTipoExecucao.enuValorFixo
                Else
                    glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").Value = enuTipoExecucao.enuQuantidade
                End If
            End If

            If parSituacao Then
                glfCloneItemDespesa.MoveFirst()

                While Not glfCloneItemDespesa.EOF
                    glfCloneItemDespesa.FieldByName("qtdeItem").AsCurrency = 0

                    ' Estimated values are cleared only for the tdpProcessoDespesa kind of
                    ' process; other kinds keep VL_ESTIMADO while quantities go to 0.
                    If CType(glfIProcesso.ProcessoDespesas.TipoDespesa, enuTipoDespesaProcesso) = enuTipoDespesaProcesso.tdpProcessoDespesa Then
                        glfCloneItemDespesa.FieldByName("VL_ESTIMADO").AsCurrency = 0.0@
                    End If

                    glfCloneItemDespesa.MoveNext()

                End While
                ' Resets the grid's row count and redraws it so the zeroed values show.
                trgItemDespesa.Rows = glfCloneItemDespesa.Count
                trgItemDespesa.Refresh()
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Sub

    ' Funcao....: subValidaTipoExecucao
    '             Verifica se existe mudanca de tipo de execucao
    Private Sub subValidaTipoExecucao(Optional ByVal parCampo As Object = Nothing)

        ' Both stay 0 unless the screen case below fills them; on the enuItens screen no case
        ' matches, so the zero-quotation rule below applies there unless the process is
        ' adjudicated.
        Dim rdrValorCotacao As Decimal, rdrQuantidadeItem As Decimal

        Try
            ' With either option hidden there is no choice to validate.
            If optQuantidade.Visible = False Or optValorFixo.Visible = False Then Exit Sub

            ' Assigning the number 0 stores "0", keeping later CDec and Decimal conversions from
            ' failing on blank text.
            If txtvlCotacaoItem.Text = "" Then txtvlCotacaoItem.Text = 0
            If txtqtItemObjeto.Text = "" Then txtqtItemObjeto.Text = 0

            ' Verifica qual tela esta ativa
            Select Case glfTipoTela
                Case enuTela.enuItensXDespesa
                    rdrValorCotacao = CDec(txtvlCotacaoItem.Text)
                    rdrQuantidadeItem = CDec(txtqtItemObjeto.Text)
                Case enuTela.enuDespesa
                    If trgItens.RowIndex > -1 Then
                        glfDigItem.Index = trgItens.RowIndex
                        ' An item row with nrItem 0 or less is not validated.
                        If glfDigItem.FieldByName("nrItem").AsInteger > 0 Then
                            rdrValorCotacao = glfDigItem.FieldByName("vlCotacaoItem").AsCurrency
                            rdrQuantidadeItem = glfDigItem.FieldByName("qtItemObjeto").AsCurrency
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
            End Select

            ' Marks the option state with "#" before the checks; the rejection and confirmation
            ' branches below call subOptionTag() without an argument afterwards.
            subOptionTag("#")

            'Mensagem nao disponivel para esta situacao em ordem de n. 260
            If (glfTipoProduto = enuTipoProduto.enuMaterialConsumo Or glfTipoProduto = enuTipoProduto.enuBensPatrimoniais) And optValorFixo.Value Then
                supSMsgBox("Seleção não permitida." & vbNewLine & vbNewLine & _
                            "O Tipo de Execução Valor Fixo não se aplica a produtos referentes a Material de Consumo e Bens Patrimoniais." & vbNewLine & vbNewLine & _
                            "Para este caso utilize o Tipo de Execução Quantidade para o referido item/produto.", vbExclamation)

                ' Each rejection reverts to quantity mode, applies the 4-decimal quotation mask,
                ' rebuilds the grids, clears the grid tags and, on the item screen, returns focus
                ' to the field the user must fix.
                optValorFixo.Value = False
                optQuantidade.Value = True
                Call AjustaMascaraCampoVlCotacaoItem(True)
                subMontaGrid()
                subOptionTag()

                trgItens.Tag = ""
                trgItemDespesa.Tag = ""
                If glfTipoTela = enuTela.enuItens Then supVoltaCampo(txtvlCotacaoItem)
                Exit Sub
            ElseIf rdrValorCotacao = 0 And optValorFixo.Value = True AndAlso Not glfIProcesso.ProcessoAdjudicado Then
                supSMsgBox("Seleção não permitida." & vbNewLine & vbNewLine & _
                            "O Tipo de Execução Valor Fixo não se aplica a item/produto com valor de cotação igual a zero." & vbNewLine & vbNewLine & _
                            "Informe o valor de cotação do item para que seja possível realizar o rateio do valor de cotação entre as despesas." & vbNewLine & vbNewLine & _
                            "Se não houver valor de cotação, utilize o Tipo de Execução Quantidade para o referido item/produto.", vbExclamation)
                optValorFixo.Value = False
                optQuantidade.Value = True
                Call AjustaMascaraCampoVlCotacaoItem(True)
                subMontaGrid()
                subOptionTag()

                trgItens.Tag = ""
                trgItemDespesa.Tag = ""
                If glfTipoTela = enuTela.enuItens Then supVoltaCampo(txtvlCotacaoItem)
                Exit Sub
            ElseIf glfTipoProduto = enuTipoProduto.enuObrasServicos And rdrQuantidadeItem <> 1 And optValorFixo.Value = True Then
                supSMsgBox("Seleção não permitida." & vbNewLine & vbNewLine & _
                            "O Tipo de Execução Valor Fixo não se aplica a produtos de Obras e Serviços que tenham quantidade diferente de 1." & vbNewLine & vbNewLine & _
                            "Se o quantitativo for diferente de 1, utilize o Tipo de Execução Quantidade para o referido item/produto.", vbExclamation)
                optValorFixo.Value = False
                optQuantidade.Value = True
                Call AjustaMascaraCampoVlCotacaoItem(True)
                subMontaGrid()
                subOptionTag()
                trgItens.Tag = ""
                trgItemDespesa.Tag = ""
                If glfTipoTela = enuTela.enuItens Then supVoltaCampo(txtqtItemObjeto)
                Exit Sub
                'Não permite definição de tipo valor fixo em naturezas do tipo chamamento público/credenciamento
            ElseIf (CType(glfIProcesso.TipoCredenciamento, enuTipoCredenciamento) = enuTipoCredenciamento.credenciamento _
                             Or CType(glfIProcesso.TipoCredenciamento, enuTipoCredenciamento) = enuTipoCredenciamento.pesquisa_mercado_credenciamento _
                             Or clsTipoProcessoService.IsChamamentoPublicoCredenciamento(glfIProcesso.cdTipoProcesso, glfIProcesso.cdTipoModalidade)) _
                AndAlso (enuTipoProduto.enuObrasServicos = glfTipoProduto And 1 = rdrQuantidadeItem And optValorFixo.Value = True) Then

                ' The same rejection gets one of two messages, depending on whether the process
                ' itself is chamamento público/credenciamento or only its TipoCredenciamento is.
                If clsTipoProcessoService.IsChamamentoPublicoCredenciamento(glfIProcesso.cdTipoProcesso, glfIProcesso.cdTipoModalidade) Then
                    supSMsgBox("Seleção não permitida." & vbNewLine & vbNewLine &
                               "Para processos de Chamamento Público/Credenciamento, não será permitido a utilização do tipo de execução por valor fixo.", vbExclamation)
                Else
                    supSMsgBox("Seleção não permitida." & vbNewLine & vbNewLine &
                               "Para processos cuja Natureza da Inexigibilidade é do tipo Chamamento Público/Credenciamento, não será permitido a utilização do tipo de execução por valor fixo.", vbExclamation)
                End If

                optValorFixo.Value = False
                optQuantidade.Value = True
                Call AjustaMascaraCampoVlCotacaoItem(True)
                subMontaGrid()
                subOptionTag()
                trgItens.Tag = ""
                trgItemDespesa.Tag = ""
                If glfTipoTela = enuTela.enuItens Then supVoltaCampo(txtqtItemObjeto)
                Exit Sub
            End If

            ' Passing any parCampo skips both confirmation branches, so only the rejection rules
            ' run.
            If optQuantidade.Value = True And parCampo Is Nothing Then
                If supFMsgBox("A alteração do Tipo de Execução do item/produto está relacionada ao rateio das quantidades/valores informadas entre as despesas." & vbNewLine & vbNewLine & _
                              "A alteração do Tipo de Execução irá desconsiderar estas informações e solicitar um novo rateio pelo Tipo de Execução selecionado." & vbNewLine & vbNewLine & _
                              "Deseja continuar?", vbQuestion + vbYesNo + vbDefaultButton2) = vbYes Then

                    ' The breakdown is cleared without a second prompt, and the mask goes back to
                    ' 4 decimals for quantities.
                    Call subZeraValorEstimadoQuantidade(True)
                    AjustaMascaraCampoVlCotacaoItem(True)

                    ' The grids carry the "#" tag only while subMontaGrid rebuilds them.
                    trgItens.Tag = "#"
                    trgItemDespesa.Tag = "#"
                    subMontaGrid()
                    trgItens.Tag = ""
                    trgItemDespesa.Tag = ""
                    ' Set only when a switch to quantity mode is confirmed.
                    glfExcluiRelacionamentoMEEPP = True

                Else
                    ' Declining restores the fixed-value option.
                    optValorFixo.Value = True
                End If
                subOptionTag()
                Exit Sub
            ElseIf optValorFixo.Value = True And parCampo Is Nothing Then
                ' Once the process has a commercial proposal, fixed value cannot be chosen and the
                ' option returns to quantity.
                If glfIProcesso.PossuiProposta Then
                    supSMsgBox("Processo já possui Proposta Comercial, não é mais permitido alterar o Tipo de Execução dos itens.", vbExclamation)
                    optQuantidade.Value = True
                Else
                    If supFMsgBox("A alteração do Tipo de Execução do item/produto está relacionada ao rateio das quantidades/valores informadas entre as despesas." & vbNewLine & vbNewLine & _
                                  "A alteração do Tipo de Execução irá desconsiderar estas informações e solicitar um novo rateio pelo Tipo de Execução selecionado." & vbNewLine & vbNewLine & _
                                  "Deseja continuar?", vbQuestion + vbYesNo + vbDefaultButton2) = vbYes Then

                        Call subZeraValorEstimadoQuantidade(True)

                        Dim strMsgAlert As String = String.Empty

                        ' Verifica qual tela esta ativa
                        If glfTipoTela = enuTela.enuItensXDespesa Then
                            ' The decimal adjustment needs a quotation value in the box.
                            If optValorFixo.Value And Not txtvlCotacaoItem.Text = String.Empty Then

                                ' muda a quantidade de casas decimais do valor de cotação, caso a quantidade seja maior que 1
                                If clsItemValorFixoCasasDecimais.AlteraCasasDecimaisItemValorFixo(txtvlCotacaoItem.Text,
                                                                                           CInt(mskLote.Text),
                                                                                           CInt(msknrItem.Text),
                                                                                           msknrItem.Description,
                                                                                           strMsgAlert) Then
                                    ' Shows strMsgAlert as it stands after the adjustment call,
                                    ' and only when that call returns True.
                                    supSMsgBox(strMsgAlert, vbInformation)
                                End If
                            End If
                        ElseIf glfTipoTela = enuTela.enuDespesa Then
                            ' Without a selected row the breakdown stays cleared, but the mask and
                            ' grids are not updated.
                            If trgItens.RowIndex <= -1 Then
                                Exit Sub
                            End If

                            glfDigItem.Index = trgItens.RowIndex

                            If optValorFixo.Value And glfDigItem.FieldByName("vlCotacaoItem").AsCurrency > 0 Then

                                ' muda a quantidade de casas decimais do valor de cotação, caso a quantidade seja maior que 1
                                If clsItemValorFixoCasasDecimais.AlteraCasasDecimaisItemValorFixo(glfDigItem.FieldByName("vlCotacaoItem").AsCurrency,
                                                                                           glfDigItem.FieldByName("Lote").AsInteger,
                                                                                           glfDigItem.FieldByName("nrItem").AsInteger,
                                                                                           glfDigItem.FieldByName("daMaterial").AsString,
                                                                                           strMsgAlert) Then
                                    supSMsgBox(strMsgAlert, vbInformation)
                                    ' Redraws the item row because its quotation value may have
                                    ' changed.
                                    trgItens.RefreshRow = trgItens.RowIndex
                                End If
                            End If
                        End If

                        ' Fixed-value mode uses a 2-decimal quotation mask.
                        AjustaMascaraCampoVlCotacaoItem(False)

                        trgItens.Tag = "#"
                        trgItemDespesa.Tag = "#"
                        subMontaGrid()
                        trgItens.Tag = ""
                        trgItemDespesa.Tag = ""
                    Else
                        ' Declining keeps quantity mode with its 4-decimal mask.
                        optQuantidade.Value = True
                        Call AjustaMascaraCampoVlCotacaoItem(True)
                    End If
                End If
                subOptionTag()
                Exit Sub
            End If

            ' Reached only when parCampo was supplied and no rejection rule fired.
            subOptionTag()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the quotation box between 4 decimals (quantity mode) and 2 decimals (fixed value),
    ''' reformatting the current value to match.
    ''' </summary>
    Private Sub AjustaMascaraCampoVlCotacaoItem(ByVal pPorQuantidade As Boolean)
        Dim vDecimal As Decimal
        Dim pMascaraQtd As New clsMascaraQtdeMaterial

        ' Implicit String-to-Decimal conversion using the current culture; blank or invalid text
        ' raises here, and this sub has no handler, so the caller's Try catches it.
        vDecimal = txtvlCotacaoItem.Text

        If pPorQuantidade Then
            ' For example, 12.3456 stays "12.3456" here, while the 2-decimal branch turns it into
            ' "12.35" and a later switch back gives "12.3500".
            pMascaraQtd.NrCasasDecimais = 4
            txtvlCotacaoItem.Mask = pMascaraQtd.Mascara(enuTipoMascara.enuTodos)
            'N. 131 - erro no valor gravado da cotação dos itens...
            txtvlCotacaoItem.Text = vDecimal.ToString("F4")
        Else
            pMascaraQtd.NrCasasDecimais = 2
            txtvlCotacaoItem.Mask = pMascaraQtd.Mascara(enuTipoMascara.enuTodos)
            'N. 131 - erro no valor gravado da cotação dos itens...
            txtvlCotacaoItem.Text = vDecimal.ToString("F2")
        End If
    End Sub

    ''' <summary>
    ''' Enables all three view buttons, then disables those outside the current mode: button 1 is
    ''' for items, 2 for item × expense and 3 for expense, and the combined modes keep two enabled.
    ''' An unlisted mode leaves all three enabled.
    ''' </summary>
    Private Sub subVisualizacaoDefault()

        Try
            fbnVisualiza1.Enabled = True
            fbnVisualiza2.Enabled = True
            fbnVisualiza3.Enabled = True

            Select Case glfTipoVisualizacao
                Case enuTipoVisualizacao.enuVisItens
                    fbnVisualiza2.Enabled = False
                    fbnVisualiza3.Enabled = False
                Case enuTipoVisualizacao.enuVisItemXDespesa
                    fbnVisualiza1.Enabled = False
                    fbnVisualiza3.Enabled = False
                Case enuTipoVisualizacao.enuVisDespesa
                    fbnVisualiza1.Enabled = False
                    fbnVisualiza2.Enabled = False
                Case enuTipoVisualizacao.enuVisItens_ItemXDespesa
                    fbnVisualiza3.Enabled = False
                Case enuTipoVisualizacao.enuVisItens_Despesa
                    fbnVisualiza2.Enabled = False
                Case enuTipoVisualizacao.enuVisItemXDespesa_Despesa
                    fbnVisualiza1.Enabled = False
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try
    End Sub


End Class

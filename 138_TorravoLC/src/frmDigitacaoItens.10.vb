' Handles the enter, leave and lookup-button events for the item-entry form's product, lot,
' item-number and works-location fields. Each leave handler first calls supValidaCampo and stops
' when it returns False. It then checks the typed value against shared form state such as glfLote,
' glfDigItem, glfIProcesso and glfcdProdutoAnterior, and either fills the dependent fields or
' returns focus with supVoltaCampo. Lookup buttons load a container, set the glb* consultation
' globals, open supConsultaTabelaContainer and read the choice back from glbItemSelect. An
' accepted value moves focus on by sending a TAB key.
Imports SULibrary
Imports SULibrary.modSULIB
Imports [AS].GridPaginada.clsGridPaginada
Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports VBLibrary

Partial Public Class frmDigitacaoItens
  Inherits SUControls.SUForm

  ''' <summary>
  ''' Validates the product code when focus leaves it, then fills the description, unit and stock
  ''' balance for the chosen product.
  ''' </summary>
  Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave
    Try
      If Not supValidaCampo(mskcdProduto) Then Exit Sub

      ' ActiveControl6 is the control receiving focus. If it is fbnCadastroProduto, fbnConsumo,
      ' fbnMaterialBens or fbnMaterialObras, the code, description and balance are cleared and no
      ' validation runs.
      If ActiveControl6.hWnd = fbnCadastroProduto.hWnd Or
         ActiveControl6.hWnd = fbnConsumo.hWnd Or
         ActiveControl6.hWnd = fbnMaterialBens.hWnd Or
         ActiveControl6.hWnd = fbnMaterialObras.hWnd Then
        mskcdProduto.Text = Nothing
        lbldsProduto.Caption = Nothing
        msksldQuantidade.Text = ""
        Exit Sub
      End If

      ' Moving to a view button or the button bar keeps the typed code without validating it.
      If ActiveControl6.hWnd = fbnVisualiza1.hWnd Or
         ActiveControl6.hWnd = fbnVisualiza2.hWnd Or
         ActiveControl6.hWnd = fbnVisualiza3.hWnd Or
         ActiveControl6.hWnd = sbbButtonBar.hWnd Then
        Exit Sub
      End If

      Dim llp_nrItem As Integer = 0
      ' A nonzero glfcdProdutoAnterior means the field held a product before. For example, if it
      ' was 1500 and 1500 is typed again, the checks are skipped and funValidaProduto runs. If
      ' 1600 is typed, funVerificaItemProduto must allow the change or focus returns to the field.
      If glfcdProdutoAnterior > 0 Then
        If glfcdProdutoAnterior = Val(mskcdProduto.Text) Then
        Else
          If Not funVerificaItemProduto() Then
            supSMsgBox("Atenção! Não é possível alterar um Produto já digitado." & vbCr &
                       "Volte para o campo Número do Item e clique no botão excluir." & vbCr &
                       "Localizado ao lado deste mesmo campo.", 48)
            supVoltaCampo(mskcdProduto)
            Exit Sub
          Else
            ' When funVerificaProdutoLote returns True, the number it leaves in llp_nrItem goes
            ' into the item-number field. Focus is then sent there with a TAB and the product is
            ' not validated.
            If funVerificaProdutoLote(llp_nrItem) Then
              msknrItem.Text = llp_nrItem
              supVoltaCampo(msknrItem)
              modRotinas.SendKeys("{TAB}", False)
              Exit Sub
            End If
          End If
        End If
      Else
        If funVerificaProdutoLote(llp_nrItem) Then
          msknrItem.Text = llp_nrItem
          supVoltaCampo(msknrItem)
          modRotinas.SendKeys("{TAB}", False)
          Exit Sub
        End If
      End If

      ' funValidaProduto fills glfdaMaterial and glfUM, which are read below. On failure the
      ' fields are cleared and glfcdProdutoAnterior is reset. DoEvents6 lets pending messages run
      ' before focus returns.
      If clsDigitacaoItensService.funValidaProduto(Val(mskcdProduto.Text), glfdaMaterial, glfUM, glfTipoProduto, glfIProcesso.tpCompra, 1) = False Then
        mskcdProduto.Text = Nothing
        lbldsProduto.Caption = Nothing
        msksldQuantidade.Text = ""
        VB6Methods.DoEvents6()
        supVoltaCampo(mskcdProduto)
        glfcdProdutoAnterior = 0
        Exit Sub
      End If

      lbldsProduto.Caption = glfdaMaterial
      txtdaUnidadeProduto.Text = glfUM

      ' The balance is read for glfcdAlmoxarifado only while the quantity field is shown.
      If msksldQuantidade.Visible = True Then
        msksldQuantidade.Text = funRetornaSaldoMaterial(glfcdAlmoxarifado, Val(mskcdProduto.Text))
      End If

      ' Reset so the next leave treats the code as having no previous product.
      glfcdProdutoAnterior = 0
      subValidaTipoExecucao(mskcdProduto)
    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskDS_LATITUDE_Leave() Handles mskDS_LATITUDE.Leave
    Try
      If Not supValidaCampo(mskDS_LATITUDE) Then Exit Sub

      If glbPrefeitura.sgUF = "SP" Then
        ' Filling the field is enforced for a Processo, or for a Requisicao when the parameter
        ' inObrigaCamposObrasItensRequisicao is nonzero. If supCampoPreenchido returns False, the
        ' handler exits.
        If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Or
         (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao And
            Val(funLeParametro("inObrigaCamposObrasItensRequisicao")) = True) Then

          If supCampoPreenchido(mskDS_LATITUDE) = False Then Exit Sub
        End If

        If mskDS_LATITUDE.Text <> "" Then
          ' The text is converted implicitly for the comparison, and the bounds are inclusive. For
          ' example, "-95" is rejected and "-90" is accepted.
          If mskDS_LATITUDE.Text < -90 Or mskDS_LATITUDE.Text > 90 Then
            supSMsgBox("Informe um valor válido, entre -90 e 90.", 48)
            supVoltaCampo(mskDS_LATITUDE)
          End If
        End If
      End If

    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Calls chamaTabAudesp(True) whenever the works-location field gains focus.
  ''' </summary>
  Private Sub mskDS_LOCAL_OBRA_SERVICO_Enter() Handles mskDS_LOCAL_OBRA_SERVICO.Enter
    Try
      chamaTabAudesp(True)
    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskDS_LOCAL_OBRA_SERVICO_Leave() Handles mskDS_LOCAL_OBRA_SERVICO.Leave
    Try
      If Not supValidaCampo(mskDS_LOCAL_OBRA_SERVICO) Then Exit Sub

      ' And binds tighter than Or here. The check therefore applies to (SP and Processo) or to
      ' (Requisicao with the parameter set), and the second case holds for any UF.
      If glbPrefeitura.sgUF = "SP" And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Or
         (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao And
          Val(funLeParametro("inObrigaCamposObrasItensRequisicao")) = True) Then

        If supCampoPreenchido(mskDS_LOCAL_OBRA_SERVICO) = False Then Exit Sub
      End If
    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Longitude gets the same SP-only checks as latitude, with inclusive bounds of -180 and 180.
  ''' </summary>
  Private Sub mskDS_LONGITUDE_Leave() Handles mskDS_LONGITUDE.Leave
    Try
      If Not supValidaCampo(mskDS_LONGITUDE) Then Exit Sub


      If glbPrefeitura.sgUF = "SP" Then
        If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Or
          (glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao And
             Val(funLeParametro("inObrigaCamposObrasItensRequisicao")) = True) Then

          If supCampoPreenchido(mskDS_LONGITUDE) = False Then Exit Sub
        End If

        If mskDS_LONGITUDE.Text <> "" Then
          If mskDS_LONGITUDE.Text < -180 Or mskDS_LONGITUDE.Text > 180 Then
            supSMsgBox("Informe um valor válido, entre -180 e 180", 48)
            ' trgItemDespesa.Tag is "#" only while focus is sent back, then cleared.
            Me.trgItemDespesa.Tag = "#"
            supVoltaCampo(mskDS_LONGITUDE)
            Me.trgItemDespesa.Tag = ""
            Exit Sub
          End If
        End If
      End If

      ' On success the tag is left as "#" and focus moves to cmdObraServico on tab 1 of tabAudesp.
      Me.trgItemDespesa.Tag = "#"
      supVoltaCampoComSSTab(tabAudesp, cmdObraServico, 1)

    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  Private Sub mskDT_REFERENCIA_VALOR_ESTIMADO_Leave() Handles mskDT_REFERENCIA_VALOR_ESTIMADO.Leave
    Try
      If Not supValidaCampo(mskDT_REFERENCIA_VALOR_ESTIMADO) Then Exit Sub

      ' All checking is delegated, based on the municipality's UF and the purchase type.
      ValidaPreenchimentoDtRefenciaValorEstimado(glbPrefeitura.UF, glfIProcesso.tpCompra)
    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Opens a lot lookup over llp_clsContainerAux2, loaded from glfLote and ordered by nmLote, with
  ''' columns for number and description.
  ''' </summary>
  Private Sub mskLote_ButtonClick() Handles mskLote.ButtonClick
    Dim llp_clsContainerAux2 As New clsContainer

    Try
      If glfLote.Count <= 0 Then
        supSMsgBox("Não há lotes cadastrados.", 48)
        supVoltaCampo(mskLote)
      Else

        llp_clsContainerAux2.LoadFromContainer(glfLote, "", False)
        llp_clsContainerAux2.LoadFieldsFromContainer(glfLote)

        glbTituloConsulta = "Lote"
        glbNomeTabela = ""
        glbCampo = "Lote @NmLote"
        glbNomeColunas = "[Número] [Descrição]"
        glbTamanhoColunas = "7, 50"
        glbRetorno = "Lote"
        glbSQL = Nothing
        llp_clsContainerAux2.OrderBy("nmLote")
        supConsultaTabelaContainer(llp_clsContainerAux2, 0)
        llp_clsContainerAux2 = Nothing

        VB6Methods.DoEvents6()

        supVoltaCampo(mskLote)

        ' A nonempty glbItemSelect means a lot was picked. Its value from supRetiraRetorno is
        ' written, TAB moves focus on (which raises mskLote_Leave), and the selection is reset to
        ' Null6.
        If glbItemSelect <> "" Then
          mskLote.Text = supRetiraRetorno()
          modRotinas.SendKeys("{TAB}", False)
          glbItemSelect = VB6VariantMethods.Null6
        End If
      End If

    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Hides the floating menu frame when the lot field gains focus.
  ''' </summary>
  Private Sub mskLote_Enter() Handles mskLote.Enter
    Try
      If fraMenu.Visible = True Then fraMenu.Visible = False
    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Looks up the typed lot in glfLote. If it is found, its data is loaded; otherwise the number is
  ''' prepared as a new lot.
  ''' </summary>
  Private Sub mskLote_Leave() Handles mskLote.Leave
    Dim llp_clsContainerAux As New clsContainer

    Try
      If Not supValidaCampo(mskLote) Then Exit Sub

      llp_clsContainerAux.LoadFromContainer(glfLote, "", False)
      llp_clsContainerAux.LoadFieldsFromContainer(glfLote)

      ' An empty field gets the last row's Lote plus one, so a last lot of 3 gives 4.
      If mskLote.Text = "" Then
        llp_clsContainerAux.MoveLast()
        mskLote.Text = llp_clsContainerAux.FieldByName("Lote").AsInteger + 1
      End If

      ' For a found lot, the name, limit and exclusive flag are loaded after the fields are
      ' cleared. A stored "S" checks the box, any other stored value unchecks it, and an empty
      ' value falls back to the process suggestion.
      If llp_clsContainerAux.LocateWhere("Lote = " & Val(mskLote.Text), True) Then

        subLimpaCampos(True)

        mskLote.Text = llp_clsContainerAux.FieldByName("Lote").AsString
        txtNmLote.Text = llp_clsContainerAux.FieldByName("nmLote").AsString
        txtLimiteLote.Text = llp_clsContainerAux.FieldByName("vlLimiteLote").AsCurrency

        If llp_clsContainerAux.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString <> Nothing Then
          cbLoteExclusivoMeEpp.Checked = If(llp_clsContainerAux.FieldByName("LOTE_EXCLUSIVO_ME_EPP").AsString = "S", 1, 0)
        Else
          SugestionaLoteExclusivoMeEpp()
        End If

        ' In read-only mode focus goes straight to the item number, because the lot cannot be
        ' edited.
        If glfSomenteLeitura = True Then
          supVoltaCampo(msknrItem)
        Else
          modRotinas.SendKeys("{TAB}", False)
        End If
      Else
        ' An unknown lot cannot be created in read-only or maintenance-blocked mode, so the fields
        ' are cleared and focus returns.
        If glfSomenteLeitura = True Or glfBloqueiaManutecaoProcesso = True Then
          If glfSomenteLeitura = True Then
            supSMsgBox("Lote não localizado. A tela está no modo Somente Consulta." & vbCrLf &
                       "Não é possível efetuar: Alterações / Inclusões / Exclusões.", 64)
          Else
            supSMsgBox("Lote não localizado. A tela está no modo Somente Manutenção.", 64)
          End If
          subLimpaCampos(False)
          supVoltaCampo(mskLote)
          Exit Sub
        End If

        glfDigitacaoLotes.Inicializa(glbPrefeitura.sgUF, False, Nothing, Nothing, Nothing)

        ' A new lot number must pass ValidaDigitacaoLoteZero. Otherwise its message is shown and
        ' the field is cleared.
        If glfDigitacaoLotes.ValidaDigitacaoLoteZero(mskLote.Text) = False Then
          supSMsgBox(glfDigitacaoLotes.Mensagem, 48)
          subLimpaCampos(False)
          supVoltaCampo(mskLote)
          Exit Sub
        End If

        ' The number is kept here because subLimpaCampos(False) runs next, and it is written back
        ' after that call.
        Dim llp_nrLote As Integer = Val(Me.mskLote.Text)

        subLimpaCampos(False)

        mskLote.Text = llp_nrLote

        SugestionaLoteExclusivoMeEpp()
      End If
    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    Finally
      llp_clsContainerAux = Nothing
    End Try
  End Sub

  ''' <summary>
  ''' Checks the exclusive box only when the screen is editable and glfIProcesso.inLC12306 is "S".
  ''' An empty flag, any other value, or read-only mode leaves it unchecked.
  ''' </summary>
  Private Sub SugestionaLoteExclusivoMeEpp()
    If glfSomenteLeitura = False And glfIProcesso.inLC12306 <> String.Empty Then
      Select Case glfIProcesso.inLC12306
        Case "S"
          cbLoteExclusivoMeEpp.Checked = True
        Case Else
          cbLoteExclusivoMeEpp.Checked = False
      End Select
    Else
      cbLoteExclusivoMeEpp.Checked = False
    End If
  End Sub

  ''' <summary>
  ''' Lists the items of the current lot, filtered by subFiltraItem from glfDigItem and ordered by
  ''' description. The quantity column uses the configured quantity mask.
  ''' </summary>
  Private Sub msknrItem_ButtonClick() Handles msknrItem.ButtonClick
    Dim llp_clsContainerAux As New clsContainer

    Try
      If glfDigItem.Count <= 0 Then
        supSMsgBox("Não há itens cadastrados.", 48)
        supVoltaCampo(msknrItem)
      Else

        subFiltraItem(glfDigItem, llp_clsContainerAux, Val(mskLote.Text), -1)

        glbTituloConsulta = "Item"
        glbNomeTabela = ""
        glbCampo = String.Format("[nrItem] [cdMaterial] @[daMaterial] [sgUnidadeMedida] [qtItemObjeto;Format={0}] [vlCotacaoItem;Format=##,###,##0.0000]", glbMascaraQtdeMaterial.Mascara(enuTipoMascara.QuantidadeMaterial))
        glbNomeColunas = "[Item] [Produto] [Descrição] [Unid.] [Quantidade] [Cotação]"
        glbTamanhoColunas = "4, 7, 36, 5, 10, 6"
        glbRetorno = "nrItem"
        glbSQL = Nothing
        llp_clsContainerAux.OrderBy("daMaterial")
        supConsultaTabelaContainer(llp_clsContainerAux, 7500)
        llp_clsContainerAux = Nothing

        Me.trgItemDespesa.Tag = "#"

        VB6Methods.DoEvents6()

        supVoltaCampo(msknrItem)

        ' The chosen number is written and the tag cleared. msknrItem_Leave is then called
        ' directly so the item loads before TAB moves focus on.
        If glbItemSelect <> "" Then
          Me.msknrItem.Text = glbItemSelect
          glbItemSelect = VB6VariantMethods.Null6
          Me.trgItemDespesa.Tag = ""
          msknrItem_Leave()
          modRotinas.SendKeys("{TAB}", False)
        End If
      End If

    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

  ''' <summary>
  ''' Hides the floating menu frame when the item-number field gains focus.
  ''' </summary>
  Private Sub msknrItem_Enter() Handles msknrItem.Enter
    Try
      If fraMenu.Visible = True Then fraMenu.Visible = False
    Catch Exception As Exception
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Try
  End Sub

End Class

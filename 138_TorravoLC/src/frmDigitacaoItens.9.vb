' Sets up and handles the fields of an item entry screen for either a process or a requisition,
' driven by the shared process object glfIProcesso. Form_Load adapts captions, visibility, masks
' and combos to the process type, modality, state and registration. It then loads the reference
' sources and, for requisitions, the price-survey rows, before building the grid. Leave handlers
' validate a field and call subGravaDados only while glfTipoTela is the items screen, since on the
' items-by-expense screen the grid does the saving. Lookup buttons fill the shared glb* query
' globals, call a generic query form, then read and reset glbItemSelect.
Imports [AS].Comum
Imports [AS].GridPaginada
Imports Newtonsoft.Json
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Torravo.LC.modRotinas


Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    'Parâmetros Gerais

    Private Sub Form_Click()

        Try

            ' Clicking the form background only closes the floating menu frame; the two frame
            ' click handlers below do the same so the menu closes wherever the user clicks.
            If fraMenu.Visible Then fraMenu.Visible = False

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub Form_Load()

        Try

            Call subInicializaForm(Me)

            Call supCentralizaForm(Me)

            glfPrimeiraVez = True

            imgTpExecucao.Picture = imlImagens.ListImages(1).ExtractIcon()

            imgTotaisItemXDespesa.Picture = imlImagens.ListImages(1).ExtractIcon()

            ' The grid header names the list by its source: edital items for a process,
            ' requisition items otherwise.
            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                trgItens.Header = "Itens do Edital"
            Else
                trgItens.Header = "Itens da Requisição"
            End If

            ' The delivery-type combo appears only for processes in PR, with ItemData 0 for the
            ' blank entry, 1 for single delivery and 2 for installments.
            If glbUF.Value = "PR" And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                lblTipoEntrega.Visible = True
                cboTipoEntrega.Visible = True
                cboTipoEntrega.AddItem("", -1)
                cboTipoEntrega.ItemData(cboTipoEntrega.NewIndex) = 0
                cboTipoEntrega.AddItem("Parcela Única", -1)
                cboTipoEntrega.ItemData(cboTipoEntrega.NewIndex) = 1
                cboTipoEntrega.AddItem("Parcelada", -1)
                cboTipoEntrega.ItemData(cboTipoEntrega.NewIndex) = 2
            Else
                lblTipoEntrega.Visible = False
                cboTipoEntrega.Visible = False
            End If

            Call CarregaFonteReferencia()

            ' ListIndex -1 leaves no reference source preselected after the list is reloaded.
            cboFK_FONTE_REFERENCIA.ListIndex = -1

            ' glfAjusteTipoExecucao holds the vertical offset just below the execution-type label,
            ' plus 10, when the label and both options are visible; for example Top 300 and Height
            ' 200 give 510. It is 0 otherwise.
            If lbltpExecucao.Visible And optQuantidade.Visible And optValorFixo.Visible Then
                glfAjusteTipoExecucao = lbltpExecucao.Top + lbltpExecucao.Height + CDec(10)
            Else
                glfAjusteTipoExecucao = 0
            End If

            ' Extra-budgetary processes and price registrations lock the execution type; otherwise
            ' it defaults to quantity and the quotation mask is adjusted for that choice.
            If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoExtraOrcamentario _
                Or glfIProcesso.EhRegistroPreco Then

                lbltpExecucao.Enabled = False
                optQuantidade.Enabled = False
                optValorFixo.Enabled = False
                imgTpExecucao.Enabled = False
            Else
                ' The default option values and the mask change are applied between
                ' subOptionTag("#") and subOptionTag(""), so the tag is set only while the
                ' defaults are being applied.
                Call subOptionTag("#")

                optQuantidade.Value = True

                optValorFixo.Value = False

                Call AjustaMascaraCampoVlCotacaoItem(True)

                Call subOptionTag("")
            End If

            ' For modality code 8, idForma 0 or 2 shows the bid limit and widens the lot name, and
            ' idForma 1 shows the lot limit and keeps the width. Any other modality just widens
            ' the lot name.
            If glfIProcesso.cdTipoModalidade = 8 Then

                Select Case glfIProcesso.idForma
                    Case 0, 2
                        txtLimiteLance.Visible = True
                        txtNmLote.Width = 4600
                    Case 1
                        txtLimiteLote.Visible = True
                End Select
            Else
                txtNmLote.Width = 4600
            End If

            ' The expand button is placed 10 units to the right of the lot name, so it must run
            ' after the width is decided above.
            cmdExpandirLote.Left = txtNmLote.Width + txtNmLote.Left + 10

            ' Modality code 4 fixes the item quantity at 1 and locks the field.
            If glfIProcesso.cdTipoModalidade = 4 Then
                txtqtItemObjeto.Text = "1"
                txtqtItemObjeto.Enabled = False
            End If

            If glfIProcesso.TipoCredenciamento <> 0 Then
                txtvlCotacaoItem.Caption = "Valor Referência:"
            Else
                txtvlCotacaoItem.Caption = "Cotação:"
            End If

            ' glfObraServico is reset before the engineering fields may be enabled;
            ' mskCD_FONTE_REFERENCIA_Leave reads it to decide whether to save.
            glfObraServico = False

            If HabilitaCamposEspecificosObrasServicoEngenharia(glbPrefeitura.UF, glfIProcesso.tpCompra, glfIProcesso.TipoIProcesso, glfIProcesso.EhConcessao) Then
                Call _habilitaCamposTipoObraPorUF(glbPrefeitura.UF)
            End If

            If glbPrefeitura.sgUF = "SC" And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then
                lblinLC123_06.Visible = True
                cboinLC123_06.Visible = True
                Call fugCarregaCombo_cboinLC123_06(cboinLC123_06, True, False)
            End If

            ' Deixa os GRIDs em modo de edição
            trgItemDespesa.Editable = True
            trgItens.Editable = True

            ' KM 41376 - Permitir digitação de 2 casa decimais na
            ' Quantidade (Item e Quantidade mínima)
            txtqtItemObjeto.Mask = glbMascaraQtdeMaterial.Mascara(0)
            txtqtMinima.Mask = glbMascaraQtdeMaterial.Mascara(0)
            mskQtdMinima.Mask = glbMascaraQtdeMaterial.Mascara(0)
            mskQtdMaxima.Mask = glbMascaraQtdeMaterial.Mascara(0)
            msksldQuantidade.Mask = glbMascaraQtdeMaterial.Mascara(0)

            trgItemDespesa.ColumnMask(6) = glbMascaraQtdeMaterial.Mascara(3)
            trgItemDespesa.ColumnMask(11) = glbMascaraQtdeMaterial.Mascara(3)
            trgItens.ColumnMask(6) = glbMascaraQtdeMaterial.Mascara(1)

            ' The grid is built after its masks and editable flags are set, and read-only mode is
            ' applied only after that.
            Call subMontaGrid()

            ' Coloca tela no modo de leitura

            If glfSomenteLeitura Then
                Call subSomenteLeitura()
            End If

            ' Requisitions hide the minimum quantity and load the price-survey rows for the
            ' current number and year.
            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao Then
                txtqtMinima.Visible = False
                CarregaColetaPreco()
            End If

            ' The balance field starts hidden and is shown only for requisitions when the
            ' parameter reads "-1" and the CM integration is active.
            msksldQuantidade.Visible = False
            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao Then
                If funLeParametro("inApresentaSaldoProdutoRequisicao") = "-1" And glbSistema.IntegracaoCM.Integrado Then
                    msksldQuantidade.Visible = True
                End If
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the reference-source combo with each description, keeping its ID in ItemData. It first
    ''' asks for the prefeitura's country and state and falls back to state 0 only when that returns
    ''' Nothing, not when it returns an empty list.
    ''' </summary>
    Private Sub CarregaFonteReferencia()
        Dim objListaP As List(Of clsFonteReferenciaTCE)
        Dim objFonteR As clsFonteReferenciaTCE
        Try
            cboFK_FONTE_REFERENCIA.Clear()

            objListaP = clsFonteReferenciaTCERepository.RecuperaListaFonteReferencia(glbPrefeitura.cdPais, glbPrefeitura.cdUF)
            If objListaP Is Nothing Then
                objListaP = clsFonteReferenciaTCERepository.RecuperaListaFonteReferencia(glbPrefeitura.cdPais, 0)
            End If

            For Each objFonteR In objListaP
                cboFK_FONTE_REFERENCIA.AddItem(objFonteR.Descricao, -1)
                cboFK_FONTE_REFERENCIA.ItemData(cboFK_FONTE_REFERENCIA.NewIndex) = objFonteR.ID
            Next

        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lot and item number of each price-survey proposal for this process into
    ''' glfPropostaPesquisa. Number and year are read as integers before being joined into the SQL
    ''' text.
    ''' </summary>
    Private Sub CarregaColetaPreco()

        Try
            Dim strSQL As String

            ' Variáveis para manipulação do SQL dos itens

            ' Carrega dados de cabeçalho

            strSQL = vbNullString
            strSQL = strSQL & "SELECT Lote, nrItemProposta as nrItem FROM PROPOSTAPESQUISA"
            strSQL = strSQL & " WHERE nrPesquisa = " & glfDigItem("nrProcesso").AsInteger
            strSQL = strSQL & " AND dtAnoPesquisa = " & glfDigItem("dtAnoProcesso").AsInteger

            Call glfPropostaPesquisa.LoadFromSQL(strSQL, Nothing, 0, False)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' UnloadMode 1 leaves Cancel untouched. Read-only screens close without asking, and otherwise
    ''' the user must confirm discarding changes, with No cancelling the close.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            If UnloadMode = 1 Then
                ' Forms que foram executados em MDIChildModal não podem
                ' ser cancelados com Cancel = 1 ( UnloadMode = vbFormControlMenu).
                ' Só é possível ou deixá-lo no Ar e apenas esconde-lo dentro
                ' desta aplicação
            ElseIf glfSomenteLeitura Then
                Cancel = False
            ElseIf supFMsgBox("Todas as alterações realizadas, serão descartadas. Deseja continuar?", vbQuestion + vbYesNo, 0) = vbYes Then
                Cancel = False
            Else
                Cancel = True
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' The form is hidden first, then its item, expense, lot, survey and apportionment
            ' collections are set to Nothing.
            Me.Hide()

            ' REMOVER TODAS AS COLEÇÕES DE MEMÓRIA

            glfCloneItemDespesa = Nothing
            glfDetalheDespesas = Nothing
            glfPropostaPesquisa = Nothing
            glfDigitacaoLotes = Nothing
            glfLote = Nothing
            glfITEMOBJETO_TIPO_OBRA_SERVICO = Nothing

            glfRateioItemOrgao = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub fraDespesaGrid_Click() Handles fraDespesaGrid.Click

        Try

            If fraMenu.Visible Then fraMenu.Visible = False

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub fraItens_Click() Handles fraItens.Click

        Try

            If fraMenu.Visible Then fraMenu.Visible = False

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Shows a tooltip table with one row per fiscal year, giving quantity and estimated value from
    ''' glfDetalheDespesas. That set is read right after VerificaDespesas_ViradaAnual(2), and no
    ''' tooltip appears when it is empty.
    ''' </summary>
    Private Sub imgTotaisItemXDespesa_Click() Handles imgTotaisItemXDespesa.Click

        Try

            Dim strMensagem As String

            Call VerificaDespesas_ViradaAnual(2)

            strMensagem = ""

            If glfDetalheDespesas.EOF Then Exit Sub

            glfDetalheDespesas.MoveFirst()

            strMensagem = "<table style= width:100% cellspacing=3 cellpadding=3> "

            strMensagem = strMensagem & "  <tr>"
            strMensagem = strMensagem & "    <th style= text-align:left;>Exercício</th>"
            strMensagem = strMensagem & "    <th style= text-align:right;>Quantidade</th>"
            strMensagem = strMensagem & "    <th style= text-align:right;>Valor Estimado</th>"
            strMensagem = strMensagem & "  </tr>"

            Do Until glfDetalheDespesas.EOF

                strMensagem = strMensagem & "  <tr>"

                strMensagem = strMensagem & "    <td>" & glfDetalheDespesas("dtAnoExercicio").AsString & "</td>"
                strMensagem = strMensagem & "    <td style= text-align:right;>" & FormatNumber(glfDetalheDespesas("qtdeItem").AsString) & "</td>"
                strMensagem = strMensagem & "    <td style= text-align:right;>" & FormatCurrency(glfDetalheDespesas("vlDespesa").AsString) & "</td>"

                strMensagem = strMensagem & "  </tr>"

                glfDetalheDespesas.MoveNext()
            Loop

            strMensagem = strMensagem & "</table> "

            ' The tooltip is placed at the MDI window's position plus this form's offset.
            Call LCForms.frmASToolTip.sugExibeToolTipGenerica(glbGenericas.MDI.Top + Top, glbGenericas.MDI.Left + Left, strMensagem, "Detalhamento das Despesas do Item")
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub imgTpExecucao_Click() Handles imgTpExecucao.Click

        Try

            Call LCForms.frmASToolTip.sugExibeToolTipTipoExecucao(glbGenericas.MDI.Top + Top, glbGenericas.MDI.Left + Left)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the reference-source code, then saves only on the items screen.
    ''' </summary>
    Private Sub mskCD_FONTE_REFERENCIA_Leave() Handles mskCD_FONTE_REFERENCIA.Leave

        Try

            If Not supValidaCampo(mskCD_FONTE_REFERENCIA) Then Exit Sub

            Dim blnInformaFonte As Boolean

            ' In RS processes the code is mandatory; if it is empty, supCampoPreenchido fails and
            ' nothing is saved.
            blnInformaFonte = (glbUF.Value = "RS" And glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo)

            If blnInformaFonte Then
                If Not supCampoPreenchido(mskCD_FONTE_REFERENCIA) Then Exit Sub
            End If

            ' A typed code without a selected source is cleared. In CE, the code must match a
            ' material of the selected source, otherwise focus returns to the field.
            If Trim(mskCD_FONTE_REFERENCIA) <> "" Then
                If Not supCampoPreenchido(cboFK_FONTE_REFERENCIA) Then
                    mskCD_FONTE_REFERENCIA.Clear()
                    Exit Sub
                Else
                    If (glbPrefeitura.UF = enuUF.enuCE) Then 'Ceará
                        Dim codigoFR As Integer
                        Dim objFR As clsFonteReferenciaTCE

                        'obtem codigo da fonte de referencia conforme descricao
                        codigoFR = cboFK_FONTE_REFERENCIA.ItemData(cboFK_FONTE_REFERENCIA.ListIndex)
                        objFR = clsFonteReferenciaTCERepository.RecuperaFonteReferencia(codigoFR)

                        'cria objeto Material para verificar
                        Dim objMaterial As clsMaterialFonteReferenciaTCE
                        objMaterial = clsFonteReferenciaTCERepository.RecuperaMaterial(objFR, mskCD_FONTE_REFERENCIA.Text)

                        If IsNothing(objMaterial) Then
                            supSMsgBox("Material/Serviço não cadastrado.", vbOKOnly + vbExclamation)
                            Call supVoltaCampo(mskCD_FONTE_REFERENCIA)
                            Exit Sub
                        End If
                    End If
                End If
            End If


            Select Case glfTipoTela

                Case enuTela.enuItens

                    ' KM 40406
                    ' Atribuição de itens serviço de engenharia
                    If glfObraServico = False Or Not tabAudesp.Visible Then
                        If glbPrefeitura.UF <> enuUF.enuCE Then
                            ' The flag passed is True only when focus has moved to the button bar.
                            Call subGravaDados(ActiveControl6.Name = "sbbButtonBar")
                        End If
                    End If

                Case enuTela.enuItensXDespesa
                    '*** Não grava nada aqui, já que o componente gravar será o Grid

            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup for contracting regimes using the shared glb* globals, with
    ''' glbRetorno naming the column copied back into glbItemSelect.
    ''' </summary>
    Private Sub mskCD_REGIME_CONTRATACAO_ButtonClick() Handles mskCD_REGIME_CONTRATACAO.ButtonClick

        Try

            glbTituloConsulta = "Consulta de Regime de Contratação"
            glbNomeTabela = "REGIMECONTRATACAO"
            glbCampo = "CDREGIME DSREGIME"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = ""
            glbRetorno = "CDREGIME"
            glbSQL = "SELECT CDREGIME,DSREGIME FROM REGIMECONTRATACAO ORDER BY DSREGIME"
            glbConnect = glbDataBaseODBC.Connect
            Call supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

            'Enquanto a Consulta estiver aberta e posicionada no Form
            Call supVoltaCampo(mskCD_REGIME_CONTRATACAO)

            ' A non-empty glbItemSelect means a row was chosen. It is copied into the field and
            ' reset, and TAB moves focus on so the Leave handler validates the new code.
            If glbItemSelect <> "" Then 'Selecionou Algum
                mskCD_REGIME_CONTRATACAO.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mskCD_REGIME_CONTRATACAO_Enter() Handles mskCD_REGIME_CONTRATACAO.Enter

        Try

            ' In SP an empty regime field is prefilled from the process; a regime code of 0 or
            ' less leaves it empty.
            If glbPrefeitura.sgUF = "SP" And mskCD_REGIME_CONTRATACAO.Text = vbNullString Then
                mskCD_REGIME_CONTRATACAO.Text = If(glfIProcesso.cdRegimeContratacao > 0, glfIProcesso.cdRegimeContratacao, "")
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mskCD_REGIME_CONTRATACAO_Leave() Handles mskCD_REGIME_CONTRATACAO.Leave

        Try

            If Not supValidaCampo(mskCD_REGIME_CONTRATACAO) Then Exit Sub

            ' The expense grid tag is set to "#" before validation. Only the items-by-expense
            ' branch clears it again.
            trgItemDespesa.Tag = "#"

            'KM 36466
            clsRegimeContratacaoService.Valida(glfIProcesso.tpCompra, glfIProcesso, mskCD_REGIME_CONTRATACAO, False, True, 0)

            Select Case glfTipoTela

                Case enuTela.enuItens

                    ' On the items screen, leaving the field saves the item, passing True when
                    ' focus went to the button bar.
                    Call subGravaDados(ActiveControl6.Name = "sbbButtonBar")

                Case enuTela.enuItensXDespesa

                    trgItemDespesa.Tag = ""

                    ' KM 35788 - Despesas: problema na perda de foco vindo do Insere Detalhe Despesa
                    If lbltpExecucao.Visible And optQuantidade.Visible And optValorFixo.Visible Then
                        supVoltaCampo(optQuantidade)
                    Else
                        supVoltaCampo(trgItemDespesa)
                    End If

            End Select

        Catch ex As Exception
            Call ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the material lookup with SQL built by clsMaterial for the process purchase type and
    ''' product purpose. The expense grid tag is set to "#" after the lookup and cleared only when a
    ''' material was chosen.
    ''' </summary>
    Private Sub mskcdProduto_ButtonClick() Handles mskcdProduto.ButtonClick
        'Rotina Genérica que abre Grid de Acordo com INTERFACE DO GRIP COM XLIB.DLL
        Dim objMaterial As Global.[AS].Comum.clsMaterial

        objMaterial = New Global.[AS].Comum.clsMaterial

        Try

            glbSQL = objMaterial.ConsultaF2PorFuncionalidade(glfIProcesso.tpCompra, glbInProdutoFinalidade)

            Call sugConsultaTabelaAS(Me, Nothing, 12000, Nothing, "", "", "daMaterial", False, "", False)

            trgItemDespesa.Tag = "#"

            ' DoEvents lets pending window messages from the closed lookup run before focus is
            ' returned to the product field.
            VB6Methods.DoEvents6()

            Call supVoltaCampo(mskcdProduto)

            If glbItemSelect <> "" Then 'Selecionou Algum
                mskcdProduto.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                Call SendKeys("{TAB}", False)
                trgItemDespesa.Tag = ""
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            objMaterial = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Without an item number, focus is sent to the item number field and then tabbed forward, so
    ''' the product cannot be typed first.
    ''' </summary>
    Private Sub mskcdProduto_Enter() Handles mskcdProduto.Enter

        Try

            If fraMenu.Visible Then fraMenu.Visible = False

            If msknrItem.Text = "" Then
                supVoltaCampo(msknrItem)
                Call SendKeys("{TAB}", False)
            Else
                ' The first entry stores the current code in glfcdProdutoAnterior, and later
                ' entries restore it. For example, entering with 123 stores 123, and if the text
                ' is changed to 456, re-entering shows 123 again. A blank or non-numeric code
                ' stores 0, so the next entry records again.
                If glfcdProdutoAnterior = 0 Then
                    glfcdProdutoAnterior = CInt(Val(mskcdProduto.Text))
                Else
                    mskcdProduto.Text = glfcdProdutoAnterior
                End If
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Class

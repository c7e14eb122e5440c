' Handles the item-entry form's field events and display setup. Leave handlers validate quantity,
' minimum quantity and quotation, and return focus with supVoltaCampo when a value is rejected.
' When quantity or quotation differs from the stored glfDigItem record, they set
' glfExcluiRelacionamentoMEEPP, and the quotation handler can trigger subGravaDados. Two entry
' methods initialise the form and show it either as a plain window or as a modal child. For works
' and engineering items, the UF decides which reference-source, BDI and date fields appear, and
' the panel layout follows from that. The selected reference source controls the MG code field and
' its validation chain.
Imports [AS].Comum
Imports [AS].PainelProcesso
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Stops silently unless the field validates and both item number and quantity are filled. The
    ''' ME/EPP quota prompt and the change checks run only for enuTipoIProcesso.Processo. Errors,
    ''' including text that cannot convert to a number, go to the translated-message handler.
    ''' </summary>
    Private Sub txtqtItemObjeto_Leave() Handles txtqtItemObjeto.Leave
        On Error GoTo TrataErro
        Dim vlqtMEEPP As Decimal
        Dim vlqtNaoSeAplica As Decimal
        Dim vlqtMinimaCotaMEEPP As Decimal
        Dim vlPercentualCota As Decimal

        If Not supValidaCampo(txtqtItemObjeto) Then Exit Sub
        If Not supNumericoPreenchido(msknrItem) Then Exit Sub

        If Not supNumericoPreenchido(txtqtItemObjeto) Then Exit Sub

        subValidaTipoExecucao(txtqtItemObjeto)

        ' Reset on every pass that gets this far, so glfPERCENTUAL_COTA is nonzero only when the
        ' quota dialog below returns OK. For non-Processo records it stays 0.
        glfPERCENTUAL_COTA = 0

        If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then

            vlqtMEEPP = 0

            If glfTipoProduto = 1 Or _
               glfTipoProduto = 2 Then

                ' Val turns each text into a number, with non-numeric text becoming 0. For
                ' example, lot "3" and item "12" give the filter "Lote = 3 and nrItem = 12". If no
                ' row is found, vlqtMEEPP stays 0 and the quota prompt can still be offered.
                If glfDigItem.LocateWhere("Lote = " & Val(mskLote.Text) & " and nrItem = " & Val(msknrItem.Text)) Then
                    vlqtMEEPP = glfDigItem.FieldByName("PERCENTUAL_COTA").AsCurrency
                End If

                ' The prompt is offered only when the lot name is not CNT_LOTE_EXCLUSIVO, the
                ' process allows quotas, and no positive PERCENTUAL_COTA is already stored for
                ' this item.
                If Trim(txtNmLote.Text) <> CNT_LOTE_EXCLUSIVO And _
                   glfIProcesso.PERMITECOTA = "S" And _
                   vlqtMEEPP <= 0 Then

                    ' The typed quantity is converted implicitly to Decimal and passed as both the
                    ' first and second dialog arguments.
                    vlqtNaoSeAplica = txtqtItemObjeto.Text

                    If supFMsgBox("Deseja estabelecer cota de consumo específica para ME e EPP neste Item?", vbYesNo + vbQuestion) = vbYes Then
                        If New frmCotaMeEpp().ShowForm(vlqtNaoSeAplica, vlqtNaoSeAplica, vlqtMinimaCotaMEEPP, vlPercentualCota) = vbOK Then

                            ' Only on OK: the quantity field receives vlqtNaoSeAplica, the field's
                            ' Tag keeps the minimum ME/EPP quantity, and the percentage goes into
                            ' the form-level glfPERCENTUAL_COTA.
                            txtqtItemObjeto.Text = vlqtNaoSeAplica
                            txtqtItemObjeto.Tag = vlqtMinimaCotaMEEPP
                            glfPERCENTUAL_COTA = vlPercentualCota

                        End If
                    End If
                End If
            End If

            ' Compares the stored quantity with the typed one. If the item has an apportionment
            ' between agencies, the stored value is put back and focus returns. The flag below is
            ' set whenever this difference was detected.
            If glfDigItem.Fields("qtItemObjeto").AsCurrency <> txtqtItemObjeto.Text Then
                If ExisteRateioItensOrgaos(mskLote.Text, msknrItem.Text) Then
                    supSMsgBox("Existe Rateio entre Órgãos para este item, não é permitido alterar a quantidade.", vbExclamation + vbOKOnly)
                    txtqtItemObjeto.Text = glfDigItem.Fields("qtItemObjeto").AsCurrency
                    supVoltaCampo(txtqtItemObjeto)
                End If
                glfExcluiRelacionamentoMEEPP = True
            End If
        End If

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation + vbOKOnly)

    End Sub


    ''' <summary>
    ''' Delegates to glfRateioItemOrgao. If that call raises, a message is shown and the function
    ''' returns the Boolean default False. The string arguments passed by the caller are converted
    ''' to Integer at the call site.
    ''' </summary>
    Private Function ExisteRateioItensOrgaos(pLote As Integer, pItem As Integer) As Boolean
        On Error GoTo TrataErro

        ExisteRateioItensOrgaos = glfRateioItemOrgao.ExisteRateioPorItem(pLote, pItem)

        Exit Function
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Hides the floating menu and strips the display mask, so the user edits the raw number.
    ''' </summary>
    Private Sub txtqtMinima_Enter() Handles txtqtMinima.Enter
        Dim vlRetornaCar As Object

        On Error GoTo TrataErro

        If fraMenu.Visible = True Then
            fraMenu.Visible = False
        End If

        vlRetornaCar = 0

        txtqtMinima.Text = supTiraMascara(txtqtMinima.Text, vlRetornaCar)

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation + vbOKOnly)

    End Sub
    ''' <summary>
    ''' Validates the minimum quantity against the requested quantity. An empty quantity is written
    ''' back as 0 before comparing. For example, a minimum of 5 with a blank quantity compares 5
    ''' &gt; 0, shows the message and returns focus to the minimum field.
    ''' </summary>
    Private Sub txtqtMinima_Leave() Handles txtqtMinima.Leave

        On Error GoTo trataerro

        If Not supValidaCampo(txtqtMinima) Then Exit Sub

        If Not supNumericoPreenchido(txtqtMinima, True) Then Exit Sub

        txtqtItemObjeto.Text = IIf(txtqtItemObjeto.Text = "", 0, txtqtItemObjeto.Text)

        If CDec(txtqtMinima.Text) > CDec(txtqtItemObjeto.Text) Then
            Call supSMsgBox("Quantidade mínima é maior que a pedida.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtqtMinima)
            Exit Sub
        End If

        Exit Sub
trataerro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Sub

    ''' <summary>
    ''' Entering the quotation only hides the floating menu.
    ''' </summary>
    Private Sub txtvlCotacaoItem_Enter() Handles txtvlCotacaoItem.Enter
        On Error GoTo TrataErro

        If fraMenu.Visible = True Then
            fraMenu.Visible = False
        End If

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Sub

    ''' <summary>
    ''' Validates the quotation and, on the items screen, can save the item. Errors here are
    ''' reported through ExibeException instead of the translated-message box.
    ''' </summary>
    Private Sub txtvlCotacaoItem_Leave() Handles txtvlCotacaoItem.Leave

        On Error GoTo TrataErro

        If Not supValidaCampo(txtvlCotacaoItem) Then Exit Sub

        ' The Tag stays "#" if any check below exits early, and is cleared only after all of them
        ' pass.
        trgItemDespesa.Tag = "#"

        ' VB evaluates And before Or. So this reads: Processo with the process setting, or
        ' Requisicao with the requisition setting, or UF "RS", or pre-qualification. In any of
        ' these cases the quotation must be a filled number.
        If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo And
           ParametrosProcesso.UtilizaCotacaoMaxima Or
           glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao And
           ParametrosRequisicao.UtilizaCotacaoMaxima Or
           glbUF.Value = "RS" Or
           glfIProcesso.TipoCredenciamento = enuTipoCredenciamento.enuPreQualificacao Then

            If Not supNumericoPreenchido(txtvlCotacaoItem) Then Exit Sub

        ElseIf glbUF.Value = "SC" And
           (glfIProcesso.dtAnoProcesso < 2012) And
           glfIProcesso.TipoIProcesso = enuTipoIProcesso.Processo Then

            ' For SC processes with year before 2012, a quotation of zero or less is rejected and
            ' focus returns.
            If txtvlCotacaoItem.Text <= 0 Then

                supSMsgBox("O Campo de Cotação é de preenchimento obrigatório, conforme exigências do TCE/SC para geração do arquivo ItemLicitacao.xml", vbExclamation + vbOKOnly)
                supVoltaCampo(txtvlCotacaoItem)

                Exit Sub

            End If
        End If

        trgItemDespesa.Tag = ""

        ' In VB a blank string equals Nothing, so an empty quantity becomes 0 before the
        ' quantity-times-quotation check.
        If txtqtItemObjeto.Text = Nothing Then
            txtqtItemObjeto.Text = 0
        End If

        clsSQL.MultiplyOverflowMoney(txtqtItemObjeto.Text, txtvlCotacaoItem.Text, , "Quantidade", "Cotação")

        ' Saves from here only when the limit-bid, delivery-type and reference-source fields are
        ' all hidden. When they are shown, saving is left to a later field, such as the MG
        ' sequence field. The argument tells subGravaDados whether focus is on the button bar.
        If Not txtLimiteLance.Visible And _
               Not cboTipoEntrega.Visible And _
               Not cboFK_FONTE_REFERENCIA.Visible Then

            Select Case glfTipoTela
                Case enuTela.enuItens
                    subGravaDados(MyBase.ActiveControl6.Name = "sbbButtonBar")
                Case Else
            End Select
        End If

        subValidaTipoExecucao(txtvlCotacaoItem)

        ' A quotation that differs from the stored record marks the ME/EPP relationship for
        ' exclusion, like the quantity handler does.
        If glfDigItem.Fields("vlCotacaoItem").AsCurrency <> txtvlCotacaoItem.Text Then
            glfExcluiRelacionamentoMEEPP = True
        End If

        Exit Sub
TrataErro:
        Call ExibeException()

    End Sub


    ''' <summary>
    ''' Clears MDIChild, initialises from the parameters, then shows the form without blocking.
    ''' parHelpContextID is an Integer, so comparing it with Nothing means nonzero: only a nonzero
    ''' value replaces the form's help context.
    ''' </summary>
    Public Sub sugExibeDigitacaoItensMDI(parIProcesso As IProcesso,
                                     ByVal parTipoVisualizacao As enuTipoVisualizacao,
                                     Optional ByVal parTipoVisualizacaoSelecionada As enuTipoVisualizacao = enuTipoVisualizacao.enuVisItens,
                                     Optional ByVal parLote As Integer = 0,
                                     Optional ByVal parNrItem As Integer = 0,
                                     Optional ByVal parSomenteLeitura As Boolean = False,
                                     Optional ByVal parBloqueiaCamposManutencao As Boolean = False,
                                     Optional ByVal parcdAlmoxarifado As Short = 0,
                                     Optional ByVal parDsTitulo As String = "",
                                     Optional ByVal parHelpContextID As Integer = Nothing)

        On Error GoTo TrataErro

        If parHelpContextID <> Nothing Then Me.HelpContextID = parHelpContextID

        Me.MDIChild = False

        subInicializaParametros(parIProcesso, parTipoVisualizacao, parTipoVisualizacaoSelecionada, parLote, parNrItem, parSomenteLeitura, parBloqueiaCamposManutencao, parcdAlmoxarifado, parDsTitulo)

        Me.Show()

        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation + vbOKOnly)
    End Sub


    ''' <summary>
    ''' Shows the hourglass while subInicializaParametros runs, always with an empty title, then
    ''' displays the form through clsFormModalMdi over parFormPai. Finally restores the default
    ''' pointer even when initialisation throws.
    ''' </summary>
    Public Sub sugExibeDigitacaoItensModal(parFormPai As Object,
                                           parIProcesso As IProcesso,
                                           ByVal parTipoVisualizacao As enuTipoVisualizacao,
                                           Optional ByVal parTipoVisualizacaoSelecionada As enuTipoVisualizacao = enuTipoVisualizacao.enuVisItens,
                                           Optional ByVal parLote As Integer = 0,
                                           Optional ByVal parNrItem As Integer = 0,
                                           Optional ByVal parSomenteLeitura As Boolean = False,
                                           Optional ByVal parBloqueiaCamposManutencao As Boolean = False,
                                           Optional ByVal parcdAlmoxarifado As Short = 0)

        Try
            Dim vlFormModal As New clsFormModalMdi

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            subInicializaParametros(parIProcesso, parTipoVisualizacao, parTipoVisualizacaoSelecionada, parLote, parNrItem, parSomenteLeitura, parBloqueiaCamposManutencao, parcdAlmoxarifado, "")

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            vlFormModal.ExibeFormulario2(parFormPai, Me, Nothing, Nothing, Nothing)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Finally
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for MG requisitions and for any concession. Otherwise the answer comes from
    ''' FinalidadeEhObraOuServicoEngenharia for the purpose code.
    ''' </summary>
    Private Function HabilitaCamposEspecificosObrasServicoEngenharia(uf As enuUF, codigoFinalidade As Short, TipoProcesso As enuTipoIProcesso, processoEhConcessao As Boolean) As Boolean


        If (uf = enuUF.MG And TipoProcesso = enuTipoIProcesso.Requisicao) Or
           processoEhConcessao Then

            Return False

        End If

        Return FinalidadeEhObraOuServicoEngenharia(codigoFinalidade)

    End Function

    ''' <summary>
    ''' Configures the works fields by UF. MG shows the spreadsheet sequence field, a 15-character
    ''' code with lookup button, and the material and source registration buttons, while hiding
    ''' social charges and the Audesp tab. PB shows social charges and the Audesp tab at height 1695
    ''' on its first page. Other UFs show social charges and hide the tab. Every branch sets
    ''' glfObraServico, which _posicionaPaineisFraItensFraDespesaGrid reads, so this must run before
    ''' the layout call.
    ''' </summary>
    Private Sub _habilitaCamposTipoObraPorUF(parUF As enuUF)
        Select Case parUF

            Case enuUF.MG
                mskDT_REFERENCIA_VALOR_ESTIMADO.Visible = True
                mskPC_BDI_ESTIMADO.Visible = True
                mskPC_BDI_ESTIMADO.Mask = "#0,00"
                mskCD_FONTE_REFERENCIA.Visible = True
                mskCD_FONTE_REFERENCIA.HelpButton = True
                mskCD_FONTE_REFERENCIA.MaxLength = 15
                fbnCadastroMaterial.Visible = True
                lblFK_FONTE_REFERENCIA.Visible = True
                cboFK_FONTE_REFERENCIA.Visible = True
                fbnCadastroFonteReferencia.Visible = True
                mskPC_ENCARGO_SOCIAL_ESTIMADO.Visible = False
                mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Visible = True
                tabAudesp.Visible = False

            Case enuUF.PB
                mskDT_REFERENCIA_VALOR_ESTIMADO.Visible = True
                mskPC_BDI_ESTIMADO.Visible = True
                mskPC_ENCARGO_SOCIAL_ESTIMADO.Visible = True
                mskCD_FONTE_REFERENCIA.Visible = True
                lblFK_FONTE_REFERENCIA.Visible = True
                cboFK_FONTE_REFERENCIA.Visible = True
                tabAudesp.Visible = True
                tabAudesp.Height = 1695
                tabAudesp.Tab = 0

            Case Else
                mskDT_REFERENCIA_VALOR_ESTIMADO.Visible = True
                mskPC_BDI_ESTIMADO.Visible = True
                mskPC_ENCARGO_SOCIAL_ESTIMADO.Visible = True
                mskCD_FONTE_REFERENCIA.Visible = True
                lblFK_FONTE_REFERENCIA.Visible = True
                cboFK_FONTE_REFERENCIA.Visible = True
                tabAudesp.Visible = False

        End Select

        glfObraServico = True
    End Sub

    ''' <summary>
    ''' Sizes fraItens to the bottom of the last visible works field plus a 75 gap, then places the
    ''' grid directly beneath it. For example, a tab with Top 2000 and Height 1695 gives 3770. vlTop
    ''' is used only when the estimated-value date is visible; otherwise the frame ends 75 below the
    ''' quotation field.
    ''' </summary>
    Public Sub _posicionaPaineisFraItensFraDespesaGrid()

        Dim vlTop As Integer

        If glfObraServico Then
            If tabAudesp.Visible Then
                vlTop = tabAudesp.Top + tabAudesp.Height + 75
            ElseIf glbPrefeitura.UF = enuUF.MG Then
                vlTop = mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Top + mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Height + 75
            Else
                vlTop = mskCD_FONTE_REFERENCIA.Top + mskCD_FONTE_REFERENCIA.Height + 75
            End If
        Else
            vlTop = mskCD_FONTE_REFERENCIA.Top + mskCD_FONTE_REFERENCIA.Height + 75
        End If

        If mskDT_REFERENCIA_VALOR_ESTIMADO.Visible Then
            fraItens.Height = vlTop
        Else
            fraItens.Height = txtvlCotacaoItem.Top + txtvlCotacaoItem.Height + 75
        End If

        fraDespesaGrid.Top = fraItens.Top + fraItens.Height

    End Sub

    ''' <summary>
    ''' Re-evaluates the MG code-field state each time a reference source is picked.
    ''' </summary>
    Private Sub cboFK_FONTE_REFERENCIA_Click() Handles cboFK_FONTE_REFERENCIA.Click
        On Error GoTo TrataErro

        _desabilitaCdFonteReferenciaTceMg()

        Exit Sub
TrataErro:
        Call modRotinas.supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Acts only for MG when a source is selected. It reads the chosen source's
    ''' CD_FONTE_REFERENCIA. A value of 4 disables and clears the code field and turns off its
    ''' material button and lookup. Any other value re-enables them, but only while the combo itself
    ''' is enabled. No selection or no matching row leaves the controls unchanged.
    ''' </summary>
    Private Sub _desabilitaCdFonteReferenciaTceMg()
        Dim vlQuery As New clsQuery

        If cboFK_FONTE_REFERENCIA.ListIndex <> -1 Then
            If glbPrefeitura.UF = enuUF.MG Then

                vlQuery.Append("")
                vlQuery.Append("SELECT CD_FONTE_REFERENCIA")
                vlQuery.Append("FROM FONTE_REFERENCIA_VALOR_ESTIMADO_TCE")
                vlQuery.Append("WHERE PKID = " & cboFK_FONTE_REFERENCIA.ItemData(cboFK_FONTE_REFERENCIA.ListIndex))

                vlQuery.Open()

                If Not vlQuery.EOF Then

                    If vlQuery.Field("CD_FONTE_REFERENCIA").AsInteger = 4 Then
                        mskCD_FONTE_REFERENCIA.Enabled = False
                        mskCD_FONTE_REFERENCIA.Text = ""
                        fbnCadastroMaterial.Enabled = False
                        mskCD_FONTE_REFERENCIA.HelpButton = False
                    Else
                        If cboFK_FONTE_REFERENCIA.Enabled Then
                            mskCD_FONTE_REFERENCIA.Enabled = True
                            fbnCadastroMaterial.Enabled = True
                            mskCD_FONTE_REFERENCIA.HelpButton = True
                        End If
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' For MG works or engineering purposes, BDI must be a filled number. Every other case passes.
    ''' </summary>
    Private Function ValidaPreenchimentoPercentualBDI(uf As enuUF, codigoFinalidade As Short) As Boolean
        If uf = enuUF.MG Then
            If FinalidadeEhObraOuServicoEngenharia(codigoFinalidade) Then
                If Not supNumericoPreenchido(mskPC_BDI_ESTIMADO, True) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' The date is required only for MG works or engineering. Any non-blank date is validated
    ''' whatever the UF.
    ''' </summary>
    Private Function ValidaPreenchimentoDtRefenciaValorEstimado(uf As enuUF, codigoFinalidade As Short) As Boolean
        If uf = enuUF.MG Then

            If FinalidadeEhObraOuServicoEngenharia(codigoFinalidade) Then
                If Not supCampoPreenchido(mskDT_REFERENCIA_VALOR_ESTIMADO) Then
                    Return False
                End If
            End If
        End If

        If mskDT_REFERENCIA_VALOR_ESTIMADO.Text <> Nothing Then
            If Not fugValidaData(mskDT_REFERENCIA_VALOR_ESTIMADO) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True at once outside MG or when the works fields do not apply. Otherwise it checks,
    ''' in order, the date, BDI, and the code against the selected source, stopping at the first
    ''' failure.
    ''' </summary>
    Private Function ValidaDigitacaoCamposTceMG(uf As enuUF, codigoFinalidadeProcesso As Short, tipoIprocesso As enuTipoIProcesso, processoEhConcessao As Boolean) As Boolean
        If uf <> enuUF.MG Then
            Return True
        End If

        If Not HabilitaCamposEspecificosObrasServicoEngenharia(uf, codigoFinalidadeProcesso, tipoIprocesso, processoEhConcessao) Then
            Return True
        End If

        If Not ValidaPreenchimentoDtRefenciaValorEstimado(uf, codigoFinalidadeProcesso) Then
            Return False
        End If

        If Not ValidaPreenchimentoPercentualBDI(uf, codigoFinalidadeProcesso) Then
            Return False
        End If

        ' A code typed without a selected source is cleared and fails. With a source selected, the
        ' source is loaded from the combo's ItemData and the material is looked up by code. If
        ' nothing is found, a message is shown and focus returns to the code.
        If Trim(mskCD_FONTE_REFERENCIA) <> "" Then
            If Not supCampoPreenchido(cboFK_FONTE_REFERENCIA) Then
                mskCD_FONTE_REFERENCIA.Clear()
                Return False
            Else

                If glbPrefeitura.UF = enuUF.MG Then
                    If IsNothing(clsFonteReferenciaTCERepository.RecuperaMaterial(
                        clsFonteReferenciaTCERepository.RecuperaFonteReferencia(cboFK_FONTE_REFERENCIA.ItemData(cboFK_FONTE_REFERENCIA.ListIndex)),
                                                                                 mskCD_FONTE_REFERENCIA.Text)) Then
                        supSMsgBox("Material/Serviço não cadastrado.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskCD_FONTE_REFERENCIA)
                        Return False

                    End If

                End If

            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' In MG this sequence field is the last works field, so leaving it saves the item on the items
    ''' screen. This is the counterpart of the quotation field skipping the save while works fields
    ''' are visible.
    ''' </summary>
    Private Sub mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA_Leave(sender As Object, e As EventArgs) Handles mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Leave
        If supValidaCampo(mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA) Then
            Select Case glfTipoTela
                Case enuTela.enuItens
                    If glbPrefeitura.UF = enuUF.MG Then
                        subGravaDados(MyBase.ActiveControl6.Name = "sbbButtonBar")
                    End If
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The event handler selects a source as soon as the registration form confirms it. After the
    ''' modal closes, the list is reloaded and focus returns to the combo. If an entry is selected,
    ''' a Tab moves focus onward.
    ''' </summary>
    Private Sub fbnCadastroFonteReferencia_Click() Handles fbnCadastroFonteReferencia.Click
        On Error GoTo TrataErro

        Dim vlFrmFonteReferencia As New frmFonteReferenciaTCE

        Call modXLIB.fugInicializaFuncionalidade("mnuCadFontesRef", "Fontes de Referência para Obras")

        AddHandler vlFrmFonteReferencia.ConfirmaGravacaoFonteReferencia, AddressOf RecebeNovaFonteReferenciaCadastrada

        vlFrmFonteReferencia.InicializaInclusaoControlada()
        vlFrmFonteReferencia.ExibeModal(Me)

        CarregaFonteReferencia()

        supVoltaCampo(cboFK_FONTE_REFERENCIA)

        If cboFK_FONTE_REFERENCIA.ListIndex > -1 Then modRotinas.SendKeys("{TAB}", False)

        Exit Sub
TrataErro:
        Call ExibeException(Nothing)
    End Sub

    ''' <summary>
    ''' Reloads the source list and positions the combo on the new source's CodigoTCE.
    ''' </summary>
    Private Sub RecebeNovaFonteReferenciaCadastrada(parFonteReferencia As clsFonteReferenciaTCE)
        CarregaFonteReferencia()
        cboFK_FONTE_REFERENCIA.ListIndex = funPosicionaCombo(cboFK_FONTE_REFERENCIA, parFonteReferencia.CodigoTCE)
    End Sub

    Private Sub RecebeNovoMaterialServico(parMaterialServico As clsMaterialFonteReferenciaTCE)
        mskCD_FONTE_REFERENCIA.Text = parMaterialServico.CodigoMaterial
    End Sub

    ''' <summary>
    ''' Requires a selected source, which is passed to the material registration form. The handler
    ''' is attached only for the modal's lifetime, so a confirmed material fills the code field.
    ''' Afterwards, a positive code sends Tab to move on.
    ''' </summary>
    Private Sub fbnCadastroMaterial_Click() Handles fbnCadastroMaterial.Click
        On Error GoTo TrataErro

        Dim FonteReferencia As clsFonteReferenciaTCE
        Dim frmMaterialTceMG As frmMateriaisFonteReferencia

        If Not supCampoPreenchido(cboFK_FONTE_REFERENCIA) Then Exit Sub

        Call modXLIB.fugInicializaFuncionalidade("mnuCadItensFRef", "Itens de Referência para Obras")

        FonteReferencia = clsFonteReferenciaTCERepository.RecuperaFonteReferencia(cboFK_FONTE_REFERENCIA.ItemData(cboFK_FONTE_REFERENCIA.ListIndex))
        frmMaterialTceMG = New frmMateriaisFonteReferencia

        AddHandler frmMaterialTceMG.ConfirmaGravacaoMaterialServico, AddressOf RecebeNovoMaterialServico

        frmMaterialTceMG.InicializaInclusaoControlada(FonteReferencia)
        frmMaterialTceMG.ExibeModal(Me)

        RemoveHandler frmMaterialTceMG.ConfirmaGravacaoMaterialServico, AddressOf RecebeNovoMaterialServico

        supVoltaCampo(mskCD_FONTE_REFERENCIA)

        If Val(mskCD_FONTE_REFERENCIA.Text) > 0 Then modRotinas.SendKeys("{TAB}", False)

        Exit Sub
TrataErro:
        Call ExibeException()
    End Sub

    ''' <summary>
    ''' Opens the material lookup for the selected source only when the selection differs from
    ''' PARAM_NENHUMA_FONTE_REFERENCIA_SELECIONADA, passing the code field to subF2MDI.
    ''' </summary>
    Private Sub mskCD_FONTE_REFERENCIA_ButtonClick() Handles mskCD_FONTE_REFERENCIA.ButtonClick
        On Error GoTo TrataErro

        Dim frmConsFonteReferencia As frmConsultaMaterialFonteReferencia

        If Not supCampoPreenchido(cboFK_FONTE_REFERENCIA) Then Exit Sub

        If cboFK_FONTE_REFERENCIA.ListIndex <> PARAM_NENHUMA_FONTE_REFERENCIA_SELECIONADA Then

            frmConsFonteReferencia = New frmConsultaMaterialFonteReferencia

            frmConsFonteReferencia.subF2MDI(Me, cboFK_FONTE_REFERENCIA.ItemData(cboFK_FONTE_REFERENCIA.ListIndex), mskCD_FONTE_REFERENCIA)

        End If

        Exit Sub
TrataErro:
        Call ExibeException()
    End Sub

    ''' <summary>
    ''' Copies the expanded lot text into txtNmLote, hides the expanded panel, and returns focus to
    ''' the lot name.
    ''' </summary>
    Private Sub mskLoteExpandido_Leave(sender As Object, e As EventArgs) Handles mskLoteExpandido.Leave
        On Error GoTo TrataErro

        If Not supValidaCampo(mskLoteExpandido) Then Exit Sub

        txtNmLote.Text = mskLoteExpandido.Text
        spLoteExpandido.Visible = False

        supVoltaCampo(txtNmLote)

        Exit Sub
TrataErro:
        Call ExibeException(Nothing)
    End Sub
End Class

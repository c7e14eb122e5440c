' Handles field exits, key presses and the consult button of the liquidation document form. These
' handlers validate and normalise input, look up an existing liquidation document for the keys on
' screen and copy its values back into the controls. Each lookup combines UG, emission year,
' empenho, subempenho, liquidation, document type and number with the ID of the service invoice in
' glfDoctoLiquidacao.NotaFiscalServico, which txtNrDocumento_Change clears so the next lookup
' starts fresh. Behaviour branches on glbUFPrefeitura ("RO", "PA", "PR", "RS") and on combo list
' indexes. The handlers also write shared form state (glfVlComprometidoSubtrai,
' glfClickButtonConsultaDocumento) and defer some UI work with BeginInvoke until the current event
' has finished.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports SUControls.modSUControls
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Dominio.Core.Enumeradores
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Does anything only when supValidaCampo accepts the field and the prefeitura is "RO"; for any
    ''' other UF, leaving the model field has no effect.
    ''' </summary>
    Private Sub txtnrModeloNF_Leave() Handles txtnrModeloNF.Leave
        Dim DocumentoLiquidacaoVM As New DocumentoLiquidacaoViewModel()

        If supValidaCampo(txtnrModeloNF) Then
            If glbUFPrefeitura = "RO" Then
                ' With cboEstorno at index 0 or 2, an empty model while opened from the menu
                ' (locPeloMenu <> 0) leaves only Exclui enabled and stops; otherwise an unfilled
                ' model also stops here.
                If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 2 Then
                    If txtnrModeloNF.Text = "" AndAlso locPeloMenu <> 0 Then
                        sbbButtonBar.ButtonEnabled("Exclui") = True
                        sbbButtonBar.ButtonEnabled("Grava") = False
                        Exit Sub
                    ElseIf supCampoPreenchido(txtnrModeloNF) = False Then
                        Exit Sub
                    End If
                End If
                ' The reversal number is used only when cboEstorno is at index 1 and the model is
                ' empty. For example, estorno "3" with model "" gives 3, but estorno "3" with
                ' model "55" gives 0.
                Dim locNrEstorno%
                If (cboEstorno.ListIndex = 1) AndAlso (txtnrModeloNF.Text = "") Then
                    locNrEstorno% = Val(txtnrEstorno.Text)
                Else
                    locNrEstorno% = 0
                End If
                ' Only document types at list index 0 or 2 are looked up; other types leave the
                ' form unchanged.
                If cboTipoDocumento.ListIndex = 0 OrElse cboTipoDocumento.ListIndex = 2 Then
                    ' For a reversal, this first checks that a document exists for these keys and
                    ' the computed locNrEstorno; if none exists, the user is sent back to the
                    ' document number field.
                    If Val(txtnrEstorno.Text) > 0 Then
                        DocumentoLiquidacaoVM = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, txtnrModeloNF.Text,, locNrEstorno%, glbDatabaseMvtoODBC,, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID))

                        If DocumentoLiquidacaoVM Is Nothing Then
                            If (cboTipoDocumento.ListIndex = 0 OrElse cboTipoDocumento.ListIndex = 2) Then
                                supSMsgBox("M9999 - Documento não corresponde a Liquidação/Subempenho!", vbInformation)
                            Else
                                supSMsgBox("M9999 - Documento não corresponde a Liquidação/Subempenho de Restos!", vbInformation)
                            End If

                            supVoltaCampo(txtNrDocumento)
                            Exit Sub
                        Else
                            ' The result of the existence check is dropped; the lookup below
                            ' reloads with an empty series argument and the full txtnrEstorno
                            ' number instead of locNrEstorno.
                            DocumentoLiquidacaoVM = Nothing
                        End If
                    End If

                    DocumentoLiquidacaoVM = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text),
                                                                                mskdtAnoEmissao.Text,
                                                                                txtNrEmpenho.Text,
                                                                                Val(mskNrSubempenho.Text),
                                                                                Val(txtnrLiquidacao.Text),
                                                                                fugRetornaValorCombo(cboTipoDocumento),
                                                                                txtNrDocumento.Text,
                                                                                txtnrModeloNF.Text,
                                                                                "",
                                                                                Val(txtnrEstorno.Text),
                                                                                glbDatabaseMvtoODBC,, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID))
                    ' Reset first, so the amount to subtract stays 0 when no stored document is
                    ' found.
                    glfVlComprometidoSubtrai = 0
                    If Not (DocumentoLiquidacaoVM Is Nothing) Then
                        glfVlComprometidoSubtrai = If(IsNull(DocumentoLiquidacaoVM.vlDocumento), 0, DocumentoLiquidacaoVM.vlDocumento)

                        ' Model and authorization are copied only for tpDocumento 1, with a single
                        ' space standing in for null; other types get a single space in both
                        ' fields.
                        If DocumentoLiquidacaoVM.tpDocumento = 1 Then
                            txtnrModeloNF.Text = If(IsNull(DocumentoLiquidacaoVM.nrModeloNF), " ", DocumentoLiquidacaoVM.nrModeloNF)
                            txtnrAutorizacaoNF.Text = If(IsNull(DocumentoLiquidacaoVM.nrAutorizacaoNF), " ", DocumentoLiquidacaoVM.nrAutorizacaoNF)
                        Else
                            txtnrModeloNF.Text = " "
                            txtnrAutorizacaoNF.Text = " "
                        End If

                        txtValor.Text = DocumentoLiquidacaoVM.vlDocumento
                        mskdtEmissaoDocto.Text = If(IsNull(DocumentoLiquidacaoVM.dtEmissaoDocto), "", DocumentoLiquidacaoVM.dtEmissaoDocto)

                        ' Exclui is enabled only when the form was opened from the menu.
                        sbbButtonBar.ButtonEnabled("Exclui") = locPeloMenu <> 0
                    End If

                    If locPeloMenu <> 0 Then
                        sbbButtonBar.ButtonEnabled("Grava") = True
                    End If

                    ' After a lookup the header fields and the model field are locked, whether or
                    ' not a document was found.
                    glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, True)
                    txtnrModeloNF.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub txtnrSerie_Leave() Handles txtnrSerie.Leave

        ' Only "PA" requires the series, and the result of supCampoPreenchido is not acted on
        ' here.
        If supValidaCampo(txtnrSerie) Then
            If glbUFPrefeitura = "PA" Then
                supCampoPreenchido(txtnrSerie)
            End If
        End If

    End Sub

    Private Sub txtdsSerie_KeyPress(ByRef KeyAscii As Short) Handles txtdsSerie.KeyPress

        ' Backspace (8) always passes. Other keys pass only if they are digits 48–57, A–Z 65–90 or
        ' a–z 97–122. Setting KeyAscii to 0 cancels the key, so "-" (45) is dropped.
        If KeyAscii <> 8 Then
            If KeyAscii < 48 _
                    OrElse KeyAscii > 57 AndAlso KeyAscii < 65 _
                    OrElse KeyAscii > 90 AndAlso KeyAscii < 97 _
                    OrElse KeyAscii > 122 Then
                KeyAscii = 0
            Else
                ' For these ASCII ranges Asc(Chr(x)) returns x, so accepted keys pass through
                ' unchanged.
                KeyAscii = Asc(Chr(KeyAscii))
            End If
        End If

    End Sub

    Private Sub SpndtAnoEmissao_DownClick() Handles SpndtAnoEmissao.DownClick

        ' The year is never decremented below 1: "2" becomes "1", and "1" stays as it is.
        If Val(mskdtAnoEmissao.Text) > 1 Then
            mskdtAnoEmissao.Text = Val(mskdtAnoEmissao.Text) - 1
        End If

    End Sub

    Private Sub SpndtAnoEmissao_UpClick() Handles SpndtAnoEmissao.UpClick

        ' AndAlso binds tighter than OrElse. With movement year Y, Prestacao stops incrementing at
        ' Y-1 and Normal at Y; any other liquidation type never increments.
        If (Val(mskdtAnoEmissao.Text) < Year(VariaveisGlobais.glbDtMovimento) - 1) AndAlso (glfTipoLiquidacao = TipoLiquidacaoEnum.Prestacao) OrElse (Val(mskdtAnoEmissao.Text) < Year(VariaveisGlobais.glbDtMovimento)) AndAlso (glfTipoLiquidacao = TipoLiquidacaoEnum.Normal) Then
            mskdtAnoEmissao.Text = Val(mskdtAnoEmissao.Text) + 1
        End If

    End Sub

    Private Sub txtNrAIDF_KeyPress(ByRef KeyAscii As Short) Handles txtNrAIDF.KeyPress

        ' Single quote (39) and double quote (34) are rejected by zeroing KeyAscii.
        If ((KeyAscii = 39) OrElse (KeyAscii = 34)) Then
            KeyAscii = 0
        End If

        'não aceitar ctrl + v
        If KeyAscii = 22 Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtdsSerie_Leave() Handles txtdsSerie.Leave

        ' Field validation is enforced only when glfPesquisa is Nothing; with a search object
        ' present, this check is skipped.
        If glfPesquisa Is Nothing AndAlso supValidaCampo(txtdsSerie) = False Then Exit Sub

        ' Outside "PR", for document type index 0, the series becomes mandatory under SICOM
        ' ControlAdm or in "RS".
        If glfPesquisa Is Nothing AndAlso glbUFPrefeitura <> "PR" AndAlso cboTipoDocumento.ListIndex = 0 Then
            If glbUsaSICOM = enuSICOM.ControlAdm OrElse glbUFPrefeitura = "RS" Then
                If Not supCampoPreenchido(txtdsSerie) Then
                    Exit Sub
                End If
            End If
        End If

        ' The series is reformatted according to the document type index before it is used to load
        ' the empenho document.
        txtdsSerie.Text = glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex)

        ' In "PR" the empenho document is loaded only when glfPesquisa exists; focus moves to the
        ' value field in every case.
        If glbUFPrefeitura <> "PR" OrElse glfPesquisa IsNot Nothing Then
            subCarregaDocumentoEmpenho()
        End If

        txtValor.SetFocus()
    End Sub

    Private Sub txtNrDocumento_ButtonClick() Handles txtNrDocumento.ButtonClick
        ' Needs the liquidation date, because it is converted with CDate and passed to both the
        ' REINF permission check and the invoice query.
        If supCampoPreenchido(mskdtLiquidacao) = True Then
            Try
                ' If REINF invoice consultation is allowed for this liquidation, the REINF service
                ' invoice path is used; otherwise the liquidation document consult is used.
                If glfDoctoLiquidacao.FunPermiteConsultarNotaFiscalReinf(Val(txtnrLiquidacao.Text), txtNrEmpenho.Text, Val(txtnrEstorno.Text) > 0, CDate(mskdtLiquidacao.Text)) Then
                    Dim notaFiscalServicoReinfVM As NotaFiscalServicoViewModel
                    Dim notaFiscalServicoReinfSv As New NotaFiscalServicoServico(False)
                    subDefineTamanhoMaximoCampo(True)

                    ' The RPS flag comes from the document type text containing "RPS". A result of
                    ' Nothing ends the handler without changing focus or flags.
                    notaFiscalServicoReinfVM = notaFiscalServicoReinfSv.ConsultarDocumentoLiquidacao(Val(mskcdUG.Text), Val(mskCdFornecedor.Text), Val(txtnrLiquidacao.Text), txtNrEmpenho.Text, cboTipoDocumento.Text.Contains("RPS"), Val(txtnrEstorno.Text) > 0, CDate(mskdtLiquidacao.Text), modConstantesGerais.glbDataBasePAODBC)
                    If notaFiscalServicoReinfVM IsNot Nothing Then
                        ' Reloads the chosen invoice by its ID before the form is filled. If
                        ' filling fails, focus returns to the document number.
                        notaFiscalServicoReinfVM = notaFiscalServicoReinfSv.Obter(notaFiscalServicoReinfVM.ID, modConstantesGerais.glbDataBasePAODBC)

                        If Not FunPreencheDadosNotaFiscalServico(notaFiscalServicoReinfVM) Then
                            supVoltaCampo(txtNrDocumento)
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    Dim DocumentoLiquidacaoVM As DocumentoLiquidacaoViewModel

                    ' Reads the ledger from the exercise database and passes restos, adjustment
                    ' and prestação-reversal flags; a Nothing result skips loading and only queues
                    ' the attachment message below.
                    DocumentoLiquidacaoVM = glfDocumentoLiquidacaoServico.Consultar(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), glfOperacaoLiquidacao, glfTipoLiquidacao, Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.MSODBC), glfRestosAnosAnteriores, funComplementoTitulo(" - No Ano"), glfExisteDoctoAjuste, glfIsEstornoLiqPrestacao, glbDatabaseMvtoODBC)

                    If DocumentoLiquidacaoVM Is Nothing = False Then
                        ' Outside PA/RO, the fiscal series combo is cleared before the document
                        ' data is loaded, and field sizes are then reset for non-REINF entry.
                        If Not glfDoctoLiquidacao.EhUf_PA_RO Then
                            cboTipoSerieDocFiscal.ListIndex = -1
                        End If
                        subCarregaDadosDocumento(DocumentoLiquidacaoVM.ID, Val(mskcdUG.Text), Val(txtnrEstorno.Text) > 0)

                        If Not glfDoctoLiquidacao.EhUf_PA_RO Then

                            subDefineTamanhoMaximoCampo(False)


                            'Tratamento de exibição da Série do documento fiscal.
                            '- Usuário não informa a série para notas fiscais com outros tipos de modelos, por isto devemos deixa-lo desabilitado.
                            '- Caso contrário, o usuário deverá informar a série.
                            If glfOperacaoLiquidacao <> TipoOperacaoLiquidacao.Corporativo AndAlso glbUFPrefeitura = "PR" AndAlso cboTipoDocumento.ListIndex = 0 Then
                                lblSerie.Enabled = True
                                cboTipoSerieDocFiscal.Enabled = True
                            Else
                                lblSerie.Enabled = False
                                cboTipoSerieDocFiscal.Enabled = False
                                ' When the series combo is disabled, HabilitaDsSerie decides
                                ' whether the free-text series field can be edited for this type
                                ' and operation.
                                txtdsSerie.Enabled = glfDoctoLiquidacao.HabilitaDsSerie(cboTipoDocumento, glfOperacaoLiquidacaoSet, glfOperacaoLiquidacao, fugRetornaValorCombo(cboTipoDocumento))
                            End If
                        End If


                        ' Queued with BeginInvoke, so the REINF model event setup runs after this
                        ' click has finished and the loaded values are already in place.
                        BeginInvoke(Sub()
                                        subHabilitaEventoModeloReinf()
                                    End Sub)

                        ' The attachment buttons depend on whether the loaded document has an
                        ' attached file, meaning ID_ARQUIVO_ANEXADO greater than 0.
                        glfDoctoLiquidacao.subHabilitaBotoesAnexo(glbUFPrefeitura, sbbButtonBar, DocumentoLiquidacaoVM.ID_ARQUIVO_ANEXADO = 0, False, False, DocumentoLiquidacaoVM.ID_ARQUIVO_ANEXADO > 0)
                    End If

                    ' Queued whether or not a document was found, with False as its second
                    ' argument; the RO Leave path relies on the default instead.
                    BeginInvoke(Sub()
                                    subDefineMsgObrigatoriedadeArquivoAnexadoReinf("documento", False)
                                End Sub)
                End If

                ' Set only when the consult completes without an early exit or an exception;
                ' editing the document number clears it again.
                glfClickButtonConsultaDocumento = True

                supProximoCampo(Me)
            Catch ex As Exception
                ' Any exception is reported through sugTrataMensagensSistema, and then the flag
                ' and focus steps above are skipped.
                sugTrataMensagensSistema(ex)
            End Try
        End If
    End Sub

    Private Sub txtNrDocumento_Change() Handles txtNrDocumento.Change
        ' Dropping the held invoice makes the next lookups pass invoice ID 0 and lets the Leave
        ' handler query REINF again.
        glfDoctoLiquidacao.NotaFiscalServico = Nothing
        'controlando o clique do botão consultar documento
        glfClickButtonConsultaDocumento = False
    End Sub

    Private Sub txtnrDocumento_Leave() Handles txtNrDocumento.Leave
        Dim DocumentoLiquidacaoVM As New DocumentoLiquidacaoViewModel
        Dim locDocumentoLiquidacaoServico As New DocumentoLiquidacaoServico(False)
        Dim NotaFiscalServicoViewModel As NotaFiscalServicoViewModel = Nothing

        ' Skipped when focus is moving to cmdConsultaDocumento, so the consult button handler does
        ' the lookup instead of this handler.
        If Not Me.ActiveControl6 Is cmdConsultaDocumento AndAlso supValidaCampo(txtNrDocumento) Then
            If supCampoPreenchido(txtNrDocumento) Then
                If supCampoPreenchido(mskdtLiquidacao) = False Then Exit Sub

                ' An empty number is replaced by a single space before it is used as a lookup key.
                If txtNrDocumento.Text = "" Then
                    txtNrDocumento.Text = " "
                End If

                ' REINF is queried only when no invoice is held yet. When REINF consultation is
                ' not allowed, the REINF data is cleared instead.
                If glfDoctoLiquidacao.NotaFiscalServico Is Nothing Then
                    If glfDoctoLiquidacao.FunPermiteConsultarNotaFiscalReinf(Val(txtnrLiquidacao.Text), txtNrEmpenho.Text, Val(txtnrEstorno.Text) > 0, CDate(mskdtLiquidacao.Text)) Then
                        subDefineTamanhoMaximoCampo(True)

                        NotaFiscalServicoViewModel = New NotaFiscalServicoServico(False).ObterPorDocumento(Val(mskcdUG.Text), Val(mskCdFornecedor), Val(txtNrDocumento.Text), Val(txtnrLiquidacao.Text), txtNrEmpenho.Text, cboTipoDocumento.Text.Contains("RPS"), Val(txtnrEstorno.Text) > 0, CDate(mskdtLiquidacao.Text), modConstantesGerais.glbDataBasePAODBC)

                        ' If no invoice matches, processing continues with the normal document
                        ' lookup.
                        If NotaFiscalServicoViewModel IsNot Nothing Then
                            If Not FunPreencheDadosNotaFiscalServico(NotaFiscalServicoViewModel) Then
                                supVoltaCampo(txtNrDocumento)
                                Exit Sub
                            End If
                        End If

                    Else
                        glfDoctoLiquidacao.SubLimpaDadosReinf()
                    End If
                End If

                If glbUFPrefeitura = "RO" Then
                    ' In RO the document is looked up with reversal 0 and the result is kept in
                    ' the form-level glfDocumentoLiquidacaoViewmodel.
                    glfDocumentoLiquidacaoViewmodel = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, txtnrModeloNF.Text,, 0, glbDatabaseMvtoODBC,, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID))
                    If glfDocumentoLiquidacaoViewmodel Is Nothing Then
                        ' A missing document is an error only for reversals; the message names
                        ' Restos unless the document type is at index 1.
                        If Val(txtnrEstorno.Text) > 0 Then
                            If (cboTipoDocumento.ListIndex = 1) Then
                                supSMsgBox("Documento não corresponde a Liquidação/Subempenho.", vbInformation)
                            Else
                                supSMsgBox("Documento não corresponde a Liquidação/Subempenho de Restos.", vbInformation)
                            End If

                            supVoltaCampo(txtNrDocumento)
                            Exit Sub
                        End If
                    Else
                        ' Loads the same fields as the model field's Leave handler; non-type-1
                        ' documents also disable the model and authorization fields here.
                        glfVlComprometidoSubtrai = If(IsNull(glfDocumentoLiquidacaoViewmodel.vlDocumento), 0, glfDocumentoLiquidacaoViewmodel.vlDocumento)

                        If glfDocumentoLiquidacaoViewmodel.tpDocumento = 1 Then
                            txtnrModeloNF.Text = If(IsNull(glfDocumentoLiquidacaoViewmodel.nrModeloNF), " ", glfDocumentoLiquidacaoViewmodel.nrModeloNF)
                            txtnrAutorizacaoNF.Text = If(IsNull(glfDocumentoLiquidacaoViewmodel.nrAutorizacaoNF), " ", glfDocumentoLiquidacaoViewmodel.nrAutorizacaoNF)

                        Else
                            txtnrModeloNF.Text = " "
                            txtnrAutorizacaoNF.Text = " "
                            txtnrModeloNF.Enabled = False
                            txtnrAutorizacaoNF.Enabled = False
                        End If

                        txtValor.Text = glfDocumentoLiquidacaoViewmodel.vlDocumento
                        mskdtEmissaoDocto.Text = If(IsNull(glfDocumentoLiquidacaoViewmodel.dtEmissaoDocto), "", glfDocumentoLiquidacaoViewmodel.dtEmissaoDocto)

                    End If

                    BeginInvoke(Sub()
                                    subDefineMsgObrigatoriedadeArquivoAnexadoReinf("documento")
                                End Sub)

                    ' Header fields are locked after the RO lookup in every case that reaches this
                    ' line.
                    glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, True)

                ElseIf glbUFPrefeitura = "PA" Then
                    Dim locVlLiquidado As Double

                    ' In PA a reversal must match a stored document, including its trimmed series;
                    ' the responsible person and electronic invoice number are taken from it.
                    If Val(txtnrEstorno.Text) > 0 Then
                        DocumentoLiquidacaoVM = locDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, txtnrModeloNF.Text, Trim(txtnrSerie.Text),,
                                                                                glbDatabaseMvtoODBC,, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID))
                        If DocumentoLiquidacaoVM Is Nothing Then
                            supSMsgBox("Documento não corresponde a Liquidação/Subempenho." _
                                       , vbInformation)

                            supVoltaCampo(txtNrDocumento)
                            Exit Sub
                        Else
                            mskResponsavelLiquidacao.Text = DocumentoLiquidacaoVM.cdPessoaResponsavel
                            mskResponsavelLiquidacao.Description = DocumentoLiquidacaoVM.nmPessoa

                            txtNrNotaFiscalEletronica.Text = DocumentoLiquidacaoVM.nrNotaFiscalEletronica

                        End If
                    End If

                    glfVlComprometidoSubtrai = 0
                    ' The second lookup passes an empty model and a single space for a blank
                    ' series; all displayed amounts are formatted with two decimals.
                    DocumentoLiquidacaoVM = locDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, "", If(txtnrSerie.Text = "", " ", txtnrSerie.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC,, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID))
                    If Not (DocumentoLiquidacaoVM Is Nothing) Then
                        glfVlComprometidoSubtrai = If(IsNull(DocumentoLiquidacaoVM.vlDocumento), 0, DocumentoLiquidacaoVM.vlDocumento)
                        txtnrSerie.Text = If(IsNull(DocumentoLiquidacaoVM.nrSerie), " ", DocumentoLiquidacaoVM.nrSerie)
                        txtValor.Text = VB6Methods.Format6(DocumentoLiquidacaoVM.vlDocumento, "#,###,###,###,##0.00", 0, 0)
                        mskdtEmissaoDocto.Text = DocumentoLiquidacaoVM.dtEmissaoDocto
                        mskResponsavelLiquidacao.Text = DocumentoLiquidacaoVM.cdPessoaResponsavel
                        mskResponsavelLiquidacao.Description = DocumentoLiquidacaoVM.nmPessoa
                        txtVlICMSDestacado.Text = VB6Methods.Format6(DocumentoLiquidacaoVM.vlICMSDestacado, "#,###,###,##0.00", 0, 0)
                        txtVlICMSRetido.Text = VB6Methods.Format6(DocumentoLiquidacaoVM.vlICMSRetido, "#,###,###,##0.00", 0, 0)
                        txtSerieSefa.Text = DocumentoLiquidacaoVM.nrSerieSeloSEFA
                        msknrSeloSEFA.Text = DocumentoLiquidacaoVM.nrSeloSEFA
                        mskcdCST.Text = DocumentoLiquidacaoVM.cdCST
                        txtNrNotaFiscalEletronica.Text = DocumentoLiquidacaoVM.nrNotaFiscalEletronica
                        ' The electronic invoice number can be edited only for the document type
                        ' at list index 6.
                        txtNrNotaFiscalEletronica.Enabled = cboTipoDocumento.ListIndex = 6

                        BeginInvoke(Sub()
                                        subHabilitaEventoModeloReinf()
                                    End Sub)

                    End If

                    ' For cboEstorno index 1 the value is capped by what is still uncovered. For
                    ' example, sum 500, glfVlLiquidado 800 and locTotalComprovado 400 give 500 >
                    ' 400, so 400 is shown.
                    If cboEstorno.ListIndex = 1 Then
                        locVlLiquidado = locDocumentoLiquidacaoServico.ObterSomaValor(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text),, glbDatabaseMvtoODBC, fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, txtnrSerie.Text)
                        If locVlLiquidado > glfVlLiquidado - locTotalComprovado Then
                            txtValor.Text = VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                        Else
                            txtValor.Text = VB6Methods.Format6(locVlLiquidado, "#,###,###,###,##0.00", 0, 0)
                        End If
                    End If

                    If locPeloMenu Then
                        BeginInvoke(Sub()
                                        subHabilitaEventoModeloReinf()
                                    End Sub)
                    End If

                    ' As in the RO path, header fields are locked after the PA lookup.
                    glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, True)
                End If


                ' Runs for every UF when the document number is numeric-only and filled, after any
                ' RO or PA handling above.
                If funRetornaNrDocumentoEhSomenteNumerico(True) AndAlso supCampoPreenchido(txtNrDocumento) Then

                    If txtNrDocumento.Text = "" Then
                        txtNrDocumento.Text = " "
                    End If

                    txtdsSerie.Enabled = glfDoctoLiquidacao.HabilitaDsSerie(cboTipoDocumento, glfOperacaoLiquidacaoSet, glfOperacaoLiquidacao, fugRetornaValorCombo(cboTipoDocumento))
                    ' If an invoice was found in this Leave while the series is empty or zero (Val
                    ' of blank text is 0), focus moves to the series field. Its Leave handler then
                    ' loads the empenho document.
                    If glfPesquisa Is Nothing AndAlso glbUFPrefeitura <> "PR" AndAlso cboTipoDocumento.ListIndex = 0 AndAlso Val(txtdsSerie.Text) <= 0 AndAlso Not NotaFiscalServicoViewModel Is Nothing Then
                        txtdsSerie.Enabled = True
                        supVoltaCampo(txtdsSerie)
                        glfClickButtonConsultaDocumento = False
                        Exit Sub
                    End If

                    subCarregaDocumentoEmpenho()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' List index 1 selects the year before the movement year; any other index selects the movement
    ''' year. The form is then reconfigured for the empenho type.
    ''' </summary>
    Private Sub cboIdEmpenho_Leave() Handles cboIdEmpenho.Leave
        If supValidaCampo(cboIdEmpenho) = True Then
            If cboIdEmpenho.ListIndex <> 1 Then
                mskdtAnoEmissao.Text = Year(VariaveisGlobais.glbDtMovimento)
            Else
                mskdtAnoEmissao.Text = Year(VariaveisGlobais.glbDtMovimento) - 1
            End If
            subSetFormByTipoEmpenho()
        End If
    End Sub

End Class

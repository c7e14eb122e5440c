' Saves a settlement document when the button bar's save button is pressed. It first checks the
' required fields. Outside PA/RO it hands the save to subGravaDocumentoLiquidacao_OutrosEstados.
' For PA/RO it checks state-specific fields, looks the document up to choose between insert and
' update, checks the value against the amount still to be proven, and writes inside a transaction.
' It then reads the proven total again and either prepares the form for another document or closes
' or clears it. glfDocumentoLiquidacaoViewmodel and locTotalComprovado are overwritten several
' times along the way, so each read depends on the step just before it.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary


Partial Public Class frmDocumentoLiquidacao
	Inherits SUControls.SUForm
	Implements IPesquisaOpenForm

    ''' <summary>
    ''' Passed with the emission-date mask to supValidaData in the non-PA branch of the PA/RO save;
    ''' being a class field, it keeps its value after the save routine returns.
    ''' </summary>
    Private locdtEmissaoDocto As Object

    ''' <exclude />
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Filled by funGravarArquivoAnexado and then passed to PreencherModelComDadosTela, so the
        ' model built from the screen carries the attached file's id.
        Dim idArquivoAnexado As Integer
        ' Passed to ValidarChaveNFeDiferentePadrao and then shown in the warning as the key's
        ' character count; as a Short it starts at 0 unless that call fills it.
        Dim TamChaveNF As Short

        'Valida se foi preenchido a Data de Emissao
        If Not supCampoPreenchido(mskdtEmissaoDocto) Then
            ' Without an emission date nothing is saved: the date field is unlocked, and outside
            ' the PA/RO case the due date too, so the user can fill them and press save again.
            mskdtEmissaoDocto.Enabled = True
            If Not glfDoctoLiquidacao.EhUf_PA_RO() Then
                mskDtVencimento.Enabled = True
            End If
        Else
            ' With a date present, the emission date is checked first; document number, numeric
            ' value and the class's own mandatory fields must then pass before any save logic
            ' runs.
            subValidarDataEmissao()

            If supCampoPreenchido(txtNrDocumento) AndAlso supNumericoPreenchido(txtValor, False) AndAlso _
                glfDoctoLiquidacao.FunValidaCamposObrigatorios() Then

                ' UC 1087 - Grava o Documento de Liquidação
                If Not glfDoctoLiquidacao.EhUf_PA_RO() Then
                    ' Outside PA/RO the whole save is delegated; the transaction, insert/update
                    ' choice and total recalculation below run only in the PA/RO branch.
                    subGravaDocumentoLiquidacao_OutrosEstados()
                Else
                    If glbUFPrefeitura = "PA" Then
                        ' For PA the series is mandatory: a blank series field is unlocked so it
                        ' can be typed into, and series, CST and responsible person must all be
                        ' filled or the save stops.
                        If Trim(txtnrSerie.Text) = "" Then
                            txtnrSerie.Enabled = True
                        End If

                        If Not (supCampoPreenchido(txtnrSerie) AndAlso supCampoPreenchido(mskcdCST) AndAlso _
                            supCampoPreenchido(mskResponsavelLiquidacao)) Then
                            Exit Sub
                        End If

                        ' The electronic invoice key is checked only while its field is enabled;
                        ' an empty or invalid key stops the save without a message from this
                        ' routine.
                        If txtNrNotaFiscalEletronica.Enabled Then
                            If supCampoPreenchido(txtNrNotaFiscalEletronica) AndAlso glfDoctoLiquidacao.funValidaChaveNFe(txtNrNotaFiscalEletronica) Then
                                ' A key that passes basic validation but has a non-standard length
                                ' is rejected as not being a model 55 electronic invoice, and
                                ' focus goes back to the key field.
                                If glfDoctoLiquidacao.ValidarChaveNFeDiferentePadrao(txtNrNotaFiscalEletronica.Text, TamChaveNF) Then
                                    supSMsgBox("O Documento Fiscal informado possui Chave de Acesso / Código de Verificação " & vbCrLf & _
                                    "                                com " & CStr(TamChaveNF) & " caracteres, evidenciando não ser uma Nota Fiscal " & vbCrLf & _
                                    "                                Eletrônica Modelo 55 (Padrão SINIEF 07/05)." _
                                    , vbInformation)
                                    supVoltaCampo(txtNrNotaFiscalEletronica)
                                    Exit Sub
                                End If
                            Else
                                Exit Sub
                            End If
                        End If

                        ' Empty ICMS amounts become "0" so the model built from the screen
                        ' receives a zero instead of an empty string.
                        If txtVlICMSDestacado.Text = "" Then
                            txtVlICMSDestacado.Text = "0"
                        End If

                        If txtVlICMSRetido.Text = "" Then
                            txtVlICMSRetido.Text = "0"
                        End If
                    Else
                        ' For an invoice (first entry of the document-type list) the model and
                        ' authorization numbers are required; each blank one is unlocked and the
                        ' save stops if it stays empty.
                        If cboTipoDocumento.ListIndex = 0 And txtnrModeloNF.Text = "" Then 'Nota fiscal
                            txtnrModeloNF.Enabled = True

                            If Not supCampoPreenchido(txtnrModeloNF) Then
                                Exit Sub
                            End If
                        End If

                        If cboTipoDocumento.ListIndex = 0 And txtnrAutorizacaoNF.Text = "" Then 'Nota fiscal
                            txtnrAutorizacaoNF.Enabled = True

                            If Not supCampoPreenchido(txtnrAutorizacaoNF) Then
                                Exit Sub
                            End If
                        End If

                        'CUIDADO - Essa validação não pode ser movida da posição atual
                        'pois poderia invalidar a validação acima, podendo o txtnrSerie
                        'perder o foco por duas vezes, causando erro ao usuário

                        If Not supValidaData(mskdtEmissaoDocto, locdtEmissaoDocto) Then
                            ' On an invalid emission date, focus goes back to the date field and
                            ' nothing is written.
                            supVoltaCampo(mskdtEmissaoDocto)
                            Exit Sub
                        End If

                    End If

                    ' Everything from the lookups to the commit runs inside this Try: an exception
                    ' rolls back and reports the error, and Finally restores the mouse pointer
                    ' even when an Exit Sub leaves after the hourglass was set.
                    Try

                        'ESTORNO
                        If Val(txtnrEstorno.Text) > 0 Then 'VERIFICA SE EH ESTORNO
                            ' For a reversal (estorno number above 0) the original document is
                            ' looked up with estorno number 0. A missing original stops the save,
                            ' and so does a reversal above its value: with an original of 500.00,
                            ' 600.00 is refused and 500.00 accepted. The wording depends on
                            ' whether the estorno combo is on its first entry or a restos entry.
                            glfDocumentoLiquidacaoViewmodel = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), CType(mskdtAnoEmissao.Text, Integer), txtNrEmpenho.Text, _
                                                                                              Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), _
                                                                                              fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, _
                                                                                              "", Trim(txtnrSerie.Text), 0, glbDatabaseMvtoODBC, glfTipoLiquidacao, _
                                                                                              If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID), _
                                                                                              glfDoctoLiquidacao.GetComboValue(cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF), _
                                                                                              glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex), 0)

                            If Not glfDocumentoLiquidacaoViewmodel Is Nothing Then
                                If glfDocumentoLiquidacaoViewmodel.vlDocumento < CDec(txtValor.Text) Then
                                    If cboEstorno.ListIndex = 0 Then
                                        supSMsgBox("Valor estornado maior que o Liquidado/Subempenho para este documento!", vbInformation)
                                    Else
                                        supSMsgBox("Valor estornado maior que o Liquidado de Restos/Subempenho de Restos para este documento!", vbInformation)
                                    End If
                                    supVoltaCampo(txtValor)
                                    Exit Sub
                                End If
                            Else
                                txtNrDocumento.Enabled = True
                                If cboEstorno.ListIndex = 0 Then
                                    supSMsgBox("Documento não corresponde a Liquidação/Subempenho!", vbInformation)
                                Else
                                    supSMsgBox("Documento não corresponde a Liquidação de Restos/Subempenho de Restos!", vbInformation)
                                End If
                                supVoltaCampo(txtNrDocumento)
                                Exit Sub
                            End If
                        End If

                        ' Same key, now with the entered estorno number. A hit means the document
                        ' already exists, so its ID goes to glfIdDocumentoLiquidacao and the save
                        ' becomes an update; no hit means an insert. This replaces the view model
                        ' from the reversal check.
                        glfDocumentoLiquidacaoViewmodel = glfDocumentoLiquidacaoServico.Obter(Val(mskcdUG.Text), CType(mskdtAnoEmissao.Text, Integer), txtNrEmpenho.Text, _
                                                                                              Val(mskNrSubempenho.Text), Val(txtnrLiquidacao.Text), _
                                                                                              fugRetornaValorCombo(cboTipoDocumento), txtNrDocumento.Text, _
                                                                                              "", Trim(txtnrSerie.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, _
                                                                                              glfTipoLiquidacao, If(glfDoctoLiquidacao.NotaFiscalServico Is Nothing, 0, glfDoctoLiquidacao.NotaFiscalServico.ID), _
                                                                                              glfDoctoLiquidacao.GetComboValue(cboTipoSerieDocFiscal.Text, enumComboDoctoLiquidacao.enuComboTipoSerieNF), _
                                                                                              glfDoctoLiquidacao.funRetornaCampoSerieFormatado(txtdsSerie.Text, cboTipoDocumento.ListIndex), 0)

                        Dim operacao As String
                        If Not glfDocumentoLiquidacaoViewmodel Is Nothing Then
                            glfIdDocumentoLiquidacao = glfDocumentoLiquidacaoViewmodel.ID
                            operacao = "Alteracao"
                        Else
                            operacao = "Inclusao"
                        End If

                        ' Proven total for this liquidation and estorno number as stored, read
                        ' before the new value is counted.
                        locTotalComprovado = glfDocumentoLiquidacaoServico.ObterValorComprovado(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), _
                                                                                                Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, -1, 0.0R, 0, "", 0, False)

                        ' The limit is the liquidated amount minus the proven total, with
                        ' glfVlComprometidoSubtrai added back. Example: liquidated 1,000.00,
                        ' proven 700.00, subtract 200.00 gives 1,000 − (700 − 200) = 500.00, so
                        ' 500.00 passes and 500.01 is refused.
                        If CDec(txtValor.Text) > (glfVlLiquidado - (locTotalComprovado - glfVlComprometidoSubtrai)) Then
                            supSMsgBox("M9999 - Valor maior que o Total a Comprovar!", vbInformation)
                            supVoltaCampo(txtValor)
                            Exit Sub
                        End If

                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                        'checar autorizacao de inclusao,exclusao e alteracao de documentos de liquidacao

                        If locPeloMenu <> False Then
                            ' Permission for the pressed button is checked only when the form came
                            ' from the menu and not from a search; a refusal leaves before the
                            ' transaction starts.
                            If glfPesquisa Is Nothing Then
                                'Não executar a checagem de autorização quando o formulário for acionado através
                                'de uma pesquisa
                                If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                                    Exit Sub
                                End If
                            End If
                        End If

                        ' The transaction opens and multi-user access is blocked before any write,
                        ' so the writes that follow are covered by the Catch's rollback.
                        sugBeginTrans()
                        SugBloqueiaAcessoMultiUsuario()

                        ' Form values are copied into glfDoctoLiquidacao before it writes the
                        ' attachment.
                        subPreencheParametrosClasseDocumento(glfDoctoLiquidacao)

                        ' A failed attachment write is passed to sugRepassaMensagemExcecao; the
                        ' save goes on here unless that helper raises.
                        If Not glfDoctoLiquidacao.funGravarArquivoAnexado(mskcdUG.Text, idArquivoAnexado) Then
                            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar arquivo anexado.")
                        End If

                        glfDocumentoLiquidacaoViewmodel = PreencherModelComDadosTela(idArquivoAnexado)

                        ' The operation chosen by the earlier lookup decides between insert and
                        ' update; both receive the movement and PA database connections.
                        If operacao = "Inclusao" Then
                            glfDocumentoLiquidacaoServico.Adicionar(Me.glfDocumentoLiquidacaoViewmodel, glbDatabaseMvtoODBC, glbDataBasePAODBC)
                        Else
                            glfDocumentoLiquidacaoServico.Atualizar(Me.glfDocumentoLiquidacaoViewmodel, glbDatabaseMvtoODBC, glbDataBasePAODBC)

                        End If

                        sugCommitTrans()

                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                        ' Only when the form was not opened from the menu is the successful save
                        ' recorded in locGravouDocumento.
                        If locPeloMenu <> True Then
                            locGravouDocumento = True

                        End If

                        ' The displayed proven total is projected locally by adding the new value;
                        ' glfVlComprometidoSubtrai is removed except for a reversal outside RO.
                        ' Example: proven 700.00, new 300.00, subtract 200.00 gives 800.00, but
                        ' 1,000.00 for such a reversal; the to-prove label shows liquidated minus
                        ' that figure.
                        If glbUFPrefeitura = "RO" Then
                            locTotalComprovado = (locTotalComprovado + CDec(txtValor.Text)) - glfVlComprometidoSubtrai
                        Else
                            If Val(txtnrEstorno.Text) > 0 Then
                                locTotalComprovado = locTotalComprovado + CDec(txtValor.Text)
                            Else
                                locTotalComprovado = (locTotalComprovado + CDec(txtValor.Text)) - glfVlComprometidoSubtrai
                            End If
                        End If

                        lblVlComprovado.Caption = VBLibrary.VB6Methods.Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                        lblVlaComprovar.Caption = VBLibrary.VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00", 0, 0)

                        'testa se existem movimentos para o passivo atual (caso o usuario informe valor MAIOR q o movimento),
                        'se existir, zera o valor a comprovar e nao deixa o usuario incluir mais nada

                        locTotalComprovado = 0

                        ' The proven total is then read again from the service, so the decision
                        ' below uses stored data including the document just committed, not the
                        ' projected label value.
                        locTotalComprovado = glfDocumentoLiquidacaoServico.ObterValorComprovado(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), _
                                                                                                Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, -1, 0.0R, 0, "", 0, False)

                        ' With an amount still to prove, the form stays open for the next
                        ' document; with none left it is closed or cleared.
                        If (glfVlLiquidado - locTotalComprovado) > 0 Then
                            Me.cboTipoDocumento.Enabled = True
                            txtNrDocumento.Enabled = True

                            ' The consult-document button is off for estorno entries 0 and 2 and
                            ' on for the others.
                            If cboEstorno.ListIndex = 0 Or cboEstorno.ListIndex = 2 Then
                                cmdConsultaDocumento.Enabled = False
                            Else
                                cmdConsultaDocumento.Enabled = True
                            End If


                            ' RO starts the next document at value 0; other states prefill the
                            ' remaining amount to prove.
                            If glbUFPrefeitura = "RO" Then
                                txtValor.Text = "0"
                            Else
                                txtValor.Text = VBLibrary.VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                            End If
                            ' For form types 1, 3, 5, 7 or estorno entries 0 and 2 the next
                            ' document starts blank. The type becomes invoice for form types 1 and
                            ' 3 or estorno entry 0; otherwise RO gets receipt (entry 2), and
                            ' elsewhere the selection is kept. Example: form type 5 with estorno
                            ' entry 2 in RO selects receipt.
                            If glbFormDocto = 1 Or glbFormDocto = 3 Or glbFormDocto = 5 Or _
                           glbFormDocto = 7 Or cboEstorno.ListIndex = 0 Or cboEstorno.ListIndex = 2 _
                            Then
                                If glbFormDocto = 1 Or glbFormDocto = 3 Or cboEstorno.ListIndex = 0 Then
                                    cboTipoDocumento.ListIndex = 0 'Nota fiscal
                                Else
                                    If glbUFPrefeitura = "RO" Then
                                        cboTipoDocumento.ListIndex = 2 'Recibo
                                    End If
                                End If

                                txtNrDocumento.Enabled = True
                                txtnrSerie.Enabled = True
                                txtnrSerie.Text = ""
                                txtNrNotaFiscalEletronica.Text = Nothing
                                txtNrDocumento.Text = ""
                                txtnrModeloNF.Text = ""
                                txtnrAutorizacaoNF.Text = ""

                                mskdtEmissaoDocto.Enabled = True
                                mskdtEmissaoDocto.Text = ""
                                mskDtVencimento.Enabled = True
                                mskDtVencimento.Text = ""
                                glfDoctoLiquidacao.SubLimpaDocumento()
                                supVoltaCampo(cboTipoDocumento)


                            Else
                                ' Otherwise the fields are prefilled from ObterDadosSomaValor for
                                ' the same liquidation key. With no result they are cleared and
                                ' the type is reset to invoice; in both cases the consult button
                                ' is enabled.
                                Dim documentosBanco As DocumentoLiquidacaoViewModel = New DocumentoLiquidacaoViewModel
                                documentosBanco = glfDocumentoLiquidacaoServico.ObterDadosSomaValor(
                                                    Val(mskcdUG.Text),
                                                    Val(mskdtAnoEmissao.Text),
                                                    txtNrEmpenho.Text,
                                                    Val(mskNrSubempenho.Text),
                                                    Val(txtnrLiquidacao.Text),
                                                    glbDatabaseMvtoODBC
                                                )
                                If Not documentosBanco Is Nothing Then
                                    sugPosicionaCombo(cboTipoDocumento, documentosBanco.tpDocumento)
                                    txtNrDocumento.Text = documentosBanco.nrDocumento
                                    txtnrModeloNF.Text = documentosBanco.nrModeloNF
                                    txtnrAutorizacaoNF.Text = documentosBanco.nrAutorizacaoNF
                                    txtValor.Text = documentosBanco.vlDocumento
                                    mskdtEmissaoDocto.Text = documentosBanco.dtEmissaoDocto
                                    txtnrSerie.Text = documentosBanco.nrSerie

                                Else
                                    cboTipoDocumento.ListIndex = 0
                                    txtNrDocumento.Text = ""
                                    txtnrModeloNF.Text = ""
                                    txtnrAutorizacaoNF.Text = ""
                                    mskdtEmissaoDocto.Text = ""
                                    txtnrSerie.Text = ""
                                    txtNrNotaFiscalEletronica.Text = Nothing

                                    glfDoctoLiquidacao.SubLimpaDocumento()

                                End If
                                cmdConsultaDocumento.Enabled = True
                                supVoltaCampo(cboTipoDocumento)
                            End If
                        Else
                            ' Nothing left to prove: when opened outside the menu or from a
                            ' search, saving is disabled and the form unloaded, with the search
                            ' flagged to refresh if one opened it; from the menu without a search
                            ' the form is only cleared.
                            If locPeloMenu <> True Or glfPesquisa Is Nothing = False Then

                                If Not glfPesquisa Is Nothing Then
                                    glfRefreshPesquisa = True
                                End If

                                sbbButtonBar.ButtonEnabled("Grava") = False
                                VBLibrary.VB6Methods.Unload6(Me)

                            Else
                                supLimpaForm(Me)
                            End If
                        End If
                    Catch excecao As Exception
                        ' The rollback comes before the message, so the transaction is closed
                        ' before the user sees the error.
                        sugRollback()
                        sugTrataMensagensSistema(excecao)
                    Finally
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                    End Try

                End If
            End If
        End If

    End Sub
End Class

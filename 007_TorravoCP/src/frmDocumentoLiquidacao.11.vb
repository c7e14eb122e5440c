' Handles entry and validation of the document behind a liquidation: its type, number, series,
' fiscal fields, emission and due dates, CST code, seal and payment process. Each Leave handler
' first calls supValidaCampo, then applies rules chosen by glbUFPrefeitura, glbExercicio and the
' liquidation type, and on failure shows a message and sends focus back with supVoltaCampo. The
' liquidation and emission dates sit in form-level fields shared by mskdtLiquidacao_Change and
' subValidarDataEmissao, which also compares them with the empenho emission date.
' cmdConsultaDocumento_Click fills the same fields from a stored document through the liquidation
' document service.
Imports System.Data.SqlClient
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm
    Implements IPesquisaOpenForm

    ''' <summary>
    ''' Liquidation and document emission dates are held as Object so they can carry either a date
    ''' or 0; both are passed to supValidaData before subValidarDataEmissao compares them.
    ''' </summary>
    Dim glfDtLiquidacao, glfDtEmissaoDocto As Object
    ''' <summary>
    ''' Empenho emission date, read only in the "PA" branch of subValidarDataEmissao and converted
    ''' with CDate6 before the comparison.
    ''' </summary>
    Dim locdtEmissaoEmpenho As Object

    ''' <summary>
    ''' Enables or fills the series, electronic invoice number, model and authorization fields for
    ''' the chosen document type and glbUFPrefeitura. It runs only when supValidaCampo accepts the
    ''' combo.
    ''' </summary>
    Private Sub cboTipoDocumento_Leave() Handles cboTipoDocumento.Leave
        Dim lNrAux As Short

        If supValidaCampo((cboTipoDocumento)) Then
            ' For "PA" and "RO" the jump to Saida_SP skips all the series and field-size logic
            ' below, so none of those rules apply to them.
            Select Case glbUFPrefeitura
                Case "PA"
                    ' Only list position 6 enables the electronic invoice number for "PA"; any
                    ' other selection disables it.
                    txtNrNotaFiscalEletronica.Enabled = cboTipoDocumento.ListIndex = 6

                    GoTo Saida_SP
                Case "RO"
                    If cboTipoDocumento.ListIndex = 0 Then
                        txtnrModeloNF.Enabled = True
                        txtnrAutorizacaoNF.Enabled = True
                    Else
                        txtnrModeloNF.Enabled = False
                        txtnrAutorizacaoNF.Enabled = False
                    End If
                    ' Resets locSelecionouLiquidacao whenever "RO" leaves the type combo.
                    locSelecionouLiquidacao = 0

                    GoTo Saida_SP

            End Select

            ' The rules below use the value stored with the combo item, while the "PR" and "MS"
            ' blocks use its list position; the two are not interchangeable.
            lNrAux = fugRetornaValorCombo(cboTipoDocumento)

            ' HabilitaDsSerie gives the default enabling of the series text. The UF blocks below
            ' may override it, so their order matters.
            txtdsSerie.Enabled = glfDoctoLiquidacao.HabilitaDsSerie(cboTipoDocumento, glfOperacaoLiquidacaoSet, glfOperacaoLiquidacao, lNrAux)
            lblSerie.Enabled = (glbUFPrefeitura = "PR" AndAlso lNrAux = 1)

            If glbUFPrefeitura = "PE" AndAlso glbExercicio >= 2017 Then
                txtNrNotaFiscalEletronica.Enabled = (lNrAux = 1)
            End If

            ' For "PR", item value 1 enables the fiscal series type combo. The next block disables
            ' it again whenever the list position is past the first item.
            cboTipoSerieDocFiscal.Enabled = (glbUFPrefeitura = "PR" AndAlso lNrAux = 1)
            If glbUFPrefeitura = "PR" Then
                ' Any "PR" type past the first item forces series type position 11. Except in
                ' DispensaLicitacao operations, it also fills the series text with "Outras
                ' Séries". Going back to the first item clears that text only if it still holds
                ' that exact fill-in, so anything the user typed is kept.
                If cboTipoDocumento.ListIndex > 0 Then
                    cboTipoSerieDocFiscal.Enabled = False
                    cboTipoSerieDocFiscal.ListIndex = 11
                    If glfOperacaoLiquidacao = TipoOperacaoLiquidacao.DispensaLicitacao Then
                        txtdsSerie.Enabled = False
                    Else
                        txtdsSerie.Enabled = True
                        txtdsSerie.Text = "Outras Séries"
                    End If
                Else
                    If txtdsSerie.Text = "Outras Séries" Then
                        txtdsSerie.Text = ""
                    End If
                End If
            End If

            ' Recomputes the maximum field lengths after the type change has set which fields are
            ' enabled.
            subDefineTamanhoMaximoCampo(False)

            ' Outside "PR", a DispensaLicitacao operation with any type past the first item clears
            ' the series text.
            If glbUFPrefeitura <> "PR" Then
                If glfOperacaoLiquidacao = TipoOperacaoLiquidacao.DispensaLicitacao AndAlso cboTipoDocumento.ListIndex > 0 Then
                    txtdsSerie.Text = ""
                End If
            End If
            ' For "MS" the list position alone decides: positions 0, 2 and 6 enable the series
            ' text and override whatever was set above.
            If glbUFPrefeitura = "MS" Then
                If cboTipoDocumento.ListIndex = 0 Or cboTipoDocumento.ListIndex = 2 Or cboTipoDocumento.ListIndex = 6 Then
                    txtdsSerie.Enabled = True
                Else
                    txtdsSerie.Enabled = False
                End If
            End If
        End If

Saida_SP:

    End Sub

    ''' <summary>
    ''' Loads a stored document through ConsultarDadosValor, keyed by UG, year, empenho, subempenho,
    ''' operation, liquidation type and liquidation number, and copies it into the fields. If
    ''' nothing is found the fields are left as they are, but focus still returns to the type combo.
    ''' </summary>
    Private Sub cmdConsultaDocumento_Click() Handles cmdConsultaDocumento.Click
        Dim locDocumentoLiquidacao As DocumentoLiquidacaoViewModel

        locDocumentoLiquidacao = New DocumentoLiquidacaoViewModel

        locDocumentoLiquidacao = glfDocumentoLiquidacaoServico.ConsultarDadosValor(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), glfOperacaoLiquidacao, glfTipoLiquidacao, Val(txtnrLiquidacao.Text), False, "", glbDatabaseMvtoODBC)

        If locDocumentoLiquidacao IsNot Nothing Then
            sugPosicionaCombo(cboTipoDocumento, locDocumentoLiquidacao.tpDocumento)
            txtNrDocumento.Text = locDocumentoLiquidacao.nrDocumento
            txtnrModeloNF.Text = locDocumentoLiquidacao.nrModeloNF
            ' Amounts get digit grouping and two decimals, with the separators taken from the
            ' current culture; for example, 1234.5 shows as 1,234.50 under comma grouping.
            txtValor.Text = VB6Methods.Format6(locDocumentoLiquidacao.vlDocumento, "#,###,###,###,##0.00", 0, 0)
            mskdtEmissaoDocto.Text = VB6Methods.CDate6(locDocumentoLiquidacao.dtEmissaoDocto)
            txtnrAutorizacaoNF.Text = locDocumentoLiquidacao.nrAutorizacaoNF
            ' Clears glbItemSelect so that a value left by an earlier lookup is not read as a new
            ' selection.
            glbItemSelect = VB6VariantMethods.Null6

            ' Only "PA" loads the series, responsible person, ICMS amounts, SEFA seal and CST. The
            ' focus moves then step through the fields and end on the emission date.
            If glbUFPrefeitura = "PA" Then
                txtnrSerie.Text = locDocumentoLiquidacao.nrSerie
                mskResponsavelLiquidacao.Text = locDocumentoLiquidacao.cdPessoaResponsavel
                mskResponsavelLiquidacao.Description = locDocumentoLiquidacao.nmPessoa
                txtVlICMSDestacado.Text = VB6Methods.Format6(locDocumentoLiquidacao.vlICMSDestacado, "#,###,###,###,##0.00", 0, 0)
                txtVlICMSRetido.Text = VB6Methods.Format6(locDocumentoLiquidacao.vlICMSRetido, "#,###,###,###,##0.00", 0, 0)
                txtSerieSefa.Text = locDocumentoLiquidacao.nrSerieSeloSEFA
                msknrSeloSEFA.Text = locDocumentoLiquidacao.nrSeloSEFA
                mskcdCST.Text = locDocumentoLiquidacao.cdCST
                glbItemSelect = VB6VariantMethods.Null6
                txtNrDocumento.SetFocus()
                supProximoCampo(Me)
                mskdtEmissaoDocto.SetFocus()
            End If

            ' REINF data is loaded with the document ID and a flag that is True only when
            ' txtnrEstorno holds a number above 0.
            glfDoctoLiquidacao.SubPreencheDadosREINF(locDocumentoLiquidacao.ID, Val(mskcdUG.Text), (Val(txtnrEstorno.Text) > 0))

            glfDoctoLiquidacao.SubPreencheAquisicaoProducaoRural(locDocumentoLiquidacao)

        End If

        supVoltaCampo(cboTipoDocumento)

    End Sub

    ''' <summary>
    ''' Opens the CST lookup for "PA" only. A non-empty glbItemSelect means an item was picked;
    ''' supRetiraRetorno turns it into the field value, and then the global is cleared.
    ''' </summary>
    Private Sub mskcdCST_ButtonClick() Handles mskcdCST.ButtonClick

        If glbUFPrefeitura = "PA" Then

            glfDoctoLiquidacao.subExecutaConsultaCdCST()

            If glbItemSelect <> "" Then
                mskcdCST.Text = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                supProximoCampo(Me)
            End If

        End If

    End Sub

    ''' <summary>
    ''' For "PA", a filled CST must have a description from funObterDescricaoCdCST. An empty
    ''' description is treated as an unregistered code: a message is shown, focus goes back and
    ''' glbSnapShot is closed.
    ''' </summary>
    Private Sub mskCdCST_Leave() Handles mskcdCST.Leave

        If glbUFPrefeitura = "PA" Then

            If supValidaCampo(mskcdCST) Then

                If supCampoPreenchido(mskcdCST) Then

                    mskcdCST.Description = glfDoctoLiquidacao.funObterDescricaoCdCST(Val(mskcdCST.Text))

                    If mskcdCST.Description = "" Then
                        supSMsgBox("Código não cadastrado!", vbExclamation)
                        supVoltaCampo(mskcdCST)
                        glbSnapShot.Close()
                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Only the generic field check runs for the seal number.
    ''' </summary>
    Private Sub msknrSeloSEFA_Leave() Handles msknrSeloSEFA.Leave

        supValidaCampo(msknrSeloSEFA)

    End Sub

    ''' <summary>
    ''' For Restos liquidations an empty year defaults to the year before the movement date;
    ''' movement year N gives N-1.
    ''' </summary>
    Private Sub mskdtAnoEmissao_Enter() Handles mskdtAnoEmissao.Enter
        If glfTipoLiquidacao = TipoLiquidacaoEnum.Restos Then                           ' Condição acrescentada para atender o requisito 306 - manter ano da liquidação anterior preenchido
            If mskdtAnoEmissao.Text = "" Then
                mskdtAnoEmissao.Text = Year(glbDtMovimento) - 1
            End If
        End If

    End Sub

    Private Sub mskdtAnoEmissao_Leave() Handles mskdtAnoEmissao.Leave
        ' Ano de emissão deve ser menor que o ano do móvimento atual
        ' pois não pode emitir nota para o ano atual

        If glfTipoLiquidacao = TipoLiquidacaoEnum.Restos Then                           ' Condição acrescentada para atender o requisito 306 - Somente validar ano caso o tipo de liquidação seja resto.
            ' Restos need an earlier year, so a year equal to or after the movement year is
            ' refused: with movement year N, N-1 passes and N fails.
            If supValidaCampo(mskdtAnoEmissao) Then
                If supCampoPreenchido(mskdtAnoEmissao) Then
                    If Val(mskdtAnoEmissao.Text) >= Year(glbDtMovimento) Then
                        supSMsgBox("Ano inválido.", vbInformation)
                        supVoltaCampo(mskdtAnoEmissao)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskDtAnoProcessoPagamento_Leave() Handles mskDtAnoProcessoPagamento.Leave
        If supValidaCampo(mskDtAnoProcessoPagamento) Then
            ' In "ES" the year may be left empty. Elsewhere an empty value reads as 0 and also
            ' passes the check below, which rejects only values from 1 to 1849.
            If glbUFPrefeitura = "ES" AndAlso Not supCampoPreenchido(mskDtAnoProcessoPagamento) Then Exit Sub
            If Val(mskDtAnoProcessoPagamento.Text) > 0 AndAlso Val(mskDtAnoProcessoPagamento.Text) < 1850 Then
                supSMsgBox("Ano do Processo de Pagamento não pode ser inferior a 1850!", vbInformation)
                supVoltaCampo(mskDtAnoProcessoPagamento)
            End If
        End If
    End Sub

    ''' <summary>
    ''' If the calendar returns False, focus goes back to the emission date field.
    ''' </summary>
    Private Sub mskdtEmissaoDocto_ButtonClick() Handles mskdtEmissaoDocto.ButtonClick
        'chama calendário
        If Not fugMostraTelaCalendario(Me, mskdtEmissaoDocto) Then
            supVoltaCampo(mskdtEmissaoDocto)
        End If

    End Sub

    ''' <summary>
    ''' Checks the emission date against the liquidation date and the empenho emission date. The
    ''' rules depend on glbUFPrefeitura, glbExercicio, the liquidation type and
    ''' funEhNaturezaDespesa92. Each failure sends focus back to the emission field; from 2016 some
    ''' checks ask the user instead of refusing.
    ''' </summary>
    Private Sub subValidarDataEmissao()
        'valida data
        If Not supValidaData(mskdtEmissaoDocto, glfDtEmissaoDocto) Then
            supVoltaCampo(mskdtEmissaoDocto)
            Exit Sub
        End If

        ' The liquidation date is checked again here, so an invalid liquidation date also sends
        ' focus to the emission field rather than to its own.
        If Not supValidaData(mskdtLiquidacao, glfDtLiquidacao) Then
            supVoltaCampo(mskdtEmissaoDocto)
            Exit Sub
        End If

        'DATA DA EMISSÃO NÃO PODE SER MAIOR QUE DA LIQUIDAÇÃO
        If glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2016 Then
            If VB6VariantMethods.DateDiff6("d", glfDtEmissaoDocto, VB6Methods.CDate6(glfDtLiquidacao), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                supSMsgBox("Data de emissão maior que data da liquidação ( " & VB6Methods.CDate6(glfDtLiquidacao) & " ).", vbInformation)
                supVoltaCampo(mskdtEmissaoDocto)
                Exit Sub
            End If
        End If

        ' For "RO" the rules apply only to a filled date when funEhNaturezaDespesa92 is true.
        If glbUFPrefeitura = "RO" Then
            If mskdtEmissaoDocto.Text <> "" Then
                If glfDoctoLiquidacao.funEhNaturezaDespesa92 Then
                    ' For reversals or annulments the emission year must match the movement year,
                    ' and emission may not fall after the typed liquidation date.
                    If cboEstorno.ListIndex = eEstorno.sim OrElse cboEstorno.ListIndex = eEstorno.anulacao Then
                        If Year(CDate(mskdtEmissaoDocto.Text)) <> Year(glbDtMovimento) Then
                            supSMsgBox("Ano da Emissão do Documento não poderá ser diferente do Ano do Movimento!", vbInformation)
                            supVoltaCampo(mskdtEmissaoDocto)
                        Else
                            If VB6VariantMethods.DateDiff6("d", VB6Methods.CDate6(mskdtLiquidacao.Text), VB6Methods.CDate6(mskdtEmissaoDocto.Text), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                supSMsgBox("Data da emissão do documento maior que data da liquidação!", vbExclamation)
                                supVoltaCampo(mskdtEmissaoDocto)
                            End If
                        End If
                        Exit Sub
                    Else
                        ' Otherwise an emission before liquidation is refused only when it is also
                        ' in a different year, so an earlier date in the same year passes. An
                        ' emission after liquidation is refused in the next check.
                        If VB6VariantMethods.DateDiff6("d", VB6Methods.CDate6(glfDtLiquidacao), glfDtEmissaoDocto, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 AndAlso Year(VB6Methods.CDate6(glfDtLiquidacao)) <> Year(CDate(glfDtEmissaoDocto)) Then
                            supSMsgBox("Data da emissão do documento menor que data da liquidação!", vbExclamation)
                            supVoltaCampo(mskdtEmissaoDocto)
                            Exit Sub
                        Else
                            If VB6VariantMethods.DateDiff6("d", VB6Methods.CDate6(glfDtLiquidacao), VB6Methods.CDate6(glfDtEmissaoDocto), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                supSMsgBox("Data da emissão do documento maior que data da liquidação!", vbExclamation)
                                supVoltaCampo(mskdtEmissaoDocto)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        ElseIf glbUFPrefeitura = "PA" Then
            ' For "PA" an emission after liquidation is not refused outright: the user confirms,
            ' and only No sends focus back.
            If VB6VariantMethods.DateDiff6("d", glfDtEmissaoDocto, glfDtLiquidacao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then

                If supFMsgBox("Data de emissão da nota posterior a data de liquidação?", vbQuestion + vbYesNo, 0) = vbNo Then
                    supVoltaCampo(mskdtEmissaoDocto)
                    Exit Sub
                End If
            End If

            If glfDoctoLiquidacao.funEhNaturezaDespesa92 Then

                ' A positive result means the empenho was issued after the document. Before 2016
                ' this is an error; from 2016 the user may continue, with No as the default
                ' button.
                If VB6VariantMethods.DateDiff6("d", glfDtEmissaoDocto, VB6Methods.CDate6(locdtEmissaoEmpenho), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    If glbExercicio < 2016 Then
                        supSMsgBox("Data de emissão da nota anterior a data de emissão do empenho.", vbExclamation)
                        supVoltaCampo(mskdtEmissaoDocto)
                    Else
                        If supFMsgBox("Data de emissão da nota anterior a data de emissão do empenho." & vbNewLine & vbNewLine & "Deseja Continuar?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then
                            supVoltaCampo(mskdtEmissaoDocto)
                        End If
                    End If
                End If

            End If

        Else

            ' For all other UFs, Empenho liquidations check the empenho date only when
            ' funEhNaturezaDespesa92 is true and the date is filled; other liquidation types check
            ' any filled date.
            If glfTipoLiquidacao = TipoLiquidacaoEnum.Empenho Then
                If glfDoctoLiquidacao.funEhNaturezaDespesa92 AndAlso (String.IsNullOrWhiteSpace(mskdtEmissaoDocto.Text) = False) Then

                    ' Before 2016 the emission year must match the movement year. From 2016 that
                    ' year rule is dropped, and a date earlier than the empenho only asks for
                    ' confirmation.
                    If glbExercicio < 2016 AndAlso Year(CDate(mskdtEmissaoDocto.Text)) <> Year(glbDtMovimento) Then
                        supSMsgBox("Ano da emissão do documento não pode ser diferente do ano do movimento.", vbInformation)
                        supVoltaCampo(mskdtEmissaoDocto)
                        Exit Sub
                    Else
                        If glbExercicio < 2016 Then
                            ' Before 2016, "PR" is exempt from the empenho-date check on the
                            ' Empenho path; the non-Empenho path below has no such exemption.
                            If CDate(mskdtEmissaoDocto.Text) < glfDtEmissaoEmpenho AndAlso glbUFPrefeitura <> "PR" Then
                                supSMsgBox("A emissão do documento não pode ser inferior a data de emissão do empenho.", vbInformation)
                                supVoltaCampo(mskdtEmissaoDocto)
                                Exit Sub
                            End If
                        Else
                            If CDate(mskdtEmissaoDocto.Text) < glfDtEmissaoEmpenho AndAlso supFMsgBox("A emissão do documento é inferior a data de emissão do empenho." & vbNewLine & vbNewLine & "Deseja Continuar?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then
                                supVoltaCampo(mskdtEmissaoDocto)
                                Exit Sub
                            End If
                        End If


                    End If

                End If
            Else

                If mskdtEmissaoDocto.Text <> "" Then

                    If glbExercicio < 2016 Then
                        If CDate(mskdtEmissaoDocto.Text) < glfDtEmissaoEmpenho Then
                            supSMsgBox("A emissão do documento não pode ser inferior a data de emissão do empenho.", vbInformation)
                            supVoltaCampo(mskdtEmissaoDocto)
                            Exit Sub
                        End If
                    Else
                        If CDate(mskdtEmissaoDocto.Text) < glfDtEmissaoEmpenho AndAlso supFMsgBox("A emissão do documento é inferior a data de emissão do empenho." & vbNewLine & vbNewLine & "Deseja Continuar?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbNo Then
                            supVoltaCampo(mskdtEmissaoDocto)
                            Exit Sub
                        End If
                    End If

                End If

            End If


            ' Outside "PR", when funPreencherDataEmissaoVencimento allows it, an empty due date
            ' gets the emission date and a typed one is kept. This is reached only when no check
            ' above exited.
            If glbUFPrefeitura <> "PR" AndAlso funPreencherDataEmissaoVencimento() Then
                mskDtVencimento.Text = If(mskDtVencimento.Text = "", mskdtEmissaoDocto.Text, mskDtVencimento.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' An empty emission date skips all checks, so the field is optional at this point.
    ''' </summary>
    Private Sub mskdtEmissaoDocto_Leave() Handles mskdtEmissaoDocto.Leave
        If supValidaCampo(mskdtEmissaoDocto) Then
            If supCampoPreenchido(mskdtEmissaoDocto) Then
                subValidarDataEmissao()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps glfDtLiquidacao in step with every edit; a blank field stores 0 instead of a date.
    ''' </summary>
    Private Sub mskdtLiquidacao_Change() Handles mskdtLiquidacao.Change

        If Trim(mskdtLiquidacao.Text) <> "" Then
            glfDtLiquidacao = VB6Methods.CDate6(mskdtLiquidacao.Text)
        Else
            glfDtLiquidacao = 0
        End If

    End Sub

    Private Sub mskdtVencimento_ButtonClick() Handles mskDtVencimento.ButtonClick

        'chama calendário
        If Not fugMostraTelaCalendario(Me, mskDtVencimento) Then
            supVoltaCampo(mskDtVencimento)
        End If

    End Sub

    ''' <summary>
    ''' Checks the due date against the document emission date, when funValidarDataVencimento allows
    ''' it, and against glfDtEmissaoEmpenho.
    ''' </summary>
    Private Sub mskDtVencimento_Leave() Handles mskDtVencimento.Leave
        Dim locdtVencimento As Object = Nothing

        If supValidaCampo(mskDtVencimento) Then
            If supCampoPreenchido(mskDtVencimento) Then
                If Not supValidaData(mskDtVencimento, locdtVencimento) Then
                    supVoltaCampo(mskDtVencimento)
                    Exit Sub
                Else
                    'valida data de vencmento menor que a emissao do documento liquidacao
                    If funValidarDataVencimento() Then
                        ' A negative result means the due date comes before the emission date; for
                        ' example, emission on the 10th and due on the 8th give -2. No Exit Sub
                        ' follows, so the empenho check below still runs and may show a second
                        ' message.
                        If VB6VariantMethods.DateDiff6("d", mskdtEmissaoDocto.Text, locdtVencimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                            supSMsgBox("Data de vencimento é menor que a data de emissão do documento de liquidação do empenho.", vbExclamation)
                            supVoltaCampo(mskDtVencimento)
                        End If
                    End If

                    'valida data de vencmento menor que a emissao do empenho
                    If VB6VariantMethods.DateDiff6("d", glfDtEmissaoEmpenho, locdtVencimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        supSMsgBox("Data de vencimento é menor que a data de emissão do empenho.", vbExclamation)
                        supVoltaCampo(mskDtVencimento)
                        Exit Sub
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' In "ES" an empty process number skips the value check; in all other cases txtValor is
    ''' checked with supNumericoPreenchido.
    ''' </summary>
    Private Sub msknrProcessoPagamento_Leave() Handles msknrProcessoPagamento.Leave

        If supValidaCampo(msknrProcessoPagamento) Then
            If glbUFPrefeitura = "ES" AndAlso Not supCampoPreenchido(msknrProcessoPagamento) Then Exit Sub
            supNumericoPreenchido(txtValor, False)
        End If

    End Sub


End Class

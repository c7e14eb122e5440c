' Runs the document tabs of the empenho form (Bilhete, Diaria, Doc, Folha, Nota and Recibo):
' clearing their controls, looking up and loading documents, and checking typed hours.
' subLimpaDados resets the form-wide state and then calls each per-tab clear routine. A lookup
' button runs funConsultaTabela, copies glbItemSelect into the key box and sends TAB, which fires
' that box's Leave handler. The Leave handler loads an existing document from snpDocumentos and
' sets locAltera and locValorAnterior. For a new document it checks the balance and payment first,
' then opens Grava and locks the key. Hour boxes lose their colon on Enter and are checked and
' rebuilt as HH:MM on Leave.
Imports VBLibrary
Imports SULibrary.modSULIB

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Re-enables txtBilhete, which txtBilhete_Leave disables once a document is accepted, and
    ''' empties every Bilhete field so the next number entered starts from blank values.
    ''' </summary>
    Private Sub subLimpaBilhete()

        txtBilhete.Enabled = True
        mskCredorBilhete.Enabled = True
        mskCredorBilhete.Text = ""
        txtRazaoBilhete.Enabled = True
        txtRazaoBilhete.Text = ""
        lblUnidadeBilhete.Caption = ""
        mskCgcBilhete.Enabled = True
        mskCgcBilhete.Text = ""
        txtBilhete.Text = ""
        txtDestinoBilhete.Text = ""
        mskDtEmissaoBilhete.Text = ""
        mskDtSaidaBilhete.Text = ""
        txtHrSaidaBilhete.Text = ""
        mskDtChegadaBilhete.Text = ""
        txtHrChegadaBilhete.Text = ""
        txtMatriculaBilhete.Text = ""
        txtViajanteBilhete.Text = ""
        txtValorBilhete.Text = ""
        mskCdItemBilhete.Text = ""
        txtDescricaoBilhete.Text = ""
        mskDtPagamentoBilhete.Text = ""
        lbDocBilheteInvalido.Visible = False

    End Sub

    ''' <summary>
    ''' Returns the form to its state before an empenho is chosen: per-form flags first, then each
    ''' tab's clear routine, then focus back to the empenho box.
    ''' </summary>
    Private Sub subLimpaDados()

        ' Grava is switched off only when locPeloMenu is nonzero; otherwise its current state is
        ' left untouched.
        If locPeloMenu <> 0 Then sbbButtonBar.ButtonEnabled("Grava") = False
        mskMes.Enabled = True
        mskEmpenho.Enabled = True
        mskSubEmpenho.Enabled = True
        sbbButtonBar.ButtonEnabled("Consulta") = True
        sbbButtonBar.ButtonEnabled("Exclui") = False
        ' The lookup handlers set LocControle to -1 only while their search dialog runs; zero is
        ' the idle value.
        LocControle = 0
        picTabs.Tab = 0
        picTabs.Enabled = True
        ' These cached values feed the Leave handlers; locAltera = 0 makes the next document
        ' entered count as new, and locValorAnterior = 0 drops any previously loaded total.
        locDtLiquidacao = ""
        locDtExigibilidade = ""
        locvlCalculo = 0
        locValorAnterior = 0
        locAltera = 0
        locTipoEmpenho = 0
        subLimpaNota()
        subLimpaRecibo()
        subLimpaBilhete()
        ' subLimpaFolha copies mskMes into the Folha month, so whatever mskMes holds at this
        ' moment becomes that tab's default.
        subLimpaFolha()
        subLimpaDiaria()
        subLimpaDoc()
        locTabAtivo = 1
        ' Focus goes to mskEmpenho, the key box re-enabled above, so the user starts over from the
        ' empenho number.
        supVoltaCampo(mskEmpenho)

    End Sub

    ''' <summary>
    ''' Besides blanking the Diaria fields, this re-enables the payment date box that an existing
    ''' document can leave locked.
    ''' </summary>
    Private Sub subLimpaDiaria()

        txtMatriculaDiaria.Enabled = True
        txtMatriculaDiaria.Text = ""
        mskCredorDiaria.Enabled = True
        mskCredorDiaria.Text = ""
        txtRazaoDiaria.Enabled = True
        txtRazaoDiaria.Text = ""
        lblUnidadeDiaria.Caption = ""
        txtDestinoDiaria.Text = ""
        mskDtSaidaDiaria.Text = ""
        txtHrSaidaDiaria.Text = ""
        mskDtChegadaDiaria.Text = ""
        txtHrChegadaDiaria.Text = ""
        txtValorDiaria.Text = ""
        mskQuantidadeDiaria.Text = ""
        mskCdItemDiaria.Text = ""
        txtDescricaoDiaria.Text = ""
        mskDtPagamentoDiaria.Text = ""
        mskDtPagamentoDiaria.Enabled = True
        lbDocDiariaInvalido.Visible = False

    End Sub

    ''' <summary>
    ''' Clears the Doc tab and re-enables its key, credor, CGC and payment date boxes so a fresh
    ''' document number can be typed.
    ''' </summary>
    Private Sub subLimpaDoc()

        txtDocumento.Enabled = True
        txtDocumento.Text = ""
        mskCredorDoc.Enabled = True
        mskCredorDoc.Text = ""
        txtRazaoDoc.Enabled = True
        txtRazaoDoc.Text = ""
        mskCgcDoc.Enabled = True
        mskCgcDoc.Text = ""
        mskDataDoc.Text = ""
        txtValorDoc.Text = ""
        txtNomeDoc.Text = ""
        txtDescricaoDoc.Text = ""
        mskDtPagamentoDoc.Text = ""
        mskDtPagamentoDoc.Enabled = True
        lbDocDiversosInvalido.Visible = False

    End Sub

    ''' <summary>
    ''' Unlike the other clear routines, this one changes no Enabled state, and it fills the month
    ''' from mskMes instead of leaving it blank.
    ''' </summary>
    Private Sub subLimpaFolha()

        mskAnoFolha.Text = ""
        lblUnidadeFolha.Caption = ""
        mskMesFolha.Text = mskMes.Text
        txtValorFolha.Text = ""
        mskCdItemFolha.Text = ""
        txtDescricaoFolha.Text = ""
        lbDocFolhaInvalido.Visible = False

    End Sub

    ''' <summary>
    ''' Clears the Nota tab, including the credor type box and its caption, and re-enables the boxes
    ''' a loaded note can lock.
    ''' </summary>
    Private Sub subLimpaNota()

        txtnrNota.Enabled = True
        txtnrNota.Text = ""
        txtSerieNota.Text = ""
        txtSubserieNota.Text = ""
        mskCredorNota.Enabled = True
        mskCredorNota.Text = ""
        txtRazaoNota.Enabled = True
        txtRazaoNota.Text = ""
        lblUnidadeNota.Caption = ""
        mskTipoCredorNota.Enabled = True
        mskTipoCredorNota.Text = ""
        lblTipoCredorNota.Caption = ""
        mskCgcNota.Enabled = True
        mskCgcNota.Text = ""
        mskDataNota.Text = ""
        txtValorNota.Text = ""
        txtvlComprometidoNota.Text = ""
        mskCdItemNota.Text = ""
        txtDescricaoNota.Text = ""
        mskDtComprovacaoNota.Text = ""
        mskDtComprovacaoNota.Enabled = True
        lbDocNotaFiscalInvalido.Visible = False

    End Sub

    ''' <summary>
    ''' Besides blanking its fields, this selects the first entry of cmbTipoRecibo, so that combo
    ''' must hold at least one item when this runs.
    ''' </summary>
    Private Sub subLimpaRecibo()

        txtRecibo.Enabled = True
        txtRecibo.Text = ""
        mskCredorRecibo.Enabled = True
        mskCredorRecibo.Text = ""
        txtRazaoRecibo.Enabled = True
        txtRazaoRecibo.Text = ""
        lblUnidadeRecibo.Caption = ""
        mskCgcRecibo.Enabled = True
        mskCgcRecibo.Text = ""
        mskTipoFornecedor.Enabled = True
        mskTipoFornecedor.Text = ""
        mskDataRecibo.Text = ""
        txtValorRecibo.Text = ""
        mskCdItemRecibo.Text = ""
        txtDescricaoRecibo.Text = ""
        mskDtPagamentoRecibo.Text = ""
        mskDtPagamentoRecibo.Enabled = True
        txtDestinatarioRecibo.Text = ""
        cmbTipoRecibo.ListIndex = 0
        lbDocReciboInvalido.Visible = False

    End Sub

    ''' <summary>
    ''' Opens the search over the "Bilhete" table; the chosen key comes back through the shared
    ''' glbItemSelect.
    ''' </summary>
    Private Sub txtBilhete_ButtonClick() Handles txtBilhete.ButtonClick

        Dim ConsultaTabela As String
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        ConsultaTabela = "Bilhete"
        funConsultaTabela(ConsultaTabela, True)
        LocControle = 0
        If glbItemSelect <> "" Then
            txtBilhete.Text = glbItemSelect
            ' glbItemSelect is set back to null so a later lookup cannot reuse this selection; the
            ' TAB that follows moves focus out and fires txtBilhete_Leave, which loads the
            ' document.
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Both flags are reset before any check, so a blank or rejected number leaves the form
    ''' treating the entry as a new document.
    ''' </summary>
    Private Sub txtBilhete_Leave() Handles txtBilhete.Leave

        locAltera = 0
        locValorAnterior = 0
        If Not supValidaCampo(txtBilhete) Then Exit Sub
        If Not supCampoPreenchido(txtBilhete) Then Exit Sub
        ' When buscaDocBilhete finds the document, its row in snpDocumentos fills every Bilhete
        ' field; snpDocumentos is closed afterwards whether or not a row was found.
        If buscaDocBilhete(mskAno.Text, Val(mskMes.Text), mskEmpenho.Text, Val(mskSubEmpenho.Text), txtBilhete.Text, Val(mskcdUG.Text)) Then
            ' A credor code of 0 is shown as an empty box rather than "0".
            mskCredorBilhete.Text = IIf(snpDocumentos("cdFornecedor").Value = 0, "", snpDocumentos("cdFornecedor").Value)
            txtRazaoBilhete.Text = snpDocumentos("nmRazaoSocial").Value
            ' The mask is set before the text so the stored digits fall into the 14-digit CGC
            ' layout; this tab always uses that layout.
            mskCgcBilhete.Mask = "00000000/0000-00"
            mskCgcBilhete.Text = snpDocumentos("nrCGCCPF").Value
            supValidaCGC(mskCgcBilhete)
            txtDestinoBilhete.Text = snpDocumentos("dsDestino").Value
            mskDtEmissaoBilhete.Text = snpDocumentos("dtEmissaoBilhete").Value
            mskDtChegadaBilhete.Text = snpDocumentos("dtChegada").Value
            ' Stored hours are rendered with the "00:00" pattern into the HH:MM shape that the
            ' Enter handlers later split by position.
            txtHrChegadaBilhete.Text = VB6Methods.Format6(snpDocumentos("hsChegada").Value, "00:00", 0, 0)
            mskDtSaidaBilhete.Text = snpDocumentos("dtSaida").Value
            txtHrSaidaBilhete.Text = VB6Methods.Format6(snpDocumentos("hsSaida").Value, "00:00", 0, 0)
            txtMatriculaBilhete.Text = IIf(IsNull(snpDocumentos("NrMatricula").Value), "", snpDocumentos("NrMatricula").Value)
            txtViajanteBilhete.Text = snpDocumentos("nmFuncionario").Value
            txtValorBilhete.Text = snpDocumentos("vlTotal").Value
            supFormataConteudo(txtValorBilhete)
            ' Only a document flagged VALIDO keeps its total as the previous value; an invalid one
            ' counts as 0.
            locValorAnterior = IIf(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0)
            txtDescricaoBilhete.Text = snpDocumentos("dsMotivo").Value
            mskDtPagamentoBilhete.Text = snpDocumentos("dtPagamento").Value
            ' locAltera = -1 (True) marks an existing document; it decides the jump below and the
            ' payment date lock after Prossegue.
            locAltera = -1
            sbbButtonBar.ButtonEnabled("Exclui") = True
            lbDocBilheteInvalido.Visible = Not CBool(snpDocumentos("VALIDO").Value)

        End If
        snpDocumentos.Close()

        ' An existing document skips the balance and payment checks, which apply only when a new
        ' document is being entered.
        If locAltera Then
            GoTo Prossegue
        End If

        ' If the empenho values cannot be read, only the mouse pointer is restored; focus stays
        ' where it is and Grava stays unchanged.
        If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' A new document is prefilled with the amount still to be proved up to the month; a result
        ' of 0 or below (for example 0,00) stops the entry and returns focus to the number.
        txtValorBilhete.Text = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))
        supFormataConteudo(txtValorBilhete)
        If CDec(txtValorBilhete.Text) <= 0 Then
            supSMsgBox("Não há valor a comprovar!", vbCritical)
            supVoltaCampo(txtBilhete)
            Exit Sub
        End If

        ' DataPagamento fills locdtPagamento; an empty result means the empenho has no payment,
        ' and focus goes back to the empenho box.
        DataPagamento()
        If locdtPagamento = "" Then
            supSMsgBox("Não existe pagamento para este empenho!", vbInformation)
            supVoltaCampo(mskEmpenho)
            Exit Sub
        End If

' Both paths meet here: Grava opens and the document number is locked. For an existing document
' the payment date is locked too.
Prossegue:
        sbbButtonBar.ButtonEnabled("Grava") = True
        txtBilhete.Enabled = False
        If locAltera Then
            mskDtPagamentoBilhete.Enabled = False
        End If
        DesabilitaChave()
        ' The blocked-movement check has to come after the enabling lines above, because it
        ' switches Grava and Exclui back off when locMvtoBloqueado is "1".
        If locMvtoBloqueado.Value = "1" Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

    End Sub

    ''' <summary>
    ''' Swallows CR (13) and LF (10) so pressing Enter cannot put a line break into the description;
    ''' the other description boxes below repeat this rule.
    ''' </summary>
    Private Sub txtDescricaoBilhete_KeyPress(ByRef KeyAscii As Short) Handles txtDescricaoBilhete.KeyPress

        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtDescricaoDiaria_KeyPress(ByRef KeyAscii As Short) Handles txtDescricaoDiaria.KeyPress

        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtDescricaoDoc_KeyPress(ByRef KeyAscii As Short) Handles txtDescricaoDoc.KeyPress

        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtDescricaoFolha_KeyPress(ByRef KeyAscii As Short) Handles txtDescricaoFolha.KeyPress

        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    Private Sub txtDescricaoNota_KeyPress(ByRef KeyAscii As Short) Handles txtDescricaoNota.KeyPress

        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    ''' <summary>
    ''' Only supValidaCampo runs here; the reassignment that follows leaves the text as it was.
    ''' </summary>
    Private Sub txtDescricaoNota_Leave() Handles txtDescricaoNota.Leave

        If Not supValidaCampo(txtDescricaoNota) Then Exit Sub
        txtDescricaoNota.Text = txtDescricaoNota.Text

    End Sub

    Private Sub txtDescricaoRecibo_KeyPress(ByRef KeyAscii As Short) Handles txtDescricaoRecibo.KeyPress

        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    ''' <summary>
    ''' Nothing happens after the two checks, so any feedback on an empty recipient comes from the
    ''' helpers themselves.
    ''' </summary>
    Private Sub txtDestinatarioRecibo_Leave() Handles txtDestinatarioRecibo.Leave

        If Not supValidaCampo(txtDestinatarioRecibo) Then Exit Sub
        If Not supCampoPreenchido(txtDestinatarioRecibo) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Same two-step check as the other text boxes: validity first, then that the destination is
    ''' filled.
    ''' </summary>
    Private Sub txtDestinoBilhete_Leave() Handles txtDestinoBilhete.Leave

        If Not supValidaCampo(txtDestinoBilhete) Then Exit Sub
        If Not supCampoPreenchido(txtDestinoBilhete) Then Exit Sub

    End Sub

    Private Sub txtDestinoDiaria_Leave() Handles txtDestinoDiaria.Leave

        If Not supValidaCampo(txtDestinoDiaria) Then Exit Sub
        If Not supCampoPreenchido(txtDestinoDiaria) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Same lookup pattern as txtBilhete_ButtonClick, but over the "Diversos" table; the TAB fires
    ''' txtDocumento_Leave.
    ''' </summary>
    Private Sub txtDocumento_ButtonClick() Handles txtDocumento.ButtonClick

        Dim ConsultaTabela As String
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = -1
        ConsultaTabela = "Diversos"
        funConsultaTabela(ConsultaTabela, True)
        LocControle = 0
        If glbItemSelect <> "" Then
            txtDocumento.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Works like txtBilhete_Leave. Here the lookup takes no month, the CGC layout depends on the
    ''' emitter type, and a new document must also have a liquidation date.
    ''' </summary>
    Private Sub txtDocumento_Leave() Handles txtDocumento.Leave

        locAltera = 0
        locValorAnterior = 0
        If Not supValidaCampo(txtDocumento) Then Exit Sub
        If Not supCampoPreenchido(txtDocumento) Then Exit Sub
        If buscaDocDiversos(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), txtDocumento.Text, Val(mskcdUG.Text)) Then
            mskCredorDoc.Text = IIf(snpDocumentos("cdFornecedor").Value = 0, "", snpDocumentos("cdFornecedor").Value)
            mskDataDoc.Text = snpDocumentos("dtEmissao").Value
            txtValorDoc.Text = snpDocumentos("vlTotal").Value
            supFormataConteudo(txtValorDoc)
            locValorAnterior = IIf(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0)
            txtNomeDoc.Text = snpDocumentos("nmDocumento").Value
            txtDescricaoDoc.Text = snpDocumentos("dsDocumento").Value
            mskDtPagamentoDoc.Text = snpDocumentos("dtPagamento").Value
            ' A null supplier name is shown as a single space instead of failing the assignment.
            txtRazaoDoc.Text = IIf(IsNull(snpDocumentos("nmFornecedor").Value), " ", snpDocumentos("nmFornecedor").Value)
            mskTipoCredorDoc.Text = snpDocumentos("idTipoEmitente").Value
            ' idTipoEmitente picks the mask: "1" gives the 11-digit 000000000-00 layout, "2" the
            ' 14-digit 00000000/0000-00 layout, "3" eleven plain digits. Any other value leaves
            ' the mask and number as they were.
            If mskTipoCredorDoc.Text = "1" Then
                lblTipoCredorDoc.Caption = "Pessoa Física"
                mskCgcDoc.Mask = "000000000-00"
                mskCgcDoc.Text = snpDocumentos("nrCGCCPF").Value
                If Not supValidaCPF(mskCgcDoc) Then
                End If
            ElseIf mskTipoCredorDoc.Text = "2" Then
                lblTipoCredorDoc.Caption = "Pessoa Jurídica"
                mskCgcDoc.Mask = "00000000/0000-00"
                mskCgcDoc.Text = snpDocumentos("nrCGCCPF").Value
                If Not supValidaCGC(mskCgcDoc) Then
                End If
            ElseIf mskTipoCredorDoc.Text = "3" Then
                lblTipoCredorDoc.Caption = "Outros"
                mskCgcDoc.Mask = "00000000000"
                mskCgcDoc.Text = snpDocumentos("nrCGCCPF").Value
            End If
            locAltera = -1
            sbbButtonBar.ButtonEnabled("Exclui") = True
            lbDocDiversosInvalido.Visible = Not CBool(snpDocumentos("VALIDO").Value)
        End If
        snpDocumentos.Close()

        If locAltera Then
            GoTo Prossegue
        End If

        If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The amount is prefilled from the still-to-prove balance, and CDec reads the text as it
        ' came back; 0 or less stops the entry.
        txtValorDoc.Text = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))
        If CDec(txtValorDoc.Text) <= 0 Then
            supSMsgBox("Não há valor a comprovar!", vbCritical)
            supVoltaCampo(txtDocumento)
            Exit Sub
        End If

        ' Liquidation is checked before payment, so an empenho with neither gets the liquidation
        ' message first.
        DataLiquidacao()
        If locDtLiquidacao = "" Then
            supSMsgBox("Não existe liquidação para este empenho!", vbCritical)
            supVoltaCampo(mskEmpenho)
            Exit Sub
        End If

        DataPagamento()
        If locdtPagamento = "" Then
            supSMsgBox("Não existe pagamento para este empenho!", vbInformation)
            supVoltaCampo(mskEmpenho)
            Exit Sub
        End If

' Same closing steps as in txtBilhete_Leave: Grava opens, the key and (for existing documents) the
' payment date are locked, and a blocked movement overrides both buttons.
Prossegue:
        sbbButtonBar.ButtonEnabled("Grava") = True
        txtDocumento.Enabled = False
        If locAltera Then
            mskDtPagamentoDoc.Enabled = False
        End If
        DesabilitaChave()
        If locMvtoBloqueado.Value = "1" Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

    End Sub

    ''' <summary>
    ''' Drops the colon by position, turning "09:30" into "0930" so the user edits four digits; this
    ''' relies on the text being in HH:MM form.
    ''' </summary>
    Private Sub txtHrChegadaBilhete_Enter() Handles txtHrChegadaBilhete.Enter

        txtHrChegadaBilhete.Text = Mid(txtHrChegadaBilhete.Text, 1, 2) & Mid(txtHrChegadaBilhete.Text, 4, 2)

    End Sub

    ''' <summary>
    ''' Rejects the hour when its value is 0 or above 2400 (so "0000" fails and "2400" passes). It
    ''' then formats the hour as HH:MM, rejects minutes over 59, and checks that a same-day arrival
    ''' comes after the departure.
    ''' </summary>
    Private Sub txtHrChegadaBilhete_Leave() Handles txtHrChegadaBilhete.Leave

        If Not supValidaCampo(txtHrChegadaBilhete) Then Exit Sub
        If Not supNumericoPreenchido(txtHrChegadaBilhete, True) Then Exit Sub
        If (Val(txtHrChegadaBilhete.Text) = 0) Or (Val(txtHrChegadaBilhete.Text) > 2400) Then
            supSMsgBox("A Hora é inválida.", vbCritical)
            supVoltaCampo(txtHrChegadaBilhete)
            Exit Sub
        End If
        txtHrChegadaBilhete.Text = VB6Methods.Format6(txtHrChegadaBilhete.Text, "00:00", 0, 0)
        ' A plain string compare works because Mid returns exactly two digits here; "1275" becomes
        ' "12:75" and "75" > "59" rejects it.
        If Mid(txtHrChegadaBilhete.Text, 4, 2) > "59" Then
            supSMsgBox("Hora inválida!", vbCritical)
            supVoltaCampo(txtHrChegadaBilhete)
            Exit Sub
        End If
        ' DateDiff in days equals 0 only when departure and arrival share a date. Only then are
        ' the hours compared: departure 14:00 and arrival 13:30 on the same day raises the
        ' message.
        If (VB6VariantMethods.DateDiff6("d", VB6Methods.CDate6(mskDtSaidaBilhete), VB6Methods.CDate6(mskDtChegadaBilhete), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0) AndAlso (VB6Methods.CDate6(txtHrChegadaBilhete.Text) <= VB6Methods.CDate6(txtHrSaidaBilhete.Text)) Then
            supSMsgBox("Horário de Chegada menor que horário de saída", vbOKOnly + vbExclamation)
            supVoltaCampo(txtHrChegadaBilhete)
        End If

    End Sub

    ''' <summary>
    ''' Same colon-stripping step as the Bilhete arrival hour, applied to the Diaria arrival box.
    ''' </summary>
    Private Sub txtHrChegadaDiaria_Enter() Handles txtHrChegadaDiaria.Enter

        txtHrChegadaDiaria.Text = Mid(txtHrChegadaDiaria.Text, 1, 2) & Mid(txtHrChegadaDiaria.Text, 4, 2)

    End Sub

    ''' <summary>
    ''' Same checks as txtHrChegadaBilhete_Leave, using the Diaria dates and departure hour for the
    ''' ordering test.
    ''' </summary>
    Private Sub txtHrChegadaDiaria_Leave() Handles txtHrChegadaDiaria.Leave

        If Not supValidaCampo(txtHrChegadaDiaria) Then Exit Sub
        If Not supNumericoPreenchido(txtHrChegadaDiaria, True) Then Exit Sub
        If (Val(txtHrChegadaDiaria.Text) = 0) OrElse (Val(txtHrChegadaDiaria.Text) > 2400) Then
            supSMsgBox("Hora inválida!", vbCritical)
            supVoltaCampo(txtHrChegadaDiaria)
            Exit Sub
        End If
        txtHrChegadaDiaria.Text = VB6Methods.Format6(txtHrChegadaDiaria.Text, "00:00", 0, 0)
        If Mid(txtHrChegadaDiaria.Text, 4, 2) > "59" Then
            supSMsgBox("Hora inválida!", vbCritical)
            supVoltaCampo(txtHrChegadaDiaria)
            Exit Sub
        End If
        If (VB6VariantMethods.DateDiff6("d", VB6Methods.CDate6(mskDtSaidaDiaria), VB6Methods.CDate6(mskDtChegadaDiaria), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0) AndAlso (VB6Methods.CDate6(txtHrChegadaDiaria.Text) <= VB6Methods.CDate6(txtHrSaidaDiaria.Text)) Then
            supSMsgBox("Horário de Chegada menor que horário de saída", vbOKOnly + vbExclamation)
            supVoltaCampo(txtHrChegadaDiaria)
        End If

    End Sub

    ''' <summary>
    ''' Strips the colon so the departure hour is edited as four digits.
    ''' </summary>
    Private Sub txtHrSaidaBilhete_Enter() Handles txtHrSaidaBilhete.Enter

        txtHrSaidaBilhete.Text = Mid(txtHrSaidaBilhete.Text, 1, 2) & Mid(txtHrSaidaBilhete.Text, 4, 2)

    End Sub

    ''' <summary>
    ''' The departure handlers check only the range and the minutes. The arrival-after-departure
    ''' test lives only in the arrival handlers, so it runs when an arrival hour is left.
    ''' </summary>
    Private Sub txtHrSaidaBilhete_Leave() Handles txtHrSaidaBilhete.Leave

        If Not supValidaCampo(txtHrSaidaBilhete) Then Exit Sub
        If Not supNumericoPreenchido(txtHrSaidaBilhete, True) Then Exit Sub
        If (Val(txtHrSaidaBilhete.Text) = 0) OrElse (Val(txtHrSaidaBilhete.Text) > 2400) Then
            supSMsgBox("A Hora é inválida.", vbCritical)
            supVoltaCampo(txtHrSaidaBilhete)
            Exit Sub
        End If
        txtHrSaidaBilhete.Text = VB6Methods.Format6(txtHrSaidaBilhete.Text, "00:00", 0, 0)
        If Mid(txtHrSaidaBilhete.Text, 4, 2) > "59" Then
            supSMsgBox("Hora inválida!", vbCritical)
            supVoltaCampo(txtHrSaidaBilhete)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same colon-stripping step, for the Diaria departure hour.
    ''' </summary>
    Private Sub txtHrSaidaDiaria_Enter() Handles txtHrSaidaDiaria.Enter

        txtHrSaidaDiaria.Text = Mid(txtHrSaidaDiaria.Text, 1, 2) & Mid(txtHrSaidaDiaria.Text, 4, 2)

    End Sub

    ''' <summary>
    ''' Same range check (value from 1 to 2400) and minutes check as the other hour boxes; the
    ''' result is rebuilt as HH:MM.
    ''' </summary>
    Private Sub txtHrSaidaDiaria_Leave() Handles txtHrSaidaDiaria.Leave

        If Not supValidaCampo(txtHrSaidaDiaria) Then Exit Sub
        If Not supNumericoPreenchido(txtHrSaidaDiaria, True) Then Exit Sub
        If (Val(txtHrSaidaDiaria.Text) = 0) OrElse (Val(txtHrSaidaDiaria.Text) > 2400) Then
            supSMsgBox("Hora é inválida.", vbCritical)
            supVoltaCampo(txtHrSaidaDiaria)
            Exit Sub
        End If
        txtHrSaidaDiaria.Text = VB6Methods.Format6(txtHrSaidaDiaria.Text, "00:00", 0, 0)
        If Mid(txtHrSaidaDiaria.Text, 4, 2) > "59" Then
            supSMsgBox("Hora inválida!", vbCritical)
            supVoltaCampo(txtHrSaidaDiaria)
            Exit Sub
        End If

    End Sub

End Class

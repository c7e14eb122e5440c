' Event handlers for the document-entry form, covering travel allowance (Diaria), invoice (Nota),
' receipt (Recibo) and other document fields, and for the numeric value boxes. A lookup button
' fills its field from glbItemSelect and sends TAB, which moves focus on so that field's Leave
' handler runs. On Leave, a key field searches for an existing document: a hit fills the screen
' from snpDocumentos and sets locAltera to -1 (edit mode). A miss fills in the amount still to be
' proved and requires the commitment's liquidation and payment dates. Both paths then enable
' saving and lock the key fields, and locMvtoBloqueado = "1" keeps Grava and Exclui off.
#Region "Imports"

Imports VB = Microsoft.VisualBasic

Imports SUControls
Imports SULibrary.modSULIB

#End Region

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

#Region "campos"

    ''' <summary>
    ''' Only runs the shared field validation; nothing else depends on the outcome here.
    ''' </summary>
    Private Sub txtMatriculaBilhete_Leave() Handles txtMatriculaBilhete.Leave


        supValidaCampo(txtMatriculaBilhete)

    End Sub

    ''' <summary>
    ''' Opens the "Diaria" lookup with the hourglass cursor shown and LocControle set to -1 while
    ''' the lookup runs, then sets LocControle back to 0.
    ''' </summary>
    Private Sub txtMatriculaDiaria_ButtonClick() Handles txtMatriculaDiaria.ButtonClick

        VisualBasic6_Support.Screen6.MousePointer = 11
        LocControle = -1

        Call funConsultaTabela("Diaria", True)

        LocControle = 0

        ' A non-empty selection is copied into the field, and glbItemSelect is reset so the next
        ' lookup starts clean. TAB then moves focus on, so txtMatriculaDiaria_Leave loads the
        ' chosen document.
        If glbItemSelect <> "" Then
            txtMatriculaDiaria.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Edit mode and the previously counted amount are reset first, so a search that finds nothing
    ''' leaves the form in new-document mode with no prior value.
    ''' </summary>
    Private Sub txtMatriculaDiaria_Leave() Handles txtMatriculaDiaria.Leave

        locAltera = 0
        locValorAnterior = 0

        If supValidaCampo(txtMatriculaDiaria) Then

            If supCampoPreenchido(txtMatriculaDiaria) Then

                ' The search is keyed by year, commitment, sub-commitment, the typed registration
                ' and UG; Val turns a blank sub-commitment or UG into 0.
                If buscaDocDiaria(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), txtMatriculaDiaria.Text, Val(mskcdUG.Text)) Then
                    ' A supplier code of 0 in the record is shown as an empty credor field rather
                    ' than "0".
                    mskCredorDiaria.Text = If(snpDocumentos("cdFornecedor").Value = 0, "", snpDocumentos("cdFornecedor").Value)
                    txtDestinoDiaria.Text = snpDocumentos("dsDestinoViagem").Value
                    mskDtChegadaDiaria.Text = snpDocumentos("dtRetorno").Value
                    txtHrChegadaDiaria.Text = VBLibrary.VB6Methods.Format6(snpDocumentos("hsRetorno").Value, "00:00", 0, 0)
                    mskDtSaidaDiaria.Text = snpDocumentos("dtSaida").Value
                    txtHrSaidaDiaria.Text = VBLibrary.VB6Methods.Format6(snpDocumentos("hsSaida").Value, "00:00", 0, 0)
                    txtRazaoDiaria.Text = snpDocumentos("nmFuncionario").Value
                    txtValorDiaria.Text = snpDocumentos("vlTotal").Value
                    ' The stored total counts as the previous value only when the record is
                    ' VALIDO, so an invalid document contributes 0.
                    locValorAnterior = If(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0)
                    supFormataConteudo(txtValorDiaria)
                    txtDescricaoDiaria.Text = snpDocumentos("dsObjetivo").Value
                    mskDtPagamentoDiaria.Text = snpDocumentos("dtPagamento").Value
                    mskQuantidadeDiaria.Text = snpDocumentos("nrDiarias").Value
                    supFormataConteudo(mskQuantidadeDiaria)

                    ' -1 is VB True, and the "If locAltera" tests below rely on it to take the
                    ' edit path. Exclui is offered only once an existing document is on screen.
                    locAltera = -1
                    sbbButtonBar.ButtonEnabled("Exclui") = True
                    ' The invalid-document label shows exactly when the stored VALIDO flag is
                    ' false.
                    lbDocDiariaInvalido.Visible = Not snpDocumentos("VALIDO").Value
                End If

                ' Closed whether or not the search found a row, before the code branches, so no
                ' later path leaves it open.
                snpDocumentos.Close()

                ' Edit mode skips the remaining-value and payment checks, because the values come
                ' from the stored document.
                If locAltera Then GoTo pulaDiaria

                ' If the commitment's values cannot be loaded, the handler restores the normal
                ' cursor and stops, leaving Grava as it was.
                If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If

                ' For a new document, the value is pre-filled with what still has to be proved for
                ' the commitment, and the check below then refuses a new entry. Example: 1500
                ' already proved on a 1500 commitment gives 0, so the user sees "Não há valor a
                ' comprovar!" (critical icon) and goes back to the registration field.
                txtValorDiaria.Text = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))
                supFormataConteudo(txtValorDiaria)

                If CDec(txtValorDiaria.Text) <= 0 Then
                    supSMsgBox("Não há valor a comprovar!", 16)
                    supVoltaCampo(txtMatriculaDiaria)
                    Exit Sub
                End If

                ' DataPagamento must fill locdtPagamento. An empty result means the commitment has
                ' no payment, and the user is sent back to the commitment field. This path checks
                ' payment only, not liquidation.
                Call DataPagamento()
                If locdtPagamento = "" Then
                    supSMsgBox("Não existe pagamento para este empenho!", 64)
                    supVoltaCampo(mskEmpenho)
                    Exit Sub
                End If

' Reached by new and existing documents alike. Grava is enabled and the key field is locked so the
' loaded document can't be swapped. In edit mode the payment date is locked as well.
pulaDiaria:

                sbbButtonBar.ButtonEnabled("Grava") = True
                txtMatriculaDiaria.Enabled = False
                If locAltera Then mskDtPagamentoDiaria.Enabled = False

                Call DesabilitaChave()

                ' A blocked movement overrides the enables above, so neither saving nor deleting
                ' is possible.
                If locMvtoBloqueado.Value = "1" Then
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only the shared validation and filled checks; no further action follows when they pass.
    ''' </summary>
    Private Sub txtNomeDoc_Leave() Handles txtNomeDoc.Leave

        If supValidaCampo(txtNomeDoc) Then
            If supCampoPreenchido(txtNomeDoc) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Same lookup pattern as the Diaria button, using the "Nota Fiscal" table. Here the cursor is
    ''' restored before the selection is applied.
    ''' </summary>
    Private Sub txtnrNota_ButtonClick() Handles txtnrNota.ButtonClick

        VisualBasic6_Support.Screen6.MousePointer = 11
        LocControle = -1

        Call funConsultaTabela("Nota Fiscal", True)

        LocControle = 0

        VisualBasic6_Support.Screen6.MousePointer = 0

        If glbItemSelect <> "" Then
            txtnrNota.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Resets edit state, then loads an existing invoice or prepares a new one. Unlike the other
    ''' searches, this one also passes the month from mskMes.
    ''' </summary>
    Private Sub txtNrNota_Leave() Handles txtnrNota.Leave

        locAltera = 0
        locValorAnterior = 0

        If supValidaCampo(txtnrNota) Then
            If supCampoPreenchido(txtnrNota) Then

                If buscaDocNotaFiscal(mskAno.Text, Val(mskMes.Text), mskEmpenho.Text, Val(mskSubEmpenho.Text), txtnrNota.Text, Val(mskcdUG.Text)) Then
                    txtSerieNota.Text = snpDocumentos("nrSerieNotaFiscal").Value
                    txtSubserieNota.Text = snpDocumentos("nrSubserieNotaFiscal").Value
                    mskCredorNota.Text = If(snpDocumentos("cdFornecedor").Value = 0, "", snpDocumentos("cdFornecedor").Value)

                    txtRazaoNota.Text = snpDocumentos("nmRazaoSocial").Value
                    mskTipoCredorNota.Text = snpDocumentos("idTipoJuridico").Value
                    ' The legal-type code picks the mask before the number is assigned: 1 uses the
                    ' 11-digit CPF layout, 2 the 14-digit CGC layout. Any other code leaves the
                    ' mask and number untouched.
                    If Val(mskTipoCredorNota.Text) = 1 Then
                        mskCgcNota.Mask = "000000000-00"
                        mskCgcNota.Text = snpDocumentos("nrCGCCPF").Value

                        ' The CPF check runs for its own effect; its result leads to no action
                        ' here.
                        If Not supValidaCPF(mskCgcNota) Then
                        End If

                    ElseIf Val(mskTipoCredorNota.Text) = 2 Then
                        mskCgcNota.Mask = "00000000/0000-00"
                        mskCgcNota.Text = snpDocumentos("nrCGCCPF").Value
                        Call supValidaCGC(mskCgcNota)
                    End If

                    mskDataNota.Text = snpDocumentos("dtEmissao").Value
                    txtValorNota.Text = snpDocumentos("vlTotal").Value

                    supFormataConteudo(txtValorNota)

                    txtvlComprometidoNota.Text = snpDocumentos("vlComprometido").Value
                    ' For invoices, the previous value comes from vlComprometido, not the total,
                    ' and again only when the record is VALIDO.
                    locValorAnterior = If(snpDocumentos("VALIDO").Value, snpDocumentos("vlComprometido").Value, 0)
                    supFormataConteudo(txtvlComprometidoNota)

                    txtDescricaoNota.Text = snpDocumentos("dsNotaFiscal").Value
                    mskDtComprovacaoNota.Text = snpDocumentos("dtPagamento").Value

                    locAltera = -1
                    sbbButtonBar.ButtonEnabled("Exclui") = True
                    lbDocNotaFiscalInvalido.Visible = Not snpDocumentos("VALIDO").Value
                End If

                snpDocumentos.Close()
                ' Existing invoices skip straight to enabling the save.
                If locAltera Then GoTo pulaNotaFiscal

                If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If


                ' A new invoice gets the same remaining amount in both the total and committed
                ' boxes. The check uses the committed box, and formatting waits until after the
                ' check, so CDec still reads the raw number.
                Dim valor As Decimal = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))
                txtValorNota.Text = valor
                txtvlComprometidoNota.Text = valor

                If CDec(txtvlComprometidoNota.Text) <= 0 Then
                    supSMsgBox("Não há valor a comprovar!", 64)
                    supVoltaCampo(txtnrNota)
                    Exit Sub
                End If

                supFormataConteudo(txtvlComprometidoNota)
                supFormataConteudo(txtValorNota)

                ' Liquidation is checked before payment, so a commitment missing both reports only
                ' the missing liquidation.
                Call DataLiquidacao()
                If locDtLiquidacao = "" Then
                    supSMsgBox("Não existe liquidação para este empenho!", 16)
                    supVoltaCampo(mskEmpenho)
                    Exit Sub
                End If

                Call DataPagamento()
                If locdtPagamento = "" Then
                    supSMsgBox("Não existe pagamento para este empenho!", 64)
                    supVoltaCampo(mskEmpenho)
                    Exit Sub
                End If

' Same finishing steps as the Diaria path, except that the block check comes before
' DesabilitaChave here.
pulaNotaFiscal:

                sbbButtonBar.ButtonEnabled("Grava") = True
                txtnrNota.Enabled = False
                If locAltera Then mskDtComprovacaoNota.Enabled = False
                If locMvtoBloqueado.Value = "1" Then
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                End If

                Call DesabilitaChave()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only the shared validation and filled checks; no further action follows.
    ''' </summary>
    Private Sub txtRazaoBilhete_Leave() Handles txtRazaoBilhete.Leave


        If supValidaCampo(txtRazaoBilhete) Then
            If supCampoPreenchido(txtRazaoBilhete) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only the shared validation and filled checks; the trailing Exit Sub has no effect on
    ''' the outcome.
    ''' </summary>
    Private Sub txtRazaoDiaria_Leave() Handles txtRazaoDiaria.Leave

        If supValidaCampo(txtRazaoDiaria) Then
            If supCampoPreenchido(txtRazaoDiaria) Then

            End If
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Runs only the shared validation and filled checks; no further action follows.
    ''' </summary>
    Private Sub txtRazaoDoc_Leave() Handles txtRazaoDoc.Leave



        If supValidaCampo(txtRazaoDoc) Then
            If supCampoPreenchido(txtRazaoDoc) Then

            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs only the shared validation and filled checks; no further action follows.
    ''' </summary>
    Private Sub txtRazaoNota_Leave() Handles txtRazaoNota.Leave

        If supValidaCampo(txtRazaoNota) Then
            If supCampoPreenchido(txtRazaoNota) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs only the shared validation and filled checks; no further action follows.
    ''' </summary>
    Private Sub txtRazaoRecibo_Leave() Handles txtRazaoRecibo.Leave

        If supValidaCampo(txtRazaoRecibo) Then
            If supCampoPreenchido(txtRazaoRecibo) Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Same lookup pattern using the "Recibo" table. The chosen key is written to txtRecibo, and
    ''' TAB triggers txtRecibo_Leave.
    ''' </summary>
    Private Sub txtRecibo_ButtonClick() Handles txtRecibo.ButtonClick

        VisualBasic6_Support.Screen6.MousePointer = 11
        LocControle = -1

        Call funConsultaTabela("Recibo", True)

        LocControle = 0

        If glbItemSelect <> "" Then
            txtRecibo.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Loads an existing receipt or prepares a new one. The extra empty-string argument to
    ''' buscaDocRecibo is passed as it stands.
    ''' </summary>
    Private Sub txtRecibo_Leave() Handles txtRecibo.Leave

        locAltera = 0
        locValorAnterior = 0

        If supValidaCampo(txtRecibo) Then

            If supCampoPreenchido(txtRecibo) Then

                If buscaDocRecibo(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), txtRecibo.Text, Val(mskcdUG.Text), "") Then
                    mskCredorRecibo.Text = If(snpDocumentos("cdFornecedor").Value = 0, "", snpDocumentos("cdFornecedor").Value)
                    txtRazaoRecibo.Text = snpDocumentos("nmEmitente").Value
                    mskTipoFornecedor.Text = snpDocumentos("idTipoJuridico").Value
                    ' The legal type is compared as text: "1" gets the CPF mask and a CPF check,
                    ' "2" the CGC mask and a CGC check, and "3" a plain 11-digit mask with no
                    ' check. Each case also sets the matching caption on lblTipoFornecedor.
                    If mskTipoFornecedor.Text = "1" Then
                        mskCgcRecibo.Mask = "000000000-00"
                        mskCgcRecibo.Text = snpDocumentos("nrCGCCPF").Value
                        Call supValidaCPF(mskCgcRecibo)
                        CType(lblTipoFornecedor, VBLibrary.VB6Label).Caption = "Pessoa Física"
                    ElseIf mskTipoFornecedor.Text = "2" Then
                        mskCgcRecibo.Mask = "00000000/0000-00"
                        mskCgcRecibo.Text = snpDocumentos("nrCGCCPF").Value
                        Call supValidaCGC(mskCgcRecibo)
                        CType(lblTipoFornecedor, VBLibrary.VB6Label).Caption = "Pessoa Jurídica"
                    ElseIf mskTipoFornecedor.Text = "3" Then
                        CType(lblTipoFornecedor, VBLibrary.VB6Label).Caption = "Outros"
                        mskCgcRecibo.Mask = "00000000000"
                        mskCgcRecibo.Text = snpDocumentos("nrCGCCPF").Value
                    End If

                    mskDataRecibo.Text = snpDocumentos("dtEmissao").Value
                    txtValorRecibo.Text = snpDocumentos("vlRecibo").Value
                    supFormataConteudo(txtValorRecibo)
                    locValorAnterior = If(snpDocumentos("VALIDO").Value, snpDocumentos("vlRecibo").Value, 0)
                    txtDescricaoRecibo.Text = snpDocumentos("dsRecibo").Value
                    mskDtPagamentoRecibo.Text = snpDocumentos("dtPagamento").Value
                    txtDestinatarioRecibo.Text = snpDocumentos("nmDestinatario").Value
                    ' tpRecibo is stored 1-based while ListIndex is 0-based, so tpRecibo 2 selects
                    ' the second entry (index 1).
                    CType(cmbTipoRecibo, VBLibrary.VB6ComboBox).ListIndex = snpDocumentos("tpRecibo").Value - 1
                    sbbButtonBar.ButtonEnabled("Exclui") = True
                    lbDocReciboInvalido.Visible = Not snpDocumentos("VALIDO").Value
                    locAltera = -1
                End If

                snpDocumentos.Close()

                If locAltera Then GoTo pulaRecibo

                If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If


                ' locValorComprovado briefly holds the remaining amount so the <= 0 test uses the
                ' number rather than the formatted text. It is set back to 0 once the check
                ' passes.
                locValorComprovado = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))
                txtValorRecibo.Text = locValorComprovado
                supFormataConteudo(txtValorRecibo)

                If locValorComprovado <= 0 Then
                    supSMsgBox("Não há valor a comprovar!", vbCritical)
                    supVoltaCampo(txtRecibo)
                    Exit Sub
                End If

                locValorComprovado = 0

                Call DataLiquidacao()
                If locDtLiquidacao = "" Then
                    supSMsgBox("Não existe liquidação para este empenho!", 16)
                    supVoltaCampo(mskEmpenho)
                    Exit Sub
                End If

                Call DataPagamento()
                If locdtPagamento = "" Then
                    supSMsgBox("Não existe pagamento para este empenho!", 64)
                    supVoltaCampo(mskEmpenho)
                    Exit Sub
                End If

                ' A new receipt's type defaults by commitment category: categories 1 and 9 select
                ' index 1, and every other category selects index 0.
                If (locCatEmpenho = 1) Or (locCatEmpenho = 9) Then
                    CType(cmbTipoRecibo, VBLibrary.VB6ComboBox).ListIndex = 1
                Else
                    CType(cmbTipoRecibo, VBLibrary.VB6ComboBox).ListIndex = 0
                End If


' Same finishing steps as the other document types: Grava is enabled, the receipt key and, in edit
' mode, the payment date are locked, and a blocked movement turns Grava and Exclui off again.
pulaRecibo:

                sbbButtonBar.ButtonEnabled("Grava") = True
                txtRecibo.Enabled = False
                If locAltera Then mskDtPagamentoRecibo.Enabled = False

                Call DesabilitaChave()

                If locMvtoBloqueado.Value = "1" Then
                    sbbButtonBar.ButtonEnabled("Grava") = False
                    sbbButtonBar.ButtonEnabled("Exclui") = False
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Formatting is stripped on entry so the user edits the bare number; Leave formats it again.
    ''' </summary>
    Private Sub txtValorBilhete_Enter() Handles txtValorBilhete.Enter

        supTiraFormatoNumerico(txtValorBilhete)

    End Sub

    ''' <summary>
    ''' Special keys are handed to the shared routine, which may change KeyCode because it is passed
    ''' ByRef.
    ''' </summary>
    Private Sub txtValorBilhete_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorBilhete.KeyDown

        supVerificaTeclasEspeciais(txtValorBilhete, KeyCode)

    End Sub

    ''' <summary>
    ''' Key filtering is done by the shared numeric routine, which can rewrite KeyAscii because it
    ''' is passed ByRef.
    ''' </summary>
    Private Sub txtValorBilhete_KeyPress(ByRef KeyAscii As Short) Handles txtValorBilhete.KeyPress

        supInputNumerico(txtValorBilhete, KeyAscii)

    End Sub

    ''' <summary>
    ''' After validating and reformatting, the commitment values are reloaded so
    ''' FunValidarCampoValor checks the typed amount against current figures. If the reload fails,
    ''' the value check is skipped.
    ''' </summary>
    Private Sub txtValorBilhete_Leave() Handles txtValorBilhete.Leave

        If supValidaCampo(txtValorBilhete) Then
            If supNumericoPreenchido(txtValorBilhete, False) Then
                supFormataConteudo(txtValorBilhete)

                If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If

                Call FunValidarCampoValor(txtValorBilhete)

            End If
        End If

    End Sub


    ''' <summary>
    ''' Same unformat-on-enter behaviour as the other value boxes.
    ''' </summary>
    Private Sub txtValorDiaria_Enter() Handles txtValorDiaria.Enter

        supTiraFormatoNumerico(txtValorDiaria)

    End Sub

    Private Sub txtValorDiaria_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorDiaria.KeyDown

        supVerificaTeclasEspeciais(txtValorDiaria, KeyCode)

    End Sub

    Private Sub txtValorDiaria_KeyPress(ByRef KeyAscii As Short) Handles txtValorDiaria.KeyPress

        supInputNumerico(txtValorDiaria, KeyAscii)

    End Sub

    ''' <summary>
    ''' Same validate, format, reload and check sequence as txtValorBilhete_Leave, applied to the
    ''' allowance value.
    ''' </summary>
    Private Sub txtValorDiaria_Leave() Handles txtValorDiaria.Leave

        If supValidaCampo(txtValorDiaria) Then
            If supNumericoPreenchido(txtValorDiaria, False) Then
                supFormataConteudo(txtValorDiaria)

                If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If

                Call FunValidarCampoValor(txtValorDiaria)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Strips formatting while the document value is being edited.
    ''' </summary>
    Private Sub txtValorDoc_Enter() Handles txtValorDoc.Enter

        supTiraFormatoNumerico(txtValorDoc)

    End Sub

    Private Sub txtValorDoc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorDoc.KeyDown

        supVerificaTeclasEspeciais(txtValorDoc, KeyCode)

    End Sub

    Private Sub txtValorDoc_KeyPress(ByRef KeyAscii As Short) Handles txtValorDoc.KeyPress

        supInputNumerico(txtValorDoc, KeyAscii)

    End Sub

    ''' <summary>
    ''' Same validate, format, reload and check sequence, applied to the generic document value.
    ''' </summary>
    Private Sub txtValorDoc_Leave() Handles txtValorDoc.Leave

        If supValidaCampo(txtValorDoc) Then
            If supNumericoPreenchido(txtValorDoc, False) Then
                supFormataConteudo(txtValorDoc)

                If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If

                Call FunValidarCampoValor(txtValorDoc)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Strips formatting while the payroll value is being edited.
    ''' </summary>
    Private Sub txtValorFolha_Enter() Handles txtValorFolha.Enter

        supTiraFormatoNumerico(txtValorFolha)

    End Sub

    Private Sub txtValorFolha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorFolha.KeyDown

        supVerificaTeclasEspeciais(txtValorFolha, KeyCode)

    End Sub

    Private Sub txtValorFolha_KeyPress(ByRef KeyAscii As Short) Handles txtValorFolha.KeyPress


        supInputNumerico(txtValorFolha, KeyAscii)

    End Sub

    ''' <summary>
    ''' Same validate, format, reload and check sequence, applied to the payroll value.
    ''' </summary>
    Private Sub txtValorFolha_Leave() Handles txtValorFolha.Leave

        If supValidaCampo(txtValorFolha) Then
            If supNumericoPreenchido(txtValorFolha, False) Then
                supFormataConteudo(txtValorFolha)

                If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                    VisualBasic6_Support.Screen6.MousePointer = 0
                    Exit Sub
                End If

                Call FunValidarCampoValor(txtValorFolha)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Strips formatting while the invoice value is being edited.
    ''' </summary>
    Private Sub txtValorNota_Enter() Handles txtValorNota.Enter

        supTiraFormatoNumerico(txtValorNota)

    End Sub

    Private Sub txtValorNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorNota.KeyDown

        supVerificaTeclasEspeciais(txtValorNota, KeyCode)

    End Sub

    Private Sub txtValorNota_KeyPress(ByRef KeyAscii As Short) Handles txtValorNota.KeyPress

        supInputNumerico(txtValorNota, KeyAscii)

    End Sub

    ''' <summary>
    ''' Unlike the other value boxes, the invoice value is only validated and reformatted here;
    ''' commitment values are not reloaded and FunValidarCampoValor is not called.
    ''' </summary>
    Private Sub txtValorNota_Leave() Handles txtValorNota.Leave

        If supValidaCampo(txtValorNota) Then
            If supNumericoPreenchido(txtValorNota, False) Then
                supFormataConteudo(txtValorNota)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Strips formatting when the receipt value box gets focus.
    ''' </summary>
    Private Sub txtValorRecibo_Enter() Handles txtValorRecibo.Enter

        supTiraFormatoNumerico(txtValorRecibo)

    End Sub

#End Region

End Class

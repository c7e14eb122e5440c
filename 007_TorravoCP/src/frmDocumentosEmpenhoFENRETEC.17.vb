' Clears and re-arms the entry tabs for the documents tied to a commitment, and handles lookups
' and exit checks on the ticket, recipient, destination and document fields. subLimpaDados resets
' the shared per-record state (locAltera, locValorAnterior, LocControle and the others) and calls
' each tab's clearing routine, so the next key-field exit starts as a new record. txtBilhete_Leave
' builds glbSQL and either loads an existing ticket or, for a new one, totals the amount still to
' be proved from ValoresEmpenho before enabling Grava. The lookup buttons hand their pick back
' through glbItemSelect and then send TAB, so the key field's exit handling runs next.
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns the form to key entry: the month, commitment and subcommitment fields are
    ''' re-enabled, the per-record flags and values go back to zero or empty, every tab is cleared,
    ''' and focus goes back to mskEmpenho.
    ''' </summary>
    Private Sub subLimpaDados()

        ' Grava is switched off only when locPeloMenu is nonzero; otherwise the button keeps
        ' whatever state it had.
        If locPeloMenu <> 0 Then
            sbbButtonBar.set_ButtonEnabled("Grava", False)
        End If

        mskMes.Enabled = True
        mskEmpenho.Enabled = True
        mskSubEmpenho.Enabled = True

        sbbButtonBar.set_ButtonEnabled("Consulta", True)
        sbbButtonBar.set_ButtonEnabled("Exclui", False)

        ' LocControle is also raised by the lookup button handlers only while the lookup runs, so
        ' it is cleared here too.
        LocControle = 0
        picTabs.Tab = 0
        picTabs.Enabled = True

        locDtLiquidacao = ""
        locDtExigibilidade = ""
        locvlCalculo = 0
        locValorAnterior = 0
        locAltera = 0
        locTipoEmpenho = 0
        ' Each clearing routine re-enables the key and supplier fields on its own tab, so a record
        ' loaded earlier cannot leave them locked.
        subLimpaNota()
        subLimpaRecibo()
        subLimpaBilhete()
        subLimpaFolha()
        subLimpaDiaria()
        subLimpaDoc()

        locTabAtivo = 1
        Call supVoltaCampo(mskEmpenho)

    End Sub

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
        mskDtComprovacaoDiaria.Text = ""
    End Sub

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
        txtvlComprometidoDoc.Text = ""
        mskDtLiquidacaoDoc.Text = ""
        mskDtExigibilidadeDoc.Text = ""
        mskDtJustificativaDoc.Text = ""
        txtNomeDoc.Text = ""
        txtDescricaoDoc.Text = ""
        mskDtComprovacaoDoc.Text = ""
    End Sub

    Private Sub subLimpaFolha()

        mskAnoFolha.Text = ""
        lblUnidadeFolha.Caption = ""
        ' The payroll month is not blanked but reset to the header month, so a new payroll entry
        ' starts with the month of the commitment being worked on.
        mskMesFolha.Text = mskMes.Text
        txtValorFolha.Text = ""
        txtvlComprometidoFolha.Text = ""
        mskCdItemFolha.Text = ""
        txtDescricaoFolha.Text = ""

    End Sub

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
        mskDtLiquidacaoNota.Text = ""
        mskDtExigibilidadeNota.Text = ""
        mskDtJustificativaNota.Text = ""
        mskCdItemNota.Text = ""
        txtDescricaoNota.Text = ""
        mskDtComprovacaoNota.Text = ""

    End Sub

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
        txtvlComprometidoRecibo.Text = ""
        mskDtLiquidacaoRecibo.Text = ""
        mskDtExigibilidadeRecibo.Text = ""
        mskDtJustificativaRecibo.Text = ""
        mskCdItemRecibo.Text = ""
        txtDescricaoRecibo.Text = ""
        mskDtComprovacaoRecibo.Text = ""
        txtDestinatarioRecibo.Text = ""
        ' The receipt type is reset to the first list entry only when the movement year is after
        ' 2000; for earlier years the combo keeps its current selection.
        If CDate(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).Year > 2000 Then
            cmbTipoRecibo.ListIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' The hourglass is set and LocControle raised while funConsultaTabela shows the "Bilhete"
    ''' table; the chosen key comes back in glbItemSelect.
    ''' </summary>
    Private Sub txtBilhete_ButtonClick() Handles txtBilhete.ButtonClick

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = True
        Call funConsultaTabela("Bilhete", True)
        LocControle = 0

        If glbItemSelect <> "" Then
            txtBilhete.Text = glbItemSelect
            ' glbItemSelect is reset to Null6 so a later lookup cannot reuse this pick, and TAB
            ' moves focus on, which fires txtBilhete_Leave to load or start the ticket.
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Starts each exit with locAltera and locValorAnterior at 0, so they describe only the ticket
    ''' typed now: locAltera True means an existing row was loaded, and locValorAnterior holds that
    ''' row's value.
    ''' </summary>
    Private Sub txtBilhete_Leave() Handles txtBilhete.Leave

        Dim snp1 As DAORecordset

        locAltera = 0
        locValorAnterior = 0

        ' No check or lookup is done when focus goes to the tab strip or to any tab's key field,
        ' so moving between tabs does not set off required-field prompts or queries.
        If Not Me.ActiveControl6 Is picTabs AndAlso Not Me.ActiveControl6 Is txtnrNota AndAlso Not Me.ActiveControl6 Is txtRecibo AndAlso
            Not Me.ActiveControl6 Is txtBilhete AndAlso Not Me.ActiveControl6 Is mskAnoFolha AndAlso Not Me.ActiveControl6 Is txtMatriculaDiaria AndAlso
            Not Me.ActiveControl6 Is txtDocumento Then

            If supValidaCampo(txtBilhete) Then

                If supCampoPreenchido(txtBilhete) Then

                    ' The row is found by year label, month, commitment number, idEmpenho fixed at
                    ' 1, subcommitment sequence, ticket number and management unit; quotes in text
                    ' keys are doubled, and numeric keys pass through Val, so non-numeric input
                    ' becomes 0.
                    glbSQL = "SELECT * FROM SC_DocumentoBilhete"
                    glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
                    glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
                    glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text) & " "
                    glbSQL = glbSQL & " AND nrBilhete = '" & Replace(txtBilhete.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                    ' If the query cannot be opened, the pointer is restored and the handler
                    ' returns before Grava is enabled.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Padrão, glbPlataforma, snp1) Then

                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub

                    End If

                    If Not snp1.EOF Then

                        ' A supplier code of 0 is shown as an empty field.
                        mskCredorBilhete.Text = If(snp1("cdFornecedor").value = 0, "", snp1("cdFornecedor").value)
                        txtRazaoBilhete.Text = snp1("nmRazaoSocial").value
                        ' The CGC mask is set before the text, so the stored digits are placed
                        ' into that layout before supValidaCGC checks them.
                        mskCgcBilhete.Mask = "00000000/0000-00"
                        mskCgcBilhete.Text = snp1("nrCGCCPF").value
                        Call supValidaCGC(mskCgcBilhete)
                        txtDestinoBilhete.Text = snp1("dsDestino").value
                        mskDtEmissaoBilhete.Text = snp1("dtEmissaoBilhete").value
                        mskDtChegadaBilhete.Text = snp1("dtChegada").value

                        txtHrChegadaBilhete.Text = VB6Methods.Format6(snp1("hsChegada").Value, "00:00", 0, 0)

                        mskDtSaidaBilhete.Text = snp1("dtSaida").value
                        txtHrSaidaBilhete.Text = VB6Methods.Format6(snp1("hsSaida").Value, "00:00", 0, 0)
                        txtMatriculaBilhete.Text = If(IsNull(snp1("NrMatricula").value), "", snp1("NrMatricula").value)
                        txtViajanteBilhete.Text = snp1("nmFuncionario").value
                        txtValorBilhete.Text = snp1("vlTotal").value
                        Call supFormataConteudo(txtValorBilhete)
                        ' For movement years before 2001 the committed value is shown and kept as
                        ' the previous value; for later years the ticket total is used instead.
                        If CDate(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).Year < 2001 Then
                            txtvlComprometidoBilhete.Text = snp1("vlComprometido").value
                            locValorAnterior = snp1("vlComprometido").value
                            Call supFormataConteudo(txtvlComprometidoBilhete)
                        Else
                            locValorAnterior = snp1("vlTotal").value
                        End If
                        txtDescricaoBilhete.Text = snp1("dsMotivo").value
                        mskDtComprovacaoBilhete.Text = snp1("dtPagamento").value
                        ' Marks the record as an edit, which skips the balance query below, and
                        ' allows deletion.
                        locAltera = True
                        sbbButtonBar.set_ButtonEnabled("Exclui", True)

                    End If

                    ' The first recordset is closed before the second one is opened with a
                    ' different database.
                    snp1.Close()

                    If locAltera = 0 Then

                        ' For a new ticket the amount to prove is paid minus already proved,
                        ' summed over the matching rows; for example, rows paid 500 with 200
                        ' proved and paid 300 with 300 proved give 300.
                        glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
                        glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                        glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrão, glbPlataforma, snpValoresEmpenho) Then

                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub

                        End If

                        ' When no rows match, SUM returns Null, which is shown as 0; the
                        ' zero-or-negative checks below then block the entry.
                        txtValorBilhete.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").value), 0, snpValoresEmpenho("VlAPrestar").value)
                        Call supFormataConteudo(txtValorBilhete)

                        If CDate(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).Year < 2001 Then

                            txtvlComprometidoBilhete.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").value), 0, snpValoresEmpenho("VlAPrestar").value)
                            Call supFormataConteudo(txtvlComprometidoBilhete)

                            ' Older years check the committed field and later years check the
                            ' total; either way, a value of 0 or less shows the message, sends
                            ' focus back to the ticket field and leaves Grava untouched.
                            If CType(txtvlComprometidoBilhete.Text, Decimal) <= 0 Then

                                Call supSMsgBox("Não há valor a comprovar!", vbCritical)
                                Call supVoltaCampo(txtBilhete)
                                snpValoresEmpenho.Close()
                                Exit Sub

                            End If

                        Else

                            If CType(txtValorBilhete.Text, Decimal) <= 0 Then

                                Call supSMsgBox("Não há valor a comprovar!", vbCritical)
                                Call supVoltaCampo(txtBilhete)
                                snpValoresEmpenho.Close()
                                Exit Sub

                            End If

                        End If

                        snpValoresEmpenho.Close()
                        ' Later years also need DataPagamento to fill locdtPagamento; if it stays
                        ' empty, focus goes back to the commitment field and the ticket is not
                        ' opened for saving.
                        If CDate(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).Year > 2000 Then
                            Call DataPagamento()
                            If locdtPagamento = "" Then
                                Call supSMsgBox("Não existe pagamento para este empenho!", vbOKOnly + vbInformation)
                                Call supVoltaCampo(mskEmpenho)
                                Exit Sub
                            End If
                        End If

                    End If

                    ' Reached for both loaded and new tickets: Grava is enabled and the ticket key
                    ' and header keys are locked until the form is cleared.
                    sbbButtonBar.set_ButtonEnabled("Grava", True)

                    txtBilhete.Enabled = False
                    Call DesabilitaChave()

                    ' When locMvtoBloqueado is "1", the record stays on screen but both Grava and
                    ' Exclui are turned off, so the movement can be viewed and not changed.
                    If locMvtoBloqueado.Value = "1" Then

                        sbbButtonBar.set_ButtonEnabled("Grava", False)
                        sbbButtonBar.set_ButtonEnabled("Exclui", False)

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 drops carriage return (13) and line feed (10), so Enter never puts a
    ''' line break into the description; the other description handlers below do the same for their
    ''' tabs.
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

    Private Sub txtDescricaoNota_Leave() Handles txtDescricaoNota.Leave

        ' The text is written back only when supValidaCampo accepts the field.
        If supValidaCampo(txtDescricaoNota) Then
            txtDescricaoNota.Text = txtDescricaoNota.Text
        End If

    End Sub

    Private Sub txtDescricaoRecibo_KeyPress(ByRef KeyAscii As Short) Handles txtDescricaoRecibo.KeyPress

        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If

    End Sub

    ''' <summary>
    ''' Uses the same focus guard as the ticket field; the result of supCampoPreenchido is not used,
    ''' so nothing here depends on whether the recipient was filled.
    ''' </summary>
    Private Sub txtDestinatarioRecibo_Leave() Handles txtDestinatarioRecibo.Leave

        If Not Me.ActiveControl6 Is picTabs AndAlso Not Me.ActiveControl6 Is txtnrNota AndAlso Not Me.ActiveControl6 Is txtRecibo AndAlso
            Not Me.ActiveControl6 Is txtBilhete AndAlso Not Me.ActiveControl6 Is mskAnoFolha AndAlso Not Me.ActiveControl6 Is txtMatriculaDiaria AndAlso
            Not Me.ActiveControl6 Is txtDocumento Then

            If supValidaCampo(txtDestinatarioRecibo) Then

                Call supCampoPreenchido(txtDestinatarioRecibo)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same guard and checks as the recipient field, applied to the ticket destination.
    ''' </summary>
    Private Sub txtDestinoBilhete_Leave() Handles txtDestinoBilhete.Leave

        If Not Me.ActiveControl6 Is picTabs AndAlso Not Me.ActiveControl6 Is txtnrNota AndAlso Not Me.ActiveControl6 Is txtRecibo AndAlso
            Not Me.ActiveControl6 Is txtBilhete AndAlso Not Me.ActiveControl6 Is mskAnoFolha AndAlso Not Me.ActiveControl6 Is txtMatriculaDiaria AndAlso
            Not Me.ActiveControl6 Is txtDocumento Then

            If supValidaCampo(txtDestinoBilhete) Then

                Call supCampoPreenchido(txtDestinoBilhete)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same guard and checks, applied to the daily allowance destination.
    ''' </summary>
    Private Sub txtDestinoDiaria_Leave() Handles txtDestinoDiaria.Leave

        If Not Me.ActiveControl6 Is picTabs AndAlso Not Me.ActiveControl6 Is txtnrNota AndAlso Not Me.ActiveControl6 Is txtRecibo AndAlso
            Not Me.ActiveControl6 Is txtBilhete AndAlso Not Me.ActiveControl6 Is mskAnoFolha AndAlso Not Me.ActiveControl6 Is txtMatriculaDiaria AndAlso
            Not Me.ActiveControl6 Is txtDocumento Then

            If supValidaCampo(txtDestinoDiaria) Then

                Call supCampoPreenchido(txtDestinoDiaria)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Works like the ticket lookup, but on the "Diversos" table; the TAB sent after a pick moves
    ''' focus on so the document field's exit handling can run.
    ''' </summary>
    Private Sub txtDocumento_ButtonClick() Handles txtDocumento.ButtonClick

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        LocControle = True
        Call funConsultaTabela("Diversos", True)
        LocControle = 0

        If glbItemSelect <> "" Then
            txtDocumento.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

    End Sub

End Class

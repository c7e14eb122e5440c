' Field-level handlers for the amount and committed-amount boxes of the document entry form, run
' as focus enters and leaves each box. Enter handlers strip numeric formatting so the user edits a
' plain number, KeyDown and KeyPress pass every key to shared input helpers, and Leave handlers
' validate the box, reformat it and, for most amounts, compare it with the outstanding balance of
' the selected commitment. That balance is summed from ValoresEmpenho into the form-wide recordset
' snpValoresEmpenho, keyed by the subempenho, year label, empenho and UG fields. The form-level
' locAltera flag and locValorAnterior choose between the normal limit and the reversal limit.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

#Region "Validações por tela"


    ''' <summary>
    ''' Validates the payroll amount on leaving and caps it at the commitment's outstanding balance.
    ''' The same seven focus exclusions guard every Leave handler in this file, so a control that
    ''' must bypass validation has to be added to each of them.
    ''' </summary>
    Private Sub txtValorFolha_Leave() Handles txtValorFolha.Leave


        ' ActiveControl6 is the control that is taking focus; if it is any of these seven, the
        ' whole check is skipped and the text stays exactly as typed.
        If ActiveControl6 IsNot picTabs Then
            If ActiveControl6 IsNot txtnrNota Then
                If ActiveControl6 IsNot txtRecibo Then
                    If ActiveControl6 IsNot txtBilhete Then
                        If ActiveControl6 IsNot mskAnoFolha Then
                            If ActiveControl6 IsNot txtMatriculaDiaria Then
                                If ActiveControl6 IsNot txtDocumento Then
                                    ' Only when the shared field check passes is the value
                                    ' normalised and compared.
                                    If supValidaCampo(txtValorFolha) Then
                                        ' A blank entry becomes 0 first, so the numeric check and
                                        ' the CDec comparisons below never receive an empty
                                        ' string.
                                        If txtValorFolha.Text = "" Then txtValorFolha.Text = "0"
                                        If supNumericoPreenchido(txtValorFolha, False) Then
                                            supFormataConteudo(txtValorFolha)

                                            ' The balance is the sum over matching rows of paid
                                            ' minus already proved. Example: rows (vlPago 1000,
                                            ' vlComprovado 400) and (500, 500) give 600 + 0 = 600.
                                            ' With no matching rows SQL SUM returns NULL, which
                                            ' the include branch below treats as 0.
                                            glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
                                            ' Numeric keys pass through Val, so non-numeric text
                                            ' becomes 0. The empenho number goes in as a string
                                            ' literal with its single quotes doubled, so it stays
                                            ' inside the quotes.
                                            glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                                            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VBLibrary.VB6Label).Caption)
                                            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                                            ' If the recordset cannot be opened, the mouse pointer
                                            ' is reset and the handler returns without applying
                                            ' any limit, keeping the formatted value.
                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, snpValoresEmpenho) Then
                                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                                Exit Sub
                                            End If

                                            ' locAltera = 0 is the include/alter/consult mode,
                                            ' where the limit is the balance alone. Any other
                                            ' value is the reversal mode, where the value
                                            ' previously recorded for this document,
                                            ' locValorAnterior, is added back to the limit.
                                            If locAltera = 0 Then
                                                'INCLUSÃO/ALTERAÇÃO/CONSULTA
                                                If CDec(txtValorFolha.Text) > If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value) Then
                                                    ' Example: balance 600 and typed 750 show the
                                                    ' message, set the field to 600, reformat it and
                                                    ' send focus back. Typing exactly 600 passes.
                                                    supSMsgBox("Valor maior que valor pago!", vbInformation)
                                                    txtValorFolha.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)
                                                    supFormataConteudo(txtValorFolha)
                                                    supVoltaCampo(txtValorFolha)
                                                    ' The recordset is closed on each exit after it has
                                                    ' opened, because the same snpValoresEmpenho field
                                                    ' is reopened by the next handler that runs.
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            Else
                                                'ESTORNO
                                                locvlCalculo = snpValoresEmpenho("VlAPrestar").Value + locValorAnterior
                                                ' Reversal limit is balance plus the earlier value.
                                                ' Example: balance 600 and locValorAnterior 200 give
                                                ' 800, so 850 is rejected and 800 passes.
                                                If CDec(txtValorFolha.Text) > locvlCalculo Then
                                                    supSMsgBox("Valor maior que valor pago!", vbInformation)
                                                    ' On rejection in reversal mode the earlier recorded
                                                    ' value is put back, not the computed limit.
                                                    txtValorFolha.Text = locValorAnterior
                                                    supVoltaCampo(txtValorFolha)
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            End If


                                            ' The value is within the limit; the recordset is
                                            ' released and the formatted text stays.
                                            snpValoresEmpenho.Close()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Formatting is removed on entry so the user edits the raw number; the matching Leave handler
    ''' reapplies it through supFormataConteudo.
    ''' </summary>
    Private Sub txtValorNota_Enter() Handles txtValorNota.Enter

        supTiraFormatoNumerico(txtValorNota)

    End Sub


    ''' <summary>
    ''' Every key goes to the shared special-key helper, the same pattern used by each amount box in
    ''' this file.
    ''' </summary>
    Private Sub txtValorNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorNota.KeyDown


        supVerificaTeclasEspeciais(txtValorNota, KeyCode)

    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef, so the numeric-input helper can change or cancel the typed
    ''' character before the box receives it.
    ''' </summary>
    Private Sub txtValorNota_KeyPress(ByRef KeyAscii As Short) Handles txtValorNota.KeyPress

        supInputNumerico(txtValorNota, KeyAscii)

    End Sub


    ''' <summary>
    ''' The invoice amount is only validated and reformatted here. Unlike the other amount boxes, a
    ''' blank entry is not turned into 0 and no balance query runs, so its limit is enforced only
    ''' through its committed-value box.
    ''' </summary>
    Private Sub txtValorNota_Leave() Handles txtValorNota.Leave


        If ActiveControl6 IsNot picTabs Then
            If ActiveControl6 IsNot txtnrNota Then
                If ActiveControl6 IsNot txtRecibo Then
                    If ActiveControl6 IsNot txtBilhete Then
                        If ActiveControl6 IsNot mskAnoFolha Then
                            If ActiveControl6 IsNot txtMatriculaDiaria Then
                                If ActiveControl6 IsNot txtDocumento Then
                                    If supValidaCampo(txtValorNota) Then
                                        ' Formatting is applied only when the numeric check
                                        ' reports the box as filled.
                                        If supNumericoPreenchido(txtValorNota, False) Then
                                            supFormataConteudo(txtValorNota)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Same entry behaviour as the other amount boxes: the display formatting is removed while
    ''' editing.
    ''' </summary>
    Private Sub txtValorRecibo_Enter() Handles txtValorRecibo.Enter

        supTiraFormatoNumerico(txtValorRecibo)

    End Sub


    ''' <summary>
    ''' Key handling mirrors the invoice box: special keys first, then numeric filtering on
    ''' KeyPress.
    ''' </summary>
    Private Sub txtValorRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorRecibo.KeyDown

        supVerificaTeclasEspeciais(txtValorRecibo, KeyCode)

    End Sub


    Private Sub txtValorRecibo_KeyPress(ByRef KeyAscii As Short) Handles txtValorRecibo.KeyPress

        supInputNumerico(txtValorRecibo, KeyAscii)

    End Sub


    ''' <summary>
    ''' Receipt amount follows the payroll rules, with one difference: the balance query runs only
    ''' for movement dates after the year 2000.
    ''' </summary>
    Private Sub txtValorRecibo_Leave() Handles txtValorRecibo.Leave


        If ActiveControl6 IsNot picTabs Then
            If ActiveControl6 IsNot txtnrNota Then
                If ActiveControl6 IsNot txtRecibo Then
                    If ActiveControl6 IsNot txtBilhete Then
                        If ActiveControl6 IsNot mskAnoFolha Then
                            If ActiveControl6 IsNot txtMatriculaDiaria Then
                                If ActiveControl6 IsNot txtDocumento Then
                                    If supValidaCampo(txtValorRecibo) Then

                                        ' Blank becomes 0 before the numeric check, as in the
                                        ' payroll handler.
                                        If txtValorRecibo.Text = "" Then txtValorRecibo.Text = "0"
                                        If supNumericoPreenchido(txtValorRecibo, False) Then
                                            supFormataConteudo(txtValorRecibo)

                                            ' Year of the global movement date decides whether the
                                            ' limit applies. For a date in 2000 or earlier the
                                            ' handler ends after formatting, with no query and no
                                            ' cap.
                                            If Year(VariaveisGlobais.glbDtMovimento) > 2000 Then
                                                glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
                                                glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                                                glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VBLibrary.VB6Label).Caption)
                                                glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, snpValoresEmpenho) Then
                                                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                                    Exit Sub
                                                End If

                                                ' Same two modes as the payroll box: the balance
                                                ' alone, or the balance plus locValorAnterior for a
                                                ' reversal.
                                                If locAltera = 0 Then
                                                    'INCLUSÃO/ALTERAÇÃO/CONSULTA
                                                    If CDec(txtValorRecibo.Text) > If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value) Then
                                                        ' Example: no matching rows give a NULL balance,
                                                        ' read as 0, so any positive receipt is reset to 0
                                                        ' and focus returns.
                                                        supSMsgBox("Valor maior que valor pago!", vbInformation)
                                                        txtValorRecibo.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)
                                                        supFormataConteudo(txtValorRecibo)
                                                        supVoltaCampo(txtValorRecibo)
                                                        snpValoresEmpenho.Close()
                                                        Exit Sub
                                                    End If
                                                Else
                                                    'ESTORNO
                                                    locvlCalculo = snpValoresEmpenho("VlAPrestar").Value + locValorAnterior
                                                    ' Example: balance 100 and earlier value 40 give a
                                                    ' limit of 140; 150 restores 40.
                                                    If CDec(txtValorRecibo.Text) > locvlCalculo Then
                                                        supSMsgBox("Valor maior que valor pago!", vbInformation)
                                                        txtValorRecibo.Text = locValorAnterior
                                                        supVoltaCampo(txtValorRecibo)
                                                        snpValoresEmpenho.Close()
                                                        Exit Sub
                                                    End If
                                                End If

                                                ' Within the limit; recordset released.
                                                snpValoresEmpenho.Close()
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' The traveller name on a ticket is only required to be filled in, under the same focus
    ''' exclusions. There is no formatting and no balance query.
    ''' </summary>
    Private Sub txtViajanteBilhete_Leave() Handles txtViajanteBilhete.Leave


        If ActiveControl6 IsNot picTabs Then
            If ActiveControl6 IsNot txtnrNota Then
                If ActiveControl6 IsNot txtRecibo Then
                    If ActiveControl6 IsNot txtBilhete Then
                        If ActiveControl6 IsNot mskAnoFolha Then
                            If ActiveControl6 IsNot txtMatriculaDiaria Then
                                If ActiveControl6 IsNot txtDocumento Then
                                    If supValidaCampo(txtViajanteBilhete) Then
                                        supCampoPreenchido(txtViajanteBilhete)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' In include/alter mode a committed ticket value above the ticket value is lowered on entry.
    ''' Example: ticket 300 and committed 350 become 300; committed 250 is kept. A blank committed
    ''' box is skipped, so CDec never sees it empty.
    ''' </summary>
    Private Sub txtVlComprometidoBilhete_Enter() Handles txtvlComprometidoBilhete.Enter

        If locAltera = 0 And txtvlComprometidoBilhete.Text <> "" Then
            'INCLUSÃO/ALTERAÇÃO/CONSULTA
            If CDec(txtValorBilhete.Text) < CDec(txtvlComprometidoBilhete.Text) Then
                txtvlComprometidoBilhete.Text = txtValorBilhete.Text
            End If
        End If

        ' Formatting is stripped after any capping, so the user edits the capped plain number.
        supTiraFormatoNumerico(txtvlComprometidoBilhete)

    End Sub


    ''' <summary>
    ''' Key handling for the committed ticket value uses the same helpers as the other amount boxes.
    ''' </summary>
    Private Sub txtVlComprometidoBilhete_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlComprometidoBilhete.KeyDown

        supVerificaTeclasEspeciais(txtvlComprometidoBilhete, KeyCode)

    End Sub


    Private Sub txtVlComprometidoBilhete_KeyPress(ByRef KeyAscii As Short) Handles txtvlComprometidoBilhete.KeyPress

        supInputNumerico(txtvlComprometidoBilhete, KeyAscii)

    End Sub


    ''' <summary>
    ''' The committed ticket value is checked twice: first against the ticket value, then against
    ''' the commitment balance.
    ''' </summary>
    Private Sub txtVlComprometidoBilhete_Leave() Handles txtvlComprometidoBilhete.Leave


        If ActiveControl6 IsNot picTabs Then
            If ActiveControl6 IsNot txtnrNota Then
                If ActiveControl6 IsNot txtRecibo Then
                    If ActiveControl6 IsNot txtBilhete Then
                        If ActiveControl6 IsNot mskAnoFolha Then
                            If ActiveControl6 IsNot txtMatriculaDiaria Then
                                If ActiveControl6 IsNot txtDocumento Then
                                    If supValidaCampo(txtvlComprometidoBilhete) Then
                                        ' Blank becomes 0 so the CDec comparisons below have a
                                        ' number.
                                        If txtvlComprometidoBilhete.Text = "" Then txtvlComprometidoBilhete.Text = "0"
                                        If supNumericoPreenchido(txtvlComprometidoBilhete, False) Then
                                            supFormataConteudo(txtvlComprometidoBilhete)

                                            ' After this reset the handler does not exit, so the
                                            ' value reset to the ticket amount still goes through
                                            ' the balance check below.
                                            If CDec(txtvlComprometidoBilhete.Text) > CDec(txtValorBilhete.Text) Then
                                                supSMsgBox("Valor comprometido maior que valor do bilhete!", vbCritical)
                                                txtvlComprometidoBilhete.Text = txtValorBilhete.Text
                                                supFormataConteudo(txtvlComprometidoBilhete)
                                                supVoltaCampo(txtvlComprometidoBilhete)
                                            End If

                                            ' Same balance query as the payroll amount: paid minus
                                            ' proved, summed for this commitment.
                                            glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
                                            glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                                            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VBLibrary.VB6Label).Caption)
                                            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                                            ' When the query fails, the ticket-value cap above may
                                            ' already have been applied.
                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, snpValoresEmpenho) Then
                                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                                Exit Sub
                                            End If

                                            ' Include/alter mode compares with the balance alone,
                                            ' NULL read as 0.
                                            If locAltera = 0 Then
                                                'INCLUSÃO/ALTERAÇÃO/CONSULTA
                                                If CDec(txtvlComprometidoBilhete.Text) > If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value) Then
                                                    ' On this excess only the message is shown and focus
                                                    ' is returned; the text keeps the value that was
                                                    ' checked.
                                                    supSMsgBox("Valor maior que valor pago!", vbCritical)
                                                    supVoltaCampo(txtvlComprometidoBilhete)
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            Else
                                                'ESTORNO
                                                locvlCalculo = snpValoresEmpenho("VlAPrestar").Value + locValorAnterior
                                                ' Reversal mode: balance plus locValorAnterior; an
                                                ' excess restores the earlier value.
                                                If CDec(txtvlComprometidoBilhete.Text) > locvlCalculo Then
                                                    supSMsgBox("Valor maior que valor pago!", vbCritical)
                                                    txtvlComprometidoBilhete.Text = locValorAnterior
                                                    supVoltaCampo(txtvlComprometidoBilhete)
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            End If


                                            ' Within both limits; recordset released.
                                            snpValoresEmpenho.Close()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Entry behaviour matches the committed ticket box, but caps at the document value. Example:
    ''' document 80 and committed 95 become 80.
    ''' </summary>
    Private Sub txtVlComprometidoDoc_Enter() Handles txtvlComprometidoDoc.Enter

        If locAltera = 0 And txtvlComprometidoDoc.Text <> "" Then
            'INCLUSÃO/ALTERAÇÃO/CONSULTA
            If CDec(txtValorDoc.Text) < CDec(txtvlComprometidoDoc.Text) Then
                txtvlComprometidoDoc.Text = txtValorDoc.Text
            End If
        End If

        ' Formatting is stripped after the cap so editing starts from the plain number.
        supTiraFormatoNumerico(txtvlComprometidoDoc)

    End Sub


    ''' <summary>
    ''' Key handling for the committed document value, as in the other boxes.
    ''' </summary>
    Private Sub txtVlComprometidoDoc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlComprometidoDoc.KeyDown

        supVerificaTeclasEspeciais(txtvlComprometidoDoc, KeyCode)

    End Sub


    Private Sub txtVlComprometidoDoc_KeyPress(ByRef KeyAscii As Short) Handles txtvlComprometidoDoc.KeyPress

        supInputNumerico(txtvlComprometidoDoc, KeyAscii)

    End Sub


    ''' <summary>
    ''' The committed document value is capped first at the document value and then at the
    ''' commitment balance. As in the ticket handler, it continues to the balance check after the
    ''' first reset.
    ''' </summary>
    Private Sub txtVlComprometidoDoc_Leave() Handles txtvlComprometidoDoc.Leave


        If ActiveControl6 IsNot picTabs Then
            If ActiveControl6 IsNot txtnrNota Then
                If ActiveControl6 IsNot txtRecibo Then
                    If ActiveControl6 IsNot txtBilhete Then
                        If ActiveControl6 IsNot mskAnoFolha Then
                            If ActiveControl6 IsNot txtMatriculaDiaria Then
                                If ActiveControl6 IsNot txtDocumento Then
                                    If supValidaCampo(txtvlComprometidoDoc) Then
                                        ' Blank becomes 0 before the numeric check and
                                        ' comparisons.
                                        If txtvlComprometidoDoc.Text = "" Then txtvlComprometidoDoc.Text = "0"
                                        If supNumericoPreenchido(txtvlComprometidoDoc, False) Then
                                            supFormataConteudo(txtvlComprometidoDoc)

                                            ' Example: document 80 and committed 95 show the
                                            ' message, reset the box to 80, reformat it and return
                                            ' focus.
                                            If CDec(txtvlComprometidoDoc.Text) > CDec(txtValorDoc.Text) Then
                                                supSMsgBox("Valor comprometido maior que valor do documento!", vbCritical)
                                                txtvlComprometidoDoc.Text = txtValorDoc.Text
                                                supFormataConteudo(txtvlComprometidoDoc)
                                                supVoltaCampo(txtvlComprometidoDoc)
                                            End If

                                            ' Balance query for the selected commitment, identical
                                            ' to the other handlers.
                                            glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
                                            glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                                            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VBLibrary.VB6Label).Caption)
                                            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, snpValoresEmpenho) Then
                                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                                Exit Sub
                                            End If

                                            ' Include/alter mode uses the balance alone; reversal
                                            ' mode adds locValorAnterior.
                                            If locAltera = 0 Then
                                                'INCLUSÃO/ALTERAÇÃO/CONSULTA
                                                If CDec(txtvlComprometidoDoc.Text) > If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value) Then
                                                    supSMsgBox("Valor maior que valor pago!", vbCritical)
                                                    ' Unlike the ticket handler, an excess here is
                                                    ' replaced by the balance itself, 0 when no rows
                                                    ' match.
                                                    txtvlComprometidoDoc.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)
                                                    supFormataConteudo(txtvlComprometidoDoc)
                                                    supVoltaCampo(txtvlComprometidoDoc)
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            Else
                                                'ESTORNO
                                                locvlCalculo = snpValoresEmpenho("VlAPrestar").Value + locValorAnterior
                                                ' Example: balance 50 and earlier value 30 give a
                                                ' limit of 80; 90 restores 30.
                                                If CDec(txtvlComprometidoDoc.Text) > locvlCalculo Then
                                                    supSMsgBox("Valor maior que valor pago!", vbCritical)
                                                    txtvlComprometidoDoc.Text = locValorAnterior
                                                    supVoltaCampo(txtvlComprometidoDoc)
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            End If


                                            ' Within both limits; recordset released.
                                            snpValoresEmpenho.Close()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' In include/alter mode the committed payroll value is overwritten with the payroll value on
    ''' every entry, whatever it held before. In reversal mode the existing value is kept.
    ''' </summary>
    Private Sub txtVlComprometidoFolha_Enter() Handles txtvlComprometidoFolha.Enter

        If locAltera = 0 Then
            'INCLUSÃO/ALTERAÇÃO/CONSULTA
            txtvlComprometidoFolha.Text = txtValorFolha.Text
        End If
        ' Formatting is stripped after the copy, so the user edits the plain payroll figure.
        supTiraFormatoNumerico(txtvlComprometidoFolha)

    End Sub


    ''' <summary>
    ''' Key handling for the committed payroll value, the same as in the other boxes.
    ''' </summary>
    Private Sub txtVlComprometidoFolha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlComprometidoFolha.KeyDown

        supVerificaTeclasEspeciais(txtvlComprometidoFolha, KeyCode)

    End Sub


    Private Sub txtVlComprometidoFolha_KeyPress(ByRef KeyAscii As Short) Handles txtvlComprometidoFolha.KeyPress

        supInputNumerico(txtvlComprometidoFolha, KeyAscii)

    End Sub


    ''' <summary>
    ''' The committed payroll value must not exceed the payroll value or the commitment balance.
    ''' Unlike the ticket and document handlers, the first failure exits before any query.
    ''' </summary>
    Private Sub txtVlComprometidoFolha_Leave() Handles txtvlComprometidoFolha.Leave


        If ActiveControl6 IsNot picTabs Then
            If ActiveControl6 IsNot txtnrNota Then
                If ActiveControl6 IsNot txtRecibo Then
                    If ActiveControl6 IsNot txtBilhete Then
                        If ActiveControl6 IsNot mskAnoFolha Then
                            If ActiveControl6 IsNot txtMatriculaDiaria Then
                                If ActiveControl6 IsNot txtDocumento Then
                                    If supValidaCampo(txtvlComprometidoFolha) Then
                                        ' Blank becomes 0 before the numeric check.
                                        If txtvlComprometidoFolha.Text = "" Then txtvlComprometidoFolha.Text = "0"
                                        If supNumericoPreenchido(txtvlComprometidoFolha, False) Then
                                            supFormataConteudo(txtvlComprometidoFolha)
                                            ' Example: payroll 1000 and committed 1200 show the
                                            ' message and return focus with 1200 left in the box,
                                            ' and the balance is not consulted.
                                            If CDec(txtvlComprometidoFolha.Text) > CDec(txtValorFolha.Text) Then
                                                supSMsgBox("Valor comprometido não pode ser maior que valor da folha", vbCritical)
                                                supVoltaCampo(txtvlComprometidoFolha)
                                                Exit Sub
                                            End If

                                            ' The balance query runs only once the value fits
                                            ' within the payroll amount.
                                            glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
                                            glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                                            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VBLibrary.VB6Label).Caption)
                                            glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma, snpValoresEmpenho) Then
                                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                                Exit Sub
                                            End If

                                            ' Include/alter mode uses the balance alone, NULL read
                                            ' as 0; reversal mode adds locValorAnterior.
                                            If locAltera = 0 Then
                                                'INCLUSÃO/ALTERAÇÃO/CONSULTA
                                                If CDec(txtvlComprometidoFolha.Text) > If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value) Then
                                                    supSMsgBox("Valor maior que valor pago!", vbCritical)
                                                    ' The excess is replaced by the balance and
                                                    ' reformatted before focus returns.
                                                    txtvlComprometidoFolha.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)
                                                    supFormataConteudo(txtvlComprometidoFolha)
                                                    supVoltaCampo(txtvlComprometidoFolha)
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            Else
                                                'ESTORNO
                                                locvlCalculo = snpValoresEmpenho("VlAPrestar").Value + locValorAnterior
                                                ' Example: balance 500 and earlier value 300 give a
                                                ' limit of 800; 900 restores 300.
                                                If CDec(txtvlComprometidoFolha.Text) > locvlCalculo Then
                                                    supSMsgBox("Valor maior que valor pago!", vbCritical)
                                                    txtvlComprometidoFolha.Text = locValorAnterior
                                                    supVoltaCampo(txtvlComprometidoFolha)
                                                    snpValoresEmpenho.Close()
                                                    Exit Sub
                                                End If
                                            End If

                                            ' Within both limits; recordset released.
                                            snpValoresEmpenho.Close()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Entry behaviour mirrors the ticket and document boxes, capping the committed invoice value
    ''' at the invoice value. Example: invoice 120 and committed 150 become 120. A blank box is
    ''' skipped.
    ''' </summary>
    Private Sub txtVlComprometidoNota_Enter() Handles txtvlComprometidoNota.Enter

        If locAltera = 0 And txtvlComprometidoNota.Text <> "" Then
            'INCLUSÃO/ALTERAÇÃO/CONSULTA
            If CDec(txtValorNota.Text) < CDec(txtvlComprometidoNota.Text) Then
                txtvlComprometidoNota.Text = txtValorNota.Text
            End If
        End If

        ' Formatting is stripped after the cap so editing starts from the plain number.
        supTiraFormatoNumerico(txtvlComprometidoNota)

    End Sub


    ''' <summary>
    ''' Key handling for the committed invoice value, the same as in every other amount box here.
    ''' </summary>
    Private Sub txtVlComprometidoNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlComprometidoNota.KeyDown

        supVerificaTeclasEspeciais(txtvlComprometidoNota, KeyCode)

    End Sub


    ''' <summary>
    ''' The numeric-input helper receives KeyAscii ByRef and can alter or cancel the character.
    ''' </summary>
    Private Sub txtVlComprometidoNota_KeyPress(ByRef KeyAscii As Short) Handles txtvlComprometidoNota.KeyPress

        supInputNumerico(txtvlComprometidoNota, KeyAscii)

    End Sub


#End Region

End Class

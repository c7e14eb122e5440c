' Validates the commitment and subcommitment fields of a document-entry form against the movement
' database, then moves focus into the active tabbed panel. Leaving the subcommitment field calls
' ProcuraDataPagto, which fills locDtExigibilidade. The handler then compares that date's month
' with the typed month, using rules chosen by locCatEmpenho. It opens frmValoresEmpenho modally
' while locConsultaValor is still unset. A tab click clears and disables every panel and enables
' the selected one. It stores locTabAtivo and reruns mskEmpenho_Leave, so validation repeats for
' the new tab. Creditor-type fields filter keystrokes and pick the document-number mask from the
' chosen type.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm


    Private Sub mskSubempenho_Leave() Handles mskSubEmpenho.Leave


        ' When reached from the menu, the previous subcommitment sequence is discarded before
        ' anything is validated, so a stale value cannot leak into the queries below.
        If locPeloMenu Then glbSequenciaSubEmpenho = 0

        If supValidaCampo(mskSubEmpenho) Then

            ' Val turns both an empty field and "0" into zero, so both mean the commitment as a
            ' whole, with no subcommitment.
            If Val(mskSubEmpenho.Text) = 0 Then
                glbSequenciaSubEmpenho = 0
                ProcuraDataPagto()
                ' ProcuraDataPagto sets locDtExigibilidade only when its query returns a row, so
                ' an empty string here means no payment movement was found.
                If locDtExigibilidade <> "" Then
                    ' Category 1 needs the payment month to equal the typed month exactly. Other
                    ' categories only reject a payment month later than the typed one. Example:
                    ' payment in month 3 with movement month 5 fails for category 1 but passes for
                    ' category 2.
                    If locCatEmpenho = 1 And Month(locDtExigibilidade) <> Val(mskMes.Text) Then
                        supSMsgBox("Mês de pagamento e mês de movimento diferentes!", vbCritical)
                        mskEmpenho.Text = ""
                        supVoltaCampo(mskEmpenho)
                        Exit Sub
                        'Tratamento para empenho categoria 2 - Passagens ( liberar digitar com o mes maior.
                        '                       de 1996
                    ElseIf locCatEmpenho > 1 And Month(locDtExigibilidade) > Val(mskMes.Text) Then
                        supSMsgBox("Mês de movimento menor que mês de pagamento!", vbCritical)
                        mskEmpenho.Text = ""
                        supVoltaCampo(mskEmpenho)
                        Exit Sub
                        'Fim da mudanca
                    Else
                        ' Sums what is still to be justified across subcommitments that have
                        ' payments. A nonzero total means the money sits in subcommitments, so the
                        ' user must name one instead of using 0.
                        glbSQL = "SELECT SUM(vlPago - vlComprovado) AS vlAComprovar FROM ValoresEmpenho"
                        glbSQL = glbSQL & " WHERE vlPago <> 0 And nrSequenciaSubempenho <> 0"
                        glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpValoresEmpenho) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        ' A zero or null total lets the whole commitment proceed with
                        ' subcommitment 0.
                        If snpValoresEmpenho("VlAComprovar").Value = 0 Or IsNull(snpValoresEmpenho("VlAComprovar").Value) Then
                            mskSubEmpenho.Text = 0
                            ' The values form opens modally only while locConsultaValor is unset.
                            ' LocControle is raised around the modal call, and locConsultaValor is
                            ' set afterwards so later passes skip the popup.
                            If locConsultaValor = 0 Then
                                LocControle = True
                                sbbButtonBar.ButtonEnabled("Consulta") = True
                                VB6Methods.Load6(CPGeral.frmValoresEmpenho)

                                CPGeral.frmValoresEmpenho.Show(1, Nothing)

                                LocControle = 0
                                locConsultaValor = True
                            End If
                        Else
                            supSMsgBox("Informe o subempenho!", vbCritical)
                            supVoltaCampo(mskSubEmpenho)
                            snpValoresEmpenho.Close()
                            Exit Sub

                        End If
                        snpValoresEmpenho.Close()
                        ' locTabAtivo is the tab index plus one, as set in picTabs_Click. For
                        ' example, tab 0 gives 1, and focus goes to txtnrNota. Value 0 leaves
                        ' focus where it is.
                        Select Case locTabAtivo
                            Case 0
                            Case 1
                                supVoltaCampo(txtnrNota)
                            Case 2
                                supVoltaCampo(txtRecibo)
                            Case 3
                                supVoltaCampo(txtBilhete)
                            Case 4
                                supVoltaCampo(mskAnoFolha)
                            Case 5
                                supVoltaCampo(txtMatriculaDiaria)
                            Case 6
                                supVoltaCampo(txtDocumento)
                        End Select
                    End If
                Else
                    supSMsgBox("Não há pagamento para este empenho no mês informado!", vbCritical)
                    mskEmpenho.Text = ""
                    supVoltaCampo(mskEmpenho)
                    Exit Sub
                End If
            Else
                ' Nonzero subcommitment path. First confirm the subcommitment exists for this
                ' commitment and management unit. snpSubempenho stays open until the end of this
                ' branch and is closed on every exit path.
                glbSQL = "SELECT nrSequenciaSubEmpenho FROM Subempenho"
                glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "' AND nrSequenciaSubEmpenho = " & Val(mskSubEmpenho.Text)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpSubempenho) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If snpSubempenho.EOF Then
                    supSMsgBox("Subempenho não cadastrado.", vbCritical)
                    supVoltaCampo(mskSubEmpenho)
                    glbSequenciaSubEmpenho = 0
                    snpSubempenho.Close()
                    Exit Sub
                End If

                ' Reads paid and justified amounts for this subcommitment. Both being zero means
                ' nothing was paid, so there is nothing to justify.
                glbSQL = "Select vlPago, vlComprovado " & _
                "From ValoresEmpenho Where nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text) & _
                " AND dtAnoEmissao = " & Val(lblAno.Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpValoresEmpenho) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    snpSubempenho.Close()
                    Exit Sub
                End If
                If snpValoresEmpenho("vlPago").Value = 0 And snpValoresEmpenho("vlComprovado").Value = 0 Then
                    supSMsgBox("Não há valor a comprovar!", vbCritical)
                    supVoltaCampo(mskSubEmpenho)
                    snpValoresEmpenho.Close()
                    snpSubempenho.Close()
                    Exit Sub
                End If
                snpValoresEmpenho.Close()

                ' Stores the typed sequence before the date lookup. ProcuraDataPagto reloads it
                ' from the field with Val anyway.
                glbSequenciaSubEmpenho = mskSubEmpenho.Text
                ProcuraDataPagto()
                If locDtExigibilidade <> "" Then
                    ' Same month rules as the zero-subcommitment path, now applied to the chosen
                    ' subcommitment's payment.
                    If locCatEmpenho = 1 And Month(locDtExigibilidade) <> Val(mskMes.Text) Then
                        supSMsgBox("Mês de pagamento e mês de movimento diferentes!", vbCritical)
                        mskEmpenho.Text = ""
                        snpSubempenho.Close()
                        supVoltaCampo(mskEmpenho)
                        Exit Sub
                        'Tratamento para empenho categoria 2 - Passagens( libera digitar com o mes maior.
                        'de 1996
                    ElseIf locCatEmpenho > 1 And Month(locDtExigibilidade) > Val(mskMes.Text) Then
                        supSMsgBox("Mês de movimento menor que mês de pagamento!", vbCritical)
                        mskEmpenho.Text = ""
                        supVoltaCampo(mskEmpenho)
                        snpSubempenho.Close()
                        Exit Sub
                        'Fim da mudanca
                    End If
                Else
                    supSMsgBox("Não há pagamento para este empenho no mês informado!", vbCritical)
                    mskEmpenho.Text = ""
                    supVoltaCampo(mskEmpenho)
                    snpSubempenho.Close()
                    Exit Sub
                End If
                ' Same one-time modal values popup as above, reached only after every check has
                ' passed.
                If locConsultaValor = 0 Then
                    LocControle = True
                    sbbButtonBar.ButtonEnabled("Consulta") = True
                    VB6Methods.Load6(CPGeral.frmValoresEmpenho)

                    CPGeral.frmValoresEmpenho.Show(1, Nothing)

                    LocControle = 0
                    locConsultaValor = True
                End If
                snpSubempenho.Close()
            End If
        End If

    End Sub
    Private Sub mskTipoCredorDoc_KeyPress(ByRef KeyAscii As Short) Handles mskTipoCredorDoc.KeyPress
        ' Accepts only backspace (8), the digits 1 to 3 (49 to 51) and the lowercase letters a to
        ' c (97 to 99). Any other key is swapped for code 145 and the field is emptied.
        If KeyAscii <> 8 And KeyAscii <> 49 And KeyAscii <> 50 And KeyAscii <> 51 And KeyAscii <> 97 And KeyAscii <> 98 And KeyAscii <> 99 Then
            KeyAscii = 145
            mskTipoCredorDoc.Text = ""
        End If
    End Sub
    Private Sub mskTipoCredorDoc_Leave() Handles mskTipoCredorDoc.Leave
        ' Validation is skipped when focus has moved to the tab strip or to a tab's first field,
        ' so switching panels does not raise messages for a half-filled field.
        If ActiveControl6 Is picTabs Then
            Exit Sub
        ElseIf ActiveControl6 Is txtnrNota Then
            Exit Sub
        ElseIf ActiveControl6 Is txtRecibo Then
            Exit Sub
        ElseIf ActiveControl6 Is txtBilhete Then
            Exit Sub
        ElseIf ActiveControl6 Is mskAnoFolha Then
            Exit Sub
        ElseIf ActiveControl6 Is txtMatriculaDiaria Then
            Exit Sub
        ElseIf ActiveControl6 Is txtDocumento Then
            Exit Sub
        End If
        If supValidaCampo(mskTipoCredorDoc) Then
            If supCampoPreenchido(mskTipoCredorDoc) Then
                ' The type picks the mask of the document-number field. Masks are applied only
                ' when not altering (locAltera = 0) and the field is empty, so an existing number
                ' is not reformatted.
                If mskTipoCredorDoc.Text = "1" Then
                    lblTipoCredorDoc.Caption = "Pessoa Física"
                    If locAltera = 0 And mskCgcDoc.Text = "" Then mskCgcDoc.Mask = "000000000-00"
                ElseIf mskTipoCredorDoc.Text = "2" Then
                    lblTipoCredorDoc.Caption = "Pessoa Jurídica"
                    If locAltera = 0 And mskCgcDoc.Text = "" Then mskCgcDoc.Mask = "00000000/0000-00"
                ElseIf mskTipoCredorDoc.Text = "3" Then
                    lblTipoCredorDoc.Caption = "Outros"
                    ' Type 3 fills a fixed number, which Format6 turns into 999.999.999-99, and
                    ' disables the field so it cannot be edited.
                    mskCgcDoc.Text = "99999999999"
                    mskCgcDoc.Text = VB6Methods.Format6(mskCgcDoc.Text, "000\.000\.000\-00", 0, 0)
                    mskCgcDoc.Enabled = False
                End If
            End If
        End If
    End Sub
    Private Sub mskTipoCredorNota_Leave() Handles mskTipoCredorNota.Leave

        ' Same focus exemptions as the other creditor-type handlers, so tab switching does not
        ' trigger validation.
        If ActiveControl6 Is picTabs Then
            Exit Sub
        ElseIf ActiveControl6 Is txtDocumento Then
            Exit Sub
        ElseIf ActiveControl6 Is txtRecibo Then
            Exit Sub
        ElseIf ActiveControl6 Is txtBilhete Then
            Exit Sub
        ElseIf ActiveControl6 Is mskAnoFolha Then
            Exit Sub
        ElseIf ActiveControl6 Is txtMatriculaDiaria Then
            Exit Sub
        ElseIf ActiveControl6 Is txtDocumento Then
            Exit Sub
        End If

        If supValidaCampo(mskTipoCredorNota) Then
            If supCampoPreenchido(mskTipoCredorNota) Then
                ' This field handles only types 1 and 2. Any other accepted value leaves the label
                ' and mask unchanged.
                If mskTipoCredorNota.Text = "1" Then
                    lblTipoCredorNota.Caption = "Pessoa Física"
                    If locAltera = 0 And mskCgcNota.Text = "" Then mskCgcNota.Mask = "000000000-00"
                ElseIf mskTipoCredorNota.Text = "2" Then
                    lblTipoCredorNota.Caption = "Pessoa Jurídica"
                    If locAltera = 0 And mskCgcNota.Text = "" Then mskCgcNota.Mask = "00000000/0000-00"
                End If
            End If
        End If
    End Sub
    Private Sub mskTipoFornecedor_KeyPress(ByRef KeyAscii As Short) Handles mskTipoFornecedor.KeyPress
        ' Same key filter as mskTipoCredorDoc: backspace, 1 to 3 and a to c are kept; anything
        ' else becomes code 145 and clears the field.
        If KeyAscii <> 8 And KeyAscii <> 49 And KeyAscii <> 50 And KeyAscii <> 51 And KeyAscii <> 97 And KeyAscii <> 98 And KeyAscii <> 99 Then
            KeyAscii = 145
            mskTipoFornecedor.Text = ""
        End If
    End Sub
    Private Sub mskTipoFornecedor_Leave() Handles mskTipoFornecedor.Leave

        ' Leaving toward the tab strip or a tab's first field skips validation.
        If ActiveControl6 Is picTabs Then
            Exit Sub
        ElseIf ActiveControl6 Is txtnrNota Then
            Exit Sub
        ElseIf ActiveControl6 Is txtRecibo Then
            Exit Sub
        ElseIf ActiveControl6 Is txtBilhete Then
            Exit Sub
        ElseIf ActiveControl6 Is mskAnoFolha Then
            Exit Sub
        ElseIf ActiveControl6 Is txtMatriculaDiaria Then
            Exit Sub
        ElseIf ActiveControl6 Is txtDocumento Then
            Exit Sub
        End If

        If supValidaCampo(mskTipoFornecedor) Then
            If supCampoPreenchido(mskTipoFornecedor) Then
                ' Sets the mask of the receipt's document-number field with the same type rules as
                ' the document tab. Type 3 fixes and locks the number.
                If mskTipoFornecedor.Text = "1" Then
                    lblTipoFornecedor.Caption = "Pessoa Física"
                    If locAltera = 0 And mskCgcRecibo.Text = "" Then mskCgcRecibo.Mask = "000000000-00"
                ElseIf mskTipoFornecedor.Text = "2" Then
                    lblTipoFornecedor.Caption = "Pessoa Jurídica"
                    If locAltera = 0 And mskCgcRecibo.Text = "" Then mskCgcRecibo.Mask = "00000000/0000-00"
                ElseIf mskTipoFornecedor.Text = "3" Then
                    lblTipoFornecedor.Caption = "Outros"
                    mskCgcRecibo.Text = "99999999999"
                    mskCgcRecibo.Text = VB6Methods.Format6(mskCgcRecibo.Text, "000\.000\.000\-00", 0, 0)
                    mskCgcRecibo.Enabled = False
                End If
            End If
        End If
    End Sub
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        ' Every panel is cleared and disabled before one is re-enabled. This keeps data typed in
        ' one tab from carrying over to another.
        Call subLimpaNota()
        Call subLimpaRecibo()
        Call subLimpaBilhete()
        Call subLimpaFolha()
        Call subLimpaDiaria()
        Call subLimpaDoc()

        ' Save and delete stay off until the new tab's data supports them.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        picNotaFiscal.Enabled = False
        picRecibo.Enabled = False
        picBilhete.Enabled = False
        picFolha.Enabled = False
        picDiaria.Enabled = False
        picDocumentos.Enabled = False

        Select Case picTabs.Tab
            Case 0
                picNotaFiscal.Enabled = True
            Case 1
                picRecibo.Enabled = True
            Case 2
                picBilhete.Enabled = True
            Case 3
                picFolha.Enabled = True
                ' The payroll tab also loads its data as soon as it is selected.
                Call subCarregaFolha()
            Case 5
                picDiaria.Enabled = True
            Case 6
                picDocumentos.Enabled = True
        End Select
        ' Shifting by one keeps 0 free to mean no tab in mskSubempenho_Leave's focus switch.
        ' Calling mskEmpenho_Leave then revalidates the commitment for the newly active tab.
        locTabAtivo = picTabs.Tab + 1
        mskEmpenho_Leave()
    End Sub
    Private Sub ProcuraDataPagto()

        ' An empty field is written back as 0, so the queries below and later handlers see an
        ' explicit zero sequence.
        If mskSubEmpenho.Text = "" Then
            mskSubEmpenho.Text = 0
            glbSequenciaSubEmpenho = 0
        Else
            glbSequenciaSubEmpenho = Val(mskSubEmpenho.Text)
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Category 1 looks only at movements of type 445 in the typed month. Other categories take
        ' the earliest such movement in any month, which the caller then checks against the typed
        ' month.
        If locCatEmpenho = 1 Then
            glbSQL = "SELECT dtMovimento as DAT FROM Movimento"
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption)
            glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdTipoMovimento = 445 And month(dtMovimento) = " & Val(mskMes.Text)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        Else
            glbSQL = "SELECT Min(dtMovimento) as DAT FROM Movimento"
            glbSQL = glbSQL & " WHERE nrEmpenho = '" & Replace(glbNrEmpenho, "'", "''") & "'"
            glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption)
            glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubEmpenho = " & glbSequenciaSubEmpenho
            glbSQL = glbSQL & " AND cdTipoMovimento = 445"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpDataExigibilidade) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' If the query returns no row, locDtExigibilidade keeps whatever value it had before. The
        ' Min query returns one row, possibly null, and a null becomes an empty string.
        If Not snpDataExigibilidade.EOF Then
            locDtExigibilidade = If(IsNull(snpDataExigibilidade("DAT").Value), "", snpDataExigibilidade("DAT").Value)
        End If
        snpDataExigibilidade.Close()
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        ' LocControle is raised for the duration of the modal values form and reset afterwards.
        ' The TAB key then moves focus on from the current field.
        LocControle = True
        VB6Methods.Load6(CPGeral.frmValoresEmpenho)

        CPGeral.frmValoresEmpenho.Show(1, Nothing)

        LocControle = 0
        modRotinas.SendKeys("{TAB}", False)
    End Sub

End Class

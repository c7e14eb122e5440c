' Event handlers for the receipt, invoice, document, ticket, daily-allowance and payroll fields of
' the commitment-documents form. They look up the creditor and validate the dates that are typed
' in. Each Leave handler first checks where focus went; if it moved to the tab strip, one of the
' document-number fields or the field's own date lookup button, the handler does nothing.
' Otherwise it gates on supValidaCampo and parses the date into the shared locData with
' supValidaData. It then compares that date against glbDtMovimento, locdtEmissaoEmpenho or
' locDataSaida, and sends focus back with supVoltaCampo when a check fails. F2 in a date field
' focuses and presses its lookup button, which is one element of a button array. Enter handlers
' for the proof dates prefill them only while locAltera is 0, and their Leave handlers depend on
' DataPagamento rewriting locdtPagamento.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUSQL
Imports JALVIVIK.Xbrl.App.Funcoes
Imports GARMETIX.Financeira.FM.Dominio
Imports SUControls

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

#Region "rotinas"

    ''' <summary>
    ''' Resolves the typed creditor code against the Fornecedor table and fills the name, CPF/CNPJ
    ''' and supplier type on the receipt tab. An empty code instead unlocks those fields for manual
    ''' entry.
    ''' </summary>
    Private Sub mskCredorRecibo_Leave() Handles mskCredorRecibo.Leave
        ' Filled ByRef by supCreateRecordset below and read only when the query succeeded.
        Dim tabRecordsetSQL As DAORecordset
        ' Each nested check returns silently when focus moved to that control, so clicking a tab
        ' or a document-number field never triggers the lookup or pulls focus back. Unlike the
        ' date handlers, txtRecibo is not in this list.
        If Not ActiveControl6 Is picTabs Then
            If Not ActiveControl6 Is txtnrNota Then
                If Not ActiveControl6 Is txtBilhete Then
                    If Not ActiveControl6 Is mskAnoFolha Then
                        If Not ActiveControl6 Is txtMatriculaDiaria Then
                            If Not ActiveControl6 Is txtDocumento Then
                                ' Nothing below runs unless supValidaCampo accepts the field. Both
                                ' the empty-code path and the lookup happen inside this gate.
                                If supValidaCampo(mskCredorRecibo) Then
                                    ' locAltera = 0 marks a new entry. In that mode an empty code
                                    ' also wipes the name and CPF and resets the type to 1. In the
                                    ' edit branch the existing values are kept and only the
                                    ' enabled state changes.
                                    If locAltera = 0 Then
                                        ' An empty code means the creditor is typed by hand. The
                                        ' fields are unlocked and focus goes to the name, and Exit
                                        ' Sub skips the database query entirely.
                                        If mskCredorRecibo.Text = "" Then
                                            txtRazaoRecibo.Text = ""
                                            mskCgcRecibo.Text = ""
                                            mskTipoFornecedor.Text = "1"
                                            lblTipoFornecedor.Caption = "Pessoa Física"
                                            txtRazaoRecibo.Enabled = True
                                            mskCgcRecibo.Enabled = True
                                            mskTipoFornecedor.Enabled = True
                                            spnTipoFornecedor.Enabled = True
                                            supVoltaCampo(txtRazaoRecibo)
                                            Exit Sub
                                        Else
                                            ' Locking before the query means the fields stay
                                            ' disabled even if the lookup fails or finds nothing.
                                            txtRazaoRecibo.Enabled = False
                                            mskCgcRecibo.Enabled = False
                                            mskTipoFornecedor.Enabled = False
                                            spnTipoFornecedor.Enabled = False
                                        End If
                                    Else
                                        ' Same split as the new-entry branch, but the name, CPF
                                        ' and type text are left untouched so an existing record
                                        ' keeps its data.
                                        If mskCredorRecibo.Text = "" Then
                                            txtRazaoRecibo.Enabled = True
                                            mskCgcRecibo.Enabled = True
                                            mskTipoFornecedor.Enabled = True
                                            spnTipoFornecedor.Enabled = True
                                            supVoltaCampo(txtRazaoRecibo)
                                            Exit Sub
                                        Else
                                            txtRazaoRecibo.Enabled = False
                                            mskCgcRecibo.Enabled = False
                                            mskTipoFornecedor.Enabled = False
                                            spnTipoFornecedor.Enabled = False
                                        End If
                                    End If

                                    ' Val turns the text into a number before it is concatenated.
                                    ' For example "0042" becomes 42, and text without leading
                                    ' digits becomes 0, which then matches cdFornecedor = 0.
                                    glbSQL = "SELECT nmFornecedor, nrCgcCpf, idTipoFornecedor FROM Fornecedor"
                                    glbSQL &= " WHERE cdFornecedor = " & Val(mskCredorRecibo.Text)
                                    ' Institution type 1 filters suppliers by the creation unit
                                    ' held in glbCdUgCriacao. Any other type uses the unit code
                                    ' typed in mskcdUG, so that field must hold a number before
                                    ' this runs.
                                    If glbTipoInstituicao = 1 Then
                                        glbSQL &= " AND cdUnidadeGestora = " & glbCdUgCriacao
                                    Else
                                        glbSQL &= " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                    End If
                                    ' On failure the handler only restores the default mouse
                                    ' pointer and exits; no message is shown here and the fields
                                    ' keep their current contents.
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dinaset, glbPlataforma, tabRecordsetSQL) Then
                                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                        Exit Sub
                                    End If

                                    ' EOF on the first read means no supplier with that code in
                                    ' the chosen unit. Style 16 is the critical icon. The fields
                                    ' are blanked and focus returns to the code so the user must
                                    ' retype it.
                                    If tabRecordsetSQL.EOF Then
                                        supSMsgBox("Credor não cadastrado.", 16)

                                        txtRazaoRecibo.Text = ""
                                        mskCgcRecibo.Text = ""
                                        mskTipoFornecedor.Text = ""
                                        lblTipoFornecedor.Caption = ""
                                        supVoltaCampo(mskCredorRecibo)
                                    Else
                                        ' The first row's supplier name is copied straight into
                                        ' the name field.
                                        txtRazaoRecibo.Text = tabRecordsetSQL("nmFornecedor").Value
                                        mskTipoFornecedor.Text = tabRecordsetSQL("idTipoFornecedor").Value
                                        If tabRecordsetSQL("idTipoFornecedor").Value > 3 Then mskTipoFornecedor.Text = "3"

                                        ' The mask is set before the text so the stored number is
                                        ' laid into the right layout. Type 1 uses an 11-digit
                                        ' individual-taxpayer format (9 digits, dash, 2).
                                        If mskTipoFornecedor.Text = "1" Then
                                            lblTipoFornecedor.Caption = "Pessoa Física"
                                            mskCgcRecibo.Mask = "000000000-00"
                                            mskCgcRecibo.Text = tabRecordsetSQL("nrCGCCPF").Value
                                            If Not supValidaCPF(mskCgcRecibo) Then

                                            End If
                                        ElseIf mskTipoFornecedor.Text = "2" Then
                                            ' Type 2 uses the 14-digit company-registration
                                            ' layout: 8 digits, slash, 4, dash, 2.
                                            lblTipoFornecedor.Caption = "Pessoa Jurídica"
                                            mskCgcRecibo.Mask = "00000000/0000-00"
                                            mskCgcRecibo.Text = tabRecordsetSQL("nrCGCCPF").Value
                                            If Not supValidaCGC(mskCgcRecibo) Then

                                            End If
                                        ElseIf mskTipoFornecedor.Text = "3" Then
                                            ' Type 3 takes 11 digits with no separators. No
                                            ' checksum routine is called on this branch, unlike
                                            ' types 1 and 2.
                                            lblTipoFornecedor.Caption = "Outros"
                                            mskCgcRecibo.Mask = "00000000000"
                                            mskCgcRecibo.Text = tabRecordsetSQL("nrCGCCPF").Value
                                        End If

                                    End If

                                    ' Closed on both the found and not-found paths; it is reached
                                    ' only after a successful supCreateRecordset.
                                    tabRecordsetSQL.Close()
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 focuses lookup button 0 of cmdConsultaDataDoc and sets its Value to True, which presses
    ''' it the way a VB6-style command button is pressed from code.
    ''' </summary>
    Private Sub mskDataDoc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDataDoc.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataDoc(0))
            cmdConsultaDataDoc(0).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Also skips when focus went to cmdConsultaDataDoc(0), so pressing the lookup (by mouse or F2)
    ''' does not validate a half-typed date first.
    ''' </summary>
    Private Sub mskDataDoc_Leave() Handles mskDataDoc.Leave
        If Not ActiveControl6 Is cmdConsultaDataDoc(0) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskDataDoc) Then
                                            ' supValidaData both checks the text and stores the
                                            ' parsed date in locData. The following comparisons
                                            ' read that shared variable, not the field.
                                            If Not supValidaData(mskDataDoc, locData) Then
                                                supVoltaCampo(mskDataDoc)
                                            Else
                                                ' DateDiff in days from the movement date to the
                                                ' document date. A positive value means the document
                                                ' is later, for example movement 10/03 and document
                                                ' 12/03 give 2. That is a hard rejection: a message
                                                ' is shown and focus is sent back.
                                                If VB6VariantMethods.DateDiff6("d", VariaveisGlobais.glbDtMovimento, locData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                    supSMsgBox("Data do documento maior que Data de Movimento", vbInformation + vbOKOnly)
                                                    supVoltaCampo(mskDataDoc)
                                                Else
                                                    ' A positive value here means the document predates
                                                    ' the commitment's issue date (document 01/03, issue
                                                    ' 05/03 gives 4). This is only a warning: answering
                                                    ' Yes keeps the date, and only No sends focus back.
                                                    ' Equal dates give 0 and pass silently.
                                                    If VB6VariantMethods.DateDiff6("d", locData, locdtEmissaoEmpenho, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                        If supFMsgBox("Data do documento menor que Data de emissão, Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
                                                            supVoltaCampo(mskDataDoc)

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
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same F2 shortcut for the invoice date, pressing button 0 of cmdConsultaDataNota.
    ''' </summary>
    Private Sub mskDataNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDataNota.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataNota(0))
            cmdConsultaDataNota(0).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Invoice-date twin of mskDataDoc_Leave, with the same focus exclusions, the same hard check
    ''' against the movement date and the same confirmable check against the issue date.
    ''' </summary>
    Private Sub mskDataNota_Leave() Handles mskDataNota.Leave
        If Not ActiveControl6 Is cmdConsultaDataNota(0) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskDataNota) Then
                                            If Not supValidaData(mskDataNota, locData) Then
                                                supVoltaCampo(mskDataNota)
                                            Else
                                                If VB6VariantMethods.DateDiff6("d", VariaveisGlobais.glbDtMovimento, locData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                    ' Uses the exclamation icon where the document-date
                                                    ' handler uses the information icon.
                                                    supSMsgBox("Data da Nota maior que Data de Movimento", vbExclamation + vbOKOnly)
                                                    supVoltaCampo(mskDataNota)
                                                Else
                                                    ' The confirmation text is shared with the document
                                                    ' date, so it says "documento" even for the invoice.
                                                    If VB6VariantMethods.DateDiff6("d", locData, locdtEmissaoEmpenho, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                        If supFMsgBox("Data do documento menor que Data de emissão, Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
                                                            supVoltaCampo(mskDataNota)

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
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 on the receipt date presses button 0 of cmdConsultaDataRecibo.
    ''' </summary>
    Private Sub mskDataRecibo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDataRecibo.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataRecibo(0))
            cmdConsultaDataRecibo(0).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Receipt-date version of the same rules. The date must not be after glbDtMovimento, and a
    ''' date before locdtEmissaoEmpenho needs a Yes to stay.
    ''' </summary>
    Private Sub mskDataRecibo_Leave() Handles mskDataRecibo.Leave
        If Not ActiveControl6 Is cmdConsultaDataRecibo(0) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskDataRecibo) Then
                                            If Not supValidaData(mskDataRecibo, locData) Then
                                                supVoltaCampo(mskDataRecibo)
                                            Else
                                                If VB6VariantMethods.DateDiff6("d", VariaveisGlobais.glbDtMovimento, locData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                    supSMsgBox("Data do Recibo maior que Data de Movimento", vbExclamation + vbOKOnly)
                                                    supVoltaCampo(mskDataRecibo)
                                                Else
                                                    If VB6VariantMethods.DateDiff6("d", locData, locdtEmissaoEmpenho, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                        If supFMsgBox("Data do documento menor que Data de emissão, Confirma?", vbQuestion + vbYesNo, 0) = vbNo Then
                                                            supVoltaCampo(mskDataRecibo)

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
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 on the ticket arrival date presses element 2 of cmdConsultaDataBilhete; elements 2 and 3
    ''' serve the arrival and proof dates of this tab.
    ''' </summary>
    Private Sub mskDtChegadaBilhete_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtChegadaBilhete.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataBilhete(2))
            cmdConsultaDataBilhete(2).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Here supValidaCampo runs before the focus checks, the reverse of the other handlers. The
    ''' field is therefore validated even when focus moved to a tab or document field.
    ''' </summary>
    Private Sub mskDtChegadaBilhete_Leave() Handles mskDtChegadaBilhete.Leave
        If Not ActiveControl6 Is cmdConsultaDataBilhete(2) Then
            If supValidaCampo(mskDtChegadaBilhete) Then
                If Not ActiveControl6 Is picTabs Then
                    If Not ActiveControl6 Is txtnrNota Then
                        If Not ActiveControl6 Is txtRecibo Then
                            If Not ActiveControl6 Is txtBilhete Then
                                If Not ActiveControl6 Is mskAnoFolha Then
                                    If Not ActiveControl6 Is txtMatriculaDiaria Then
                                        If Not ActiveControl6 Is txtDocumento Then
                                            If Not supValidaData(mskDtChegadaBilhete, locData) Then
                                                supVoltaCampo(mskDtChegadaBilhete)
                                            Else
                                                ' Compares arrival with the departure date held in
                                                ' locDataSaida. Arrival 04/03 against departure
                                                ' 05/03 gives 1 and is rejected, while the same day
                                                ' gives 0 and is accepted. Nothing is checked
                                                ' against the movement date here.
                                                If VB6VariantMethods.DateDiff6("d", locData, locDataSaida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                    supSMsgBox("Data de Chegada menor que data de saida", vbExclamation + vbOKOnly)
                                                    supVoltaCampo(mskDtChegadaBilhete)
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
        End If
    End Sub

    ''' <summary>
    ''' F2 on the daily-allowance arrival date presses element 1 of cmdConsultaDataDiaria.
    ''' </summary>
    Private Sub mskDtChegadaDiaria_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtChegadaDiaria.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataDiaria(1))
            cmdConsultaDataDiaria(1).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Same arrival-after-departure rule as the ticket arrival, but with the usual order: the focus
    ''' checks come first, then supValidaCampo.
    ''' </summary>
    Private Sub mskDtChegadaDiaria_Leave() Handles mskDtChegadaDiaria.Leave
        If Not ActiveControl6 Is cmdConsultaDataDiaria(1) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskDtChegadaDiaria) Then
                                            If Not supValidaData(mskDtChegadaDiaria, locData) Then
                                                supVoltaCampo(mskDtChegadaDiaria)
                                            Else
                                                If VB6VariantMethods.DateDiff6("d", locData, locDataSaida, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                                                    supSMsgBox("Data da Chegada menor que data da saida", vbExclamation + vbOKOnly)
                                                    supVoltaCampo(mskDtChegadaDiaria)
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
        End If
    End Sub

    ''' <summary>
    ''' Prefills the proof date only for a new entry. For movement years before 2001 it uses the
    ''' enforceability date; from 2001 on it uses the current payment date. Any value typed earlier
    ''' is overwritten each time the field is entered while locAltera is 0.
    ''' </summary>
    Private Sub mskDtComprovacaoBilhete_Enter() Handles mskDtComprovacaoBilhete.Enter
        If locAltera = 0 Then
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                mskDtComprovacaoBilhete.Text = locDtExigibilidade
            Else
                mskDtComprovacaoBilhete.Text = locdtPagamento
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 on the ticket proof date presses element 3 of cmdConsultaDataBilhete.
    ''' </summary>
    Private Sub mskDtComprovacaoBilhete_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtComprovacaoBilhete.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataBilhete(3))
            cmdConsultaDataBilhete(3).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Validates the ticket proof date. The rule depends on the movement year: before 2001 the
    ''' month must match, and from 2001 on a payment must exist on that date.
    ''' </summary>
    Private Sub mskDtComprovacaoBilhete_Leave() Handles mskDtComprovacaoBilhete.Leave
        If Not ActiveControl6 Is cmdConsultaDataBilhete(3) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskDtComprovacaoBilhete) Then
                                            If supValidaData(mskDtComprovacaoBilhete, locData) Then
                                                ' Before 2001 only the month is compared with
                                                ' glbMes, and the year is ignored. With glbMes = 3,
                                                ' both 15/03 of the movement year and 15/03 of any
                                                ' other year pass.
                                                If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                                                    If Month(CDate(mskDtComprovacaoBilhete.Text)) <> glbMes Then
                                                        supSMsgBox("A data de comprovação deve estar no intervalo do mês de movimento." _
                                                                , vbCritical + vbOKOnly)
                                                        supVoltaCampo(mskDtComprovacaoBilhete)
                                                    End If
                                                Else
                                                    ' From 2001 on, no lookup is done when the typed
                                                    ' date equals the current locdtPagamento. That
                                                    ' includes the case where the Enter prefill was left
                                                    ' unchanged.
                                                    If mskDtComprovacaoBilhete.Text <> locdtPagamento Then
                                                        ' When no payment date is loaded yet, the typed date
                                                        ' (already parsed into locData) is seeded into
                                                        ' locdtPagamento so DataPagamento has a date to
                                                        ' search for.
                                                        If locdtPagamento = "" Then
                                                            locdtPagamento = locData
                                                        End If

                                                        DataPagamento()

                                                        ' DataPagamento leaves locdtPagamento empty when it
                                                        ' finds nothing, and that emptiness is the only
                                                        ' failure signal checked here.
                                                        If locdtPagamento = "" Then
                                                            supSMsgBox("Não existe pagamento nesta Data", vbInformation + vbOKOnly)
                                                            supVoltaCampo(mskDtComprovacaoBilhete)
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
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Daily-allowance copy of the proof-date prefill, with the same year split and the same skip
    ''' when an existing record is being edited.
    ''' </summary>
    Private Sub mskDtComprovacaoDiaria_Enter() Handles mskDtComprovacaoDiaria.Enter
        If locAltera = 0 Then
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                mskDtComprovacaoDiaria.Text = locDtExigibilidade
            Else
                mskDtComprovacaoDiaria.Text = locdtPagamento
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 on the daily-allowance proof date presses element 2 of cmdConsultaDataDiaria.
    ''' </summary>
    Private Sub mskDtComprovacaoDiaria_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtComprovacaoDiaria.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataDiaria(2))
            cmdConsultaDataDiaria(2).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Same proof-date rules as the ticket tab: a month match before 2001, and from 2001 on a
    ''' payment must exist on the typed date.
    ''' </summary>
    Private Sub mskDtComprovacaoDiaria_Leave() Handles mskDtComprovacaoDiaria.Leave
        If Not ActiveControl6 Is cmdConsultaDataDiaria(2) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskDtComprovacaoDiaria) Then
                                            If supValidaData(mskDtComprovacaoDiaria, locData) Then
                                                If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                                                    If Month(CDate(mskDtComprovacaoDiaria.Text)) <> glbMes Then
                                                        supSMsgBox("A data de comprovação deve estar no intervalo do mês de movimento." _
                                                                , vbCritical + vbOKOnly)
                                                        supVoltaCampo(mskDtComprovacaoDiaria)
                                                    End If
                                                Else
                                                    ' Typing the date already in locdtPagamento skips
                                                    ' DataPagamento. Any other date triggers the lookup,
                                                    ' seeded with locData if no payment date is loaded
                                                    ' yet.
                                                    If mskDtComprovacaoDiaria.Text <> locdtPagamento Then
                                                        If locdtPagamento = "" Then
                                                            locdtPagamento = locData
                                                        End If

                                                        DataPagamento()

                                                        If locdtPagamento = "" Then
                                                            supSMsgBox("Não existe pagamento nesta Data", vbInformation + vbOKOnly)
                                                            supVoltaCampo(mskDtComprovacaoDiaria)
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
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The year test is written as &gt; 2000 here instead of &lt; 2001 with the branches swapped;
    ''' for whole years both pick the same source.
    ''' </summary>
    Private Sub mskDtComprovacaoDoc_Enter() Handles mskDtComprovacaoDoc.Enter
        If locAltera = 0 Then
            If Year(VariaveisGlobais.glbDtMovimento) > 2000 Then
                mskDtComprovacaoDoc.Text = locdtPagamento
            Else
                mskDtComprovacaoDoc.Text = locDtExigibilidade
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 on the document proof date presses element 1 of cmdConsultaDataDoc; element 0 belongs to
    ''' the document date.
    ''' </summary>
    Private Sub mskDtComprovacaoDoc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtComprovacaoDoc.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataDoc(1))
            cmdConsultaDataDoc(1).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Document-tab copy of the proof-date validation, reusing locData, glbMes and locdtPagamento
    ''' exactly as the ticket and daily handlers do.
    ''' </summary>
    Private Sub mskDtComprovacaoDoc_Leave() Handles mskDtComprovacaoDoc.Leave
        If Not ActiveControl6 Is cmdConsultaDataDoc(1) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskDtComprovacaoDoc) Then
                                            If supValidaData(mskDtComprovacaoDoc, locData) Then
                                                If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                                                    If Month(CDate(mskDtComprovacaoDoc.Text)) <> glbMes Then
                                                        supSMsgBox("A data de comprovação deve estar no intervalo do mês de movimento." _
                                                                , vbCritical + vbOKOnly)
                                                        supVoltaCampo(mskDtComprovacaoDoc)
                                                    End If
                                                Else
                                                    ' If DataPagamento clears locdtPagamento, the
                                                    ' following Enter prefill on any proof field also
                                                    ' yields an empty date until a payment is found
                                                    ' again.
                                                    If mskDtComprovacaoDoc.Text <> locdtPagamento Then
                                                        If locdtPagamento = "" Then
                                                            locdtPagamento = locData
                                                        End If

                                                        DataPagamento()

                                                        If locdtPagamento = "" Then
                                                            supSMsgBox("Não existe pagamento nesta Data", vbInformation + vbOKOnly)
                                                            supVoltaCampo(mskDtComprovacaoDoc)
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
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Payroll proof date prefill, with the same new-entry-only rule and the same before/after 2001
    ''' choice of source date.
    ''' </summary>
    Private Sub mskdtComprovacaoFolha_Enter() Handles mskdtComprovacaoFolha.Enter
        If locAltera = 0 Then
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                mskdtComprovacaoFolha.Text = locDtExigibilidade
            Else
                mskdtComprovacaoFolha.Text = locdtPagamento
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 on the payroll proof date presses element 2 of cmdConsultaDataFolha.
    ''' </summary>
    Private Sub mskdtComprovacaoFolha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtComprovacaoFolha.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataFolha(2))
            cmdConsultaDataFolha(2).Value = True
        End If
    End Sub

    ''' <summary>
    ''' Payroll-tab proof-date validation, identical in order and rules to the other proof-date
    ''' Leave handlers.
    ''' </summary>
    Private Sub mskdtComprovacaoFolha_Leave() Handles mskdtComprovacaoFolha.Leave
        If Not ActiveControl6 Is cmdConsultaDataFolha(2) Then
            If Not ActiveControl6 Is picTabs Then
                If Not ActiveControl6 Is txtnrNota Then
                    If Not ActiveControl6 Is txtRecibo Then
                        If Not ActiveControl6 Is txtBilhete Then
                            If Not ActiveControl6 Is mskAnoFolha Then
                                If Not ActiveControl6 Is txtMatriculaDiaria Then
                                    If Not ActiveControl6 Is txtDocumento Then
                                        If supValidaCampo(mskdtComprovacaoFolha) Then
                                            If supValidaData(mskdtComprovacaoFolha, locData) Then
                                                If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                                                    If Month(CDate(mskdtComprovacaoFolha.Text)) <> glbMes Then
                                                        supSMsgBox("A data de comprovação deve estar no intervalo do mês de movimento." _
                                                                , vbCritical + vbOKOnly)
                                                        supVoltaCampo(mskdtComprovacaoFolha)
                                                    End If
                                                Else
                                                    ' Only a changed date is checked. For example, with
                                                    ' locdtPagamento empty and 20/03 typed, the payment
                                                    ' date is first set to 20/03 and then looked up.
                                                    If mskdtComprovacaoFolha.Text <> locdtPagamento Then
                                                        If locdtPagamento = "" Then
                                                            locdtPagamento = locData
                                                        End If
                                                        'utiliza a fun     o abaixo atualiza locDtPagamento.
                                                        DataPagamento()
                                                        If locdtPagamento = "" Then
                                                            supSMsgBox("Não existe pagamento nesta Data", vbInformation + vbOKOnly)
                                                            supVoltaCampo(mskdtComprovacaoFolha)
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
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Invoice proof date prefill, following the same locAltera and movement-year rules as the
    ''' other proof fields.
    ''' </summary>
    Private Sub mskDtComprovacaoNota_Enter() Handles mskDtComprovacaoNota.Enter
        If locAltera = 0 Then
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                mskDtComprovacaoNota.Text = locDtExigibilidade
            Else
                mskDtComprovacaoNota.Text = locdtPagamento
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 on the invoice proof date presses element 4 of cmdConsultaDataNota; element 0 is used by
    ''' the invoice date.
    ''' </summary>
    Private Sub mskDtComprovacaoNota_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtComprovacaoNota.KeyDown
        If KeyCode = Keys.F2 Then
            supVoltaCampo(cmdConsultaDataNota(4))
            cmdConsultaDataNota(4).Value = True
        End If
    End Sub

#End Region

End Class

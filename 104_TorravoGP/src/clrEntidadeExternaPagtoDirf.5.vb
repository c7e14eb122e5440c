' Saves one payment record for an external entity into ENTIDADEEXTERNAPAGAMENTOOUTROS from the
' form's controls, then clears the screen. Grava runs a fixed chain of checks: required fields,
' RPA numbering mode, materials expense limit, contract linkage, and a financial-sheet
' confirmation. Any failed check switches tab, shows a message, focuses a control and stops the
' save. When all checks pass, it normalizes the amount boxes and builds either an INSERT or an
' UPDATE, chosen by the class field glfInIncluir. It runs that statement inside a transaction,
' commits or rolls back, and clears the form either way. Limpa only clears the form.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Nothing is written unless every check passes in the order shown, so a later check never runs
    ''' while an earlier one fails. The order matters where checks change state: the RPA check can
    ''' reset mskNumRPA to "0", and the financial-sheet check can clear the whole form.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim SQL As String
        Dim rdoTemp As DAORecordset
        ' The whole save runs only when supPermiteGravacao returns True for this form. Otherwise
        ' the method does nothing and shows no message of its own.
        If supPermiteGravacao(Form, False, True) Then
            Try
                ' Every validation failure follows the same pattern: move to a tab of picTabs,
                ' show a warning, return focus to the offending control with supVoltaCampo, and
                ' leave. Text fields are rejected when they are blank after trimming.
                If Trim(txtdsServico.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(txtdsServico)
                    Exit Sub
                End If

                If Trim(mskcdFilialPagamento.Text) = "" Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(mskcdFilialPagamento)
                    Exit Sub
                End If

                ' Code fields are tested with Val, so an empty box, non-numeric text and "0" all
                ' give 0 and are rejected alike.
                If Val(mskcdLocal.Text) = 0 Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(mskcdLocal)
                    Exit Sub
                End If

                ' Unlike the other fields, the sequence box and its lookup button are re-enabled
                ' here so the user can type or look up a sequence before focus returns to it.
                If Val(msksqPagamento.Text) = 0 Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    msksqPagamento.Enabled = True
                    cmdConsultaSequencia.Enabled = True
                    supVoltaCampo(msksqPagamento)
                    Exit Sub
                End If

                If Val(mskcdFormaPagamento.Text) = 0 Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    supVoltaCampo(mskcdFormaPagamento)
                    Exit Sub
                End If

                ' verificaTipoNumeracao returning 0 means manual numbering, per the message. The
                ' check fires only when the RPA box is enabled and holds exactly the text "0".
                If verificaTipoNumeracao() = 0 And mskNumRPA.Text = "0" And mskNumRPA.Enabled = True Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("A parametrização da numeração RPA é manual. Informe o número do RPA.", vbExclamation)
                    supVoltaCampo(mskNumRPA)
                    Exit Sub
                ElseIf verificaTipoNumeracao() = -1 And Val(mskNumRPA.Text) > 0 And mskNumRPA.Enabled = True Then
                    TrocaTab(picTabs, 0)
                    supSMsgBox("A parametrização da numeração RPA é automática. Número do RPA deverá ser zero.", vbExclamation)
                    ' The box is reset to "0" before leaving, so pressing Grava again passes this
                    ' check.
                    mskNumRPA.Text = "0"
                    supVoltaCampo(mskNumRPA)
                    Exit Sub
                End If
                ' VerificaDespMat returning False means the materials expense exceeds 70% of the
                ' payment total, per the message. This failure goes to tab 3 instead of tab 0.
                If VerificaDespMat() = False Then
                    supSMsgBox("O valor informado nas despesas de materiais ultrapassa 70% do valor total do pagamento.", vbExclamation)
                    TrocaTab(picTabs, 3)
                    ' Focus is moved to the materials box only when it is visible; otherwise only
                    ' the tab changes.
                    If mskvlDespesasMateriais.Visible = True Then
                        supVoltaCampo(mskvlDespesasMateriais)
                    End If
                    Exit Sub
                End If

                ' With no contract number given, the save is blocked if the entity has any
                ' contract in force on the payment date. That is a contract that started on or
                ' before that date and either ends on or after it or has no end date.
                If Val(mskNrContrato.Text) = 0 Then
                    ' Dates are sent as Access-style #mm/dd/yyyy# literals, so the entered date is
                    ' reformatted to month-first order whatever its display form.
                    SQL = "SELECT cdEntidade " & _
                          "  FROM EntidadeExternaContrato" & vbNewLine & _
                          " WHERE cdEntidade     = " & Val(mskcdEntidade.Text) & vbNewLine & _
                          "   AND dtIniContrato  <= #" & VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                          "   AND (dtFimContrato >= #" & VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "# OR ISNULL(dtFimContrato))"

                    ' supCreateRecordset returns False when the query cannot be opened, and the
                    ' save then stops silently.
                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.edtsnpShared, glbPlataforma, rdoTemp) Then Exit Sub

                    ' Finding a row, not finding none, is the failure case here: an open contract
                    ' exists, so the payment must be linked to it.
                    If Not rdoTemp.EOF Then
                        supSMsgBox("O pagamento deve ser vinculado a um dos Contratos da Entidade.", vbExclamation)
                        TrocaTab(picTabs, 0)
                        supVoltaCampo(mskNrContrato)
                        Exit Sub
                    End If
                    rdoTemp.Close()
                End If

                ' With a contract number given, the contract row is looked up by entity and
                ' number. Only its end date is checked, and it triggers a warning rather than a
                ' hard stop.
                If Val(mskNrContrato.Text) <> 0 Then
                    SQL = "SELECT * " & _
                          "  FROM EntidadeExternaContrato" & vbNewLine & _
                          " WHERE cdEntidade = " & Val(mskcdEntidade.Text) & vbNewLine & _
                          "   AND nrContrato = " & Val(mskNrContrato.Text)

                    ' snpWork is opened here and closed after the checks below. The same holds for
                    ' snpWork1 further on.
                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.edtsnpShared, glbPlataforma, snpWork) Then Exit Sub

                    If Not snpWork.EOF Then
                        ' A contract with a blank end date is open-ended and skips the date
                        ' comparison.
                        If Trim(snpWork![dtFimContrato].Value) <> "" Then
                            ' The contract description shown on the form is refreshed from its
                            ' dsServicos column before the user is asked anything.
                            mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")
                            ' Both dates are formatted as yyyymmdd, year then month then day, so
                            ' comparing them as strings gives the same order as comparing the
                            ' dates.
                            If VB6Methods.Format6(snpWork![dtFimContrato].Value, "yyyymmdd", 0, 0) < VB6Methods.Format6(mskDtPagamento.Text, "yyyymmdd", 0, 0) Then
                                ' Only an explicit Yes continues; No or closing the box returns to
                                ' the contract field without saving.
                                If supFMsgBox("Data de Fim do Contrato menor que a Data de Pagamento. Deseja continuar?", vbQuestion + vbYesNo, 0) <> vbYes Then
                                    TrocaTab(picTabs, 0)
                                    supVoltaCampo(mskNrContrato)
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    snpWork.Close()
                End If

                ' This check applies only when a person code is set on the class and the payment
                ' falls in the same month and year as glbDtRef. Both dates are reduced to mm/yyyy,
                ' so any day within that month matches.
                If glfcdpessoa > 0 Then
                    If VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) = VB6Methods.Format6(mskDtPagamento.FormattedText, "mm/yyyy", 0, 0) Then
                        ' The person's employment records are ordered by admission date, and only
                        ' the first row is used, the earliest admission.
                        SQL = "SELECT cdMatricula, sqContrato " & _
                              "  FROM Funcionario, VinculoEmpregaticio " & _
                              " WHERE Funcionario.cdPessoa                      = " & glfcdpessoa & _
                              "   AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio" & vbNewLine & _
                              " ORDER BY dtAdmissao"

                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.edtsnpShared, glbPlataforma, snpWork1) Then Exit Sub

                        ' If the person has no employment record, the check is skipped and the
                        ' save goes on.
                        If Not snpWork1.EOF Then
                            ' FunBuscaValorFicha is queried for that matricula and contract at
                            ' glbDtRef, and a positive result means the person has a financial
                            ' sheet entry that needs confirmation.
                            If FunBuscaValorFicha("VI", snpWork1![cdMatricula].Value, snpWork1![sqContrato].Value, glbDtRef, 9, 1, 2100) > 0 Then
                                ' Answering anything but Yes clears the form with LimpaForm, which
                                ' discards everything typed, and ends the save.
                                If supFMsgBox("Pessoa com Ficha Financeira. Confirma a exclusão?", vbQuestion + vbYesNo, 0) <> vbYes Then
                                    LimpaForm()
                                    Exit Sub
                                End If
                            End If
                        End If
                        snpWork1.Close()
                    End If
                End If


                ' Each amount box is rewritten through TrataNulo with the "V" mode before the SQL
                ' is built, so the INSERT and UPDATE below read the normalized text instead of the
                ' raw entry.
                txtVlBruto.Text = TrataNulo(txtVlBruto.Text, "V")
                txtnrDependentes.Text = TrataNulo(txtnrDependentes.Text, "V")
                txtvlAdiantamento.Text = TrataNulo(txtvlAdiantamento.Text, "V")
                txtvlBaseOutrasEmp.Text = TrataNulo(txtvlBaseOutrasEmp.Text, "V")
                txtVlDescontoContrib.Text = TrataNulo(txtVlDescontoContrib.Text, "V")
                txtVlDescontoRAT.Text = TrataNulo(txtVlDescontoRAT.Text, "V")
                txtvlIRRF.Text = TrataNulo(txtvlIRRF.Text, "V")
                txtvlPensao.Text = TrataNulo(txtvlPensao.Text, "V")
                txtvlContribuicaoIndividual.Text = TrataNulo(txtvlContribuicaoIndividual.Text, "V")
                txtvlOutrasDeducoes.Text = TrataNulo(txtvlOutrasDeducoes.Text, "V")
                txtvlBaseIRRFAtual.Text = TrataNulo(txtvlBaseIRRFAtual.Text, "V")
                txtvlLiquido.Text = TrataNulo(txtvlLiquido.Text, "V")
                txtvlAdiantamento.Text = TrataNulo(txtvlAdiantamento.Text, "V")
                txtvlINSSEmpresa.Text = TrataNulo(txtvlINSSEmpresa.Text, "V")
                mskvlBrutoINSS.Text = TrataNulo(mskvlBrutoINSS.Text, "V")
                mskvlBrutoIRRF.Text = TrataNulo(mskvlBrutoIRRF.Text, "V")


                ' The hourglass is set here and restored in Finally. Every exit after this point,
                ' including the authorization check and failed statements, puts the cursor back to
                ' default.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' The authorization check for the "Grava" menu action runs after validation and
                ' before any transaction is opened, so a refusal leaves nothing to roll back.
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

                ' From here until commit or rollback, the single INSERT or UPDATE runs inside one
                ' transaction.
                supBeginTrans()

                ' glfInIncluir selects between adding a new payment and changing an existing one.
                If glfInIncluir Then
                    SQL = "INSERT INTO ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine & _
                          "           (" & vbNewLine & _
                          "               cdEntidade," & vbNewLine & _
                          "               dtPagamento," & vbNewLine & _
                          "               sqPagamento," & vbNewLine & _
                          "               dsServico," & vbNewLine & _
                          "               cdFilialPagamento," & vbNewLine & _
                          "               cdLocal," & vbNewLine & _
                          "               cdFormaPagamento," & vbNewLine & _
                          "               vlBruto," & vbNewLine & _
                          "               nrDependentes," & vbNewLine & _
                          "               vlPensao," & vbNewLine & _
                          "               vlINSSEmpresa," & vbNewLine & _
                          "               vlAdiantamento," & vbNewLine & _
                          "               vlBaseOutrasEmpresas," & vbNewLine & _
                          "               vlDescontoContribuicao," & vbNewLine & _
                          "               vlIRRF," & vbNewLine & _
                          "               vlAliquotaIRRF," & vbNewLine & _
                          "               vlINSSIndividual," & vbNewLine & _
                          "               vlOutrasDeducoes, " & vbNewLine & _
                          "               vlBaseIRRF, " & vbNewLine & _
                          "               vlFrete, " & vbNewLine & _
                          "               vlLiqCalculo, " & vbNewLine & _
                          "               vlMateriais, " & vbNewLine & _
                          "               vlISS, " & vbNewLine & _
                          "               vlPIS, " & vbNewLine & _
                          "               vlIRPJ, " & vbNewLine & _
                          "               vlCofins, " & vbNewLine & _
                          "               vlAliquotaRat, " & vbNewLine & _
                          "               vlDescRat, " & vbNewLine & _
                          "               vlCSLL, " & vbNewLine & _
                          "               vlOutrasEntidades," & vbNewLine & _
                          "               vlLiquido, " & vbNewLine & _
                          "               vlBrutoINSS, " & vbNewLine & _
                          "               vlBrutoIRRF," & vbNewLine & _
                          "               cdPessoa, " & vbNewLine & _
                          "               nrReciboRPA, " & vbNewLine & _
                          "               nrContrato, " & vbNewLine & _
                          "               vlDedDespesaMatlINSS, " & vbNewLine & _
                          "               vlTxExpediente" & vbNewLine & _
                          "          )" & vbNewLine & _
                          "     VALUES " & vbNewLine & _
                          "          ("

                    ' Values are appended in exactly the order of the column list above, 38 in
                    ' all. A column added or moved there needs its value at the same position
                    ' here, and only the last value has no trailing comma.
                    SQL = SQL & Val(mskcdEntidade.Text) & ", "
                    ' The payment date becomes part of the row key, together with the entity and
                    ' the sequence number.
                    SQL = SQL & "#" & VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#,"
                    SQL = SQL & Val(msksqPagamento.Text) & ","
                    ' Single quotes in the description are doubled, so text such as it's is stored
                    ' as the literal 'it''s'.
                    SQL = SQL & "'" & Replace(txtdsServico.Text, "'", "''") & "',"
                    SQL = SQL & Val(mskcdFilialPagamento.Text) & ","
                    SQL = SQL & Val(mskcdLocal.Text) & ","
                    SQL = SQL & Val(mskcdFormaPagamento.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlBruto.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtnrDependentes.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlPensao.Text) & ","
                    ' The company INSS amount stored comes from the class field glfVlEmpresa, not
                    ' from the txtvlINSSEmpresa box normalized above.
                    SQL = SQL & supConverteNumeroFormatoAmericano(glfVlEmpresa) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlAdiantamento.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlBaseOutrasEmp.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlDescontoContrib.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlIRRF.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(TrataNulo(txtAliquotaIRRF.Text, "V")) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlContribuicaoIndividual.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlOutrasDeducoes.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlBaseIRRFAtual.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlDeducoesFrete.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlLiqCalculo.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlDeducoesMateriais.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlrISS.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlrPIS.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlrIRPJ.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlrCofins.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtAliquotaDescRAT.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlDescontoRAT.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtVlrCSLL.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(mskvlOutrasEntidades.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(txtvlLiquido.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(mskvlBrutoINSS.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(mskvlBrutoIRRF.Text) & ","
                    ' The person code also comes from a class field, not from a form control.
                    SQL = SQL & supConverteNumeroFormatoAmericano(glfcdpessoa) & ","
                    ' The RPA number and the contract number go through Val, so a blank box is
                    ' stored as 0.
                    SQL = SQL & Val(mskNumRPA.Text) & ","
                    SQL = SQL & Val(mskNrContrato.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(mskvlDespesasMateriais.Text) & ","
                    SQL = SQL & supConverteNumeroFormatoAmericano(mskVlTxExpediente.Text)
                    SQL = SQL & ")"
                Else
                    ' The UPDATE sets every column except cdEntidade, dtPagamento and sqPagamento.
                    ' Those three identify the row to change in the WHERE clause and so cannot be
                    ' edited through this path.
                    SQL = "UPDATE ENTIDADEEXTERNAPAGAMENTOOUTROS " & vbNewLine & _
                          "   SET dsServico              = '" & Replace(txtdsServico.Text, "'", "''") & "'," & vbNewLine & _
                          "       cdFilialPagamento      = " & Val(mskcdFilialPagamento.Text) & "," & vbNewLine & _
                          "       cdLocal                = " & Val(mskcdLocal.Text) & "," & vbNewLine & _
                          "       cdFormaPagamento       = " & Val(mskcdFormaPagamento.Text) & "," & vbNewLine & _
                          "       vlBruto                = " & supConverteNumeroFormatoAmericano(txtVlBruto.Text) & "," & vbNewLine & _
                          "       nrDependentes          = " & supConverteNumeroFormatoAmericano(txtnrDependentes.Text) & "," & vbNewLine & _
                          "       vlPensao               = " & supConverteNumeroFormatoAmericano(txtvlPensao.Text) & "," & vbNewLine & _
                          "       vlINSSEmpresa          = " & supConverteNumeroFormatoAmericano(glfVlEmpresa) & "," & vbNewLine & _
                          "       vlAdiantamento         = " & supConverteNumeroFormatoAmericano(txtvlAdiantamento.Text) & "," & vbNewLine & _
                          "       vlBaseOutrasEmpresas   = " & supConverteNumeroFormatoAmericano(txtvlBaseOutrasEmp.Text) & "," & vbNewLine & _
                          "       vlDescontoContribuicao = " & supConverteNumeroFormatoAmericano(txtVlDescontoContrib.Text) & "," & vbNewLine & _
                          "       vlIRRF                 = " & supConverteNumeroFormatoAmericano(txtvlIRRF.Text) & "," & vbNewLine & _
                          "       vlAliquotaIRRF         = " & supConverteNumeroFormatoAmericano(TrataNulo(txtAliquotaIRRF.Text, "V")) & "," & vbNewLine & _
                          "       vlINSSIndividual       = " & supConverteNumeroFormatoAmericano(txtvlContribuicaoIndividual.Text) & "," & vbNewLine & _
                          "       vlOutrasDeducoes       = " & supConverteNumeroFormatoAmericano(txtvlOutrasDeducoes.Text) & "," & vbNewLine & _
                          "       vlBaseIRRF             = " & supConverteNumeroFormatoAmericano(txtvlBaseIRRFAtual.Text) & "," & vbNewLine & _
                          "       vlFrete                = " & supConverteNumeroFormatoAmericano(txtvlDeducoesFrete.Text) & "," & vbNewLine & _
                          "       vlLiqCalculo           = " & supConverteNumeroFormatoAmericano(txtvlLiqCalculo.Text) & "," & vbNewLine & _
                          "       vlMateriais            = " & supConverteNumeroFormatoAmericano(txtvlDeducoesMateriais.Text) & "," & vbNewLine & _
                          "       vlISS                  = " & supConverteNumeroFormatoAmericano(txtVlrISS.Text) & "," & vbNewLine & _
                          "       vlPIS                  = " & supConverteNumeroFormatoAmericano(txtVlrPIS.Text) & "," & vbNewLine & _
                          "       vlIRPJ                 = " & supConverteNumeroFormatoAmericano(txtVlrIRPJ.Text) & "," & vbNewLine & _
                          "       vlCofins               = " & supConverteNumeroFormatoAmericano(txtVlrCofins.Text) & "," & vbNewLine & _
                          "       vlAliquotaRat          = " & supConverteNumeroFormatoAmericano(txtAliquotaDescRAT.Text) & "," & vbNewLine & _
                          "       vlDescRat              = " & supConverteNumeroFormatoAmericano(txtVlDescontoRAT.Text) & "," & vbNewLine & _
                          "       vlCSLL                 = " & supConverteNumeroFormatoAmericano(txtVlrCSLL.Text) & "," & vbNewLine & _
                          "       vlOutrasEntidades      = " & supConverteNumeroFormatoAmericano(mskvlOutrasEntidades.Text) & "," & vbNewLine & _
                          "       vlLiquido              = " & supConverteNumeroFormatoAmericano(txtvlLiquido.Text) & "," & vbNewLine & _
                          "       vlBrutoINSS            = " & supConverteNumeroFormatoAmericano(mskvlBrutoINSS.Text) & "," & vbNewLine & _
                          "       vlBrutoIRRF            = " & supConverteNumeroFormatoAmericano(mskvlBrutoIRRF.Text) & "," & vbNewLine & _
                          "       vlDedDespesaMatlINSS   = " & supConverteNumeroFormatoAmericano(mskvlDespesasMateriais.Text) & "," & vbNewLine & _
                          "       cdPessoa               = " & supConverteNumeroFormatoAmericano(glfcdpessoa) & "," & vbNewLine & _
                          "       nrReciboRPA            = " & Val(mskNumRPA.Text) & "," & vbNewLine & _
                          "       nrContrato             = " & Val(mskNrContrato.Text) & "," & vbNewLine & _
                          "       vltxExpediente         = " & supConverteNumeroFormatoAmericano(mskVlTxExpediente.Text) & _
                          " WHERE cdEntidade  = " & Val(mskcdEntidade.Text) & vbNewLine & _
                          "   AND dtPagamento =#" & VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine & _
                          "   AND sqPagamento = " & supConverteNumeroFormatoAmericano(msksqPagamento.Text)
                End If


                ' Both statements run through edtsnpExecDirect, which opens no recordset. A False
                ' result rolls back the transaction and clears the form, so nothing typed is kept
                ' after a failed write.
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.edtsnpExecDirect, glbPlataforma) Then
                    supRollback()
                    supLimpaForm(Form)
                    LimpaForm()
                    Exit Sub
                End If

                ' The commit happens only after the single statement succeeded, and the form is
                ' cleared afterwards for the next entry.
                supCommitTrans()

                ' supLimpaForm resets the controls generically, and LimpaForm then performs this
                ' class's own reset.
                supLimpaForm(Form)
                LimpaForm()
            Catch ex As Exception
                ' Any exception is reported through supTrataErro with the VB Err object. Control
                ' then passes to Finally to restore the cursor.
                supTrataErro(Err, Nothing)
            Finally
                ' This runs on every path out of the Try, including each Exit Sub above.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The toolbar's clear action resets the form through LimpaForm, the same routine Grava uses
    ''' after a save, and reports any error through supTrataErro.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try
            LimpaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class

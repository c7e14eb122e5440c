' Drives the payment screen for payments made to an external entity, keyed throughout by entity
' code (mskcdEntidade), payment date and payment sequence. Field handlers check the contract
' number against the entity's contracts and the payment date, and reject a repeated RPA number.
' They also strip masks on value fields when focus arrives and recompute the net value from gross
' minus deductions. Lookups and queries share global state: the glb* consulta settings feed
' supConsultaTabela and return the pick in glbItemSelect, and the snpWork recordsets are reused
' across methods. Deletion confirms linked GPS and payroll records, then removes the payment, its
' description rows and payroll calculation inside a transaction.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador


    Public Sub mskDtPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Key code 18 sets glfLimpando and any other key clears it, so the flag only reflects
            ' the most recent key pressed in the date field.
            If KeyCode = 18 Then
                glfLimpando = True
            Else
                glfLimpando = False
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskNrContrato_ButtonClick()
        Try
            '
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            '
            glbTituloConsulta = "Contrato"
            glbNomeTabela = "EntidadeExternaContrato"
            glbCampo = "@[nrContrato] [dsServicos]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "nrContrato"
            '
            glbSQL = "SELECT nrContrato, dsServicos FROM EntidadeExternaContrato"
            ' Only contracts of the entity currently typed in mskcdEntidade are listed; Val turns
            ' a blank or non-numeric code into 0.
            glbSQL = glbSQL &
                    " WHERE cdEntidade = " & Val(mskcdEntidade.Text)
            glbSQL = glbSQL &
                    " ORDER BY nrContrato"

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was closed without a choice; the field is
            ' refocused either way.
            If glbItemSelect <> "" Then
                mskNrContrato.Text = glbItemSelect
                mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")
                ' glbItemSelect is reset so a later lookup cannot reuse this selection.
                glbItemSelect = Null6
                supVoltaCampo(mskNrContrato)
                ' Sending TAB moves past the now-filled field, which triggers its Leave
                ' validation.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskNrContrato)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskNrContrato_Leave()
        Dim snpContrato As DAORecordset = Nothing
        Try
            ' A blank contract is stored as "0", the value that means no contract.
            If Not supValidaCampo(mskNrContrato) Then Exit Sub

            If mskNrContrato.Text = "" Then
                mskNrContrato.Text = "0"
            End If

            ' The first query only tells whether the entity has any contract at all; that decides
            ' which branch applies.
            If Not supCreateRecordset(" SELECT cdEntidade FROM EntidadeExternaContrato" & _
                        " WHERE cdEntidade = " & Val(mskcdEntidade.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpContrato) Then Exit Sub

            If Not snpContrato.EOF Then
                If Not supCreateRecordset("SELECT * FROM EntidadeExternaContrato WHERE cdEntidade  = " & Val(mskcdEntidade.Text) & _
                                      "  AND nrContrato = " & Val(mskNrContrato.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub
                If Not snpWork.EOF Then
                    ' Both date checks run only when the contract has an end date, so an
                    ' open-ended contract is accepted without comparing either date.
                    If Trim(snpWork("dtFimContrato").Value) <> "" Then
                        mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")
                        ' Dates are compared as yyyymmdd strings, which sort in calendar order
                        ' because every part is fixed-width digits. Declining only refocuses the
                        ' field; the routine carries on to the start-date check.
                        If Format6(snpWork("dtFimContrato").Value, "yyyymmdd", 0, 0) < Format6(mskDtPagamento.Text, "yyyymmdd", 0, 0) Then
                            If supFMsgBox("Data de Fim do Contrato menor que a Data de Pagamento. Deseja continuar?", vbYesNo + vbQuestion, 0) <> vbYes Then
                                supVoltaCampo(mskNrContrato)
                            End If
                        End If
                        If Format6(snpWork("dtIniContrato").Value, "yyyymmdd", 0, 0) > Format6(mskDtPagamento.Text, "yyyymmdd", 0, 0) Then
                            If supFMsgBox("Data de Inicio do Contrato maior que a Data de Pagamento. Deseja continuar?", vbYesNo + vbQuestion, 0) <> vbYes Then
                                supVoltaCampo(mskNrContrato)
                            End If
                        End If
                    End If
                Else
                    ' Contract "0" on an entity that has contracts: any contract active on the
                    ' payment date (started on or before it, ending on or after it or with no end)
                    ' forces the user to pick one. If none is active, "0" is accepted and the
                    ' routine leaves without refocusing.
                    If mskNrContrato.Text = "0" Then
                        If Not supCreateRecordset("SELECT * FROM EntidadeExternaContrato WHERE cdEntidade  = " & Val(mskcdEntidade.Text) & _
                                              "  AND dtIniContrato <= #" & Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#" & _
                                              "  AND ( dtFimContrato >= #" & Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "# OR  isnull(dtFimContrato))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub
                        If Not snpWork.EOF Then
                            supSMsgBox("O Pagamento deve ser vinculado a um dos Contratos da Entidade.", vbExclamation)
                        Else
                            Exit Sub
                        End If
                    Else

                        supSMsgBox("Contrato não cadastrado.", vbExclamation)
                    End If
                    ' Reached for both the "must link a contract" and the "not registered" cases,
                    ' so the user stays on the field.
                    supVoltaCampo(mskNrContrato)
                    Exit Sub
                End If
                snpWork.Close()
            Else
                ' The entity has no contracts, so any number typed is refused, reported if it was
                ' not already "0", and replaced by "0".
                If mskNrContrato.Text <> "0" Then
                    supSMsgBox("Contrato não cadastrado.", vbExclamation)
                End If
                mskNrContrato.Text = "0"
            End If

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
            Exit Sub
        Finally
            ' snpContrato is closed in Finally so every exit path above releases it, including the
            ' early Exit Sub calls.
            If snpContrato IsNot Nothing Then snpContrato.Close()
        End Try
    End Sub

    Public Sub mskNumRPA_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    Public Sub mskNumRPA_Leave()
        Try

            If Not supValidaCampo(mskNumRPA) Then Exit Sub

            ' A blank RPA becomes "0" before the duplicate check, so ProcuraNumRPA is always given
            ' a value.
            If mskNumRPA.Text = "" Then
                mskNumRPA.Text = "0"
            End If

            ' A true result from ProcuraNumRPA means the number is already used; the user is told
            ' and kept on the field.
            If ProcuraNumRPA(mskNumRPA.Text) Then
                supSMsgBox("Número RPA já informado.", vbExclamation)
                supVoltaCampo(mskNumRPA)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskvlOutrasEntidades_Enter()
        Try
            '
            mskvlOutrasEntidades.Text = supTiraMascara(mskvlOutrasEntidades.Text, glfRetorno)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub mskvlOutrasEntidades_Leave()
        Try
            If Not supValidaCampo(mskvlOutrasEntidades) Then Exit Sub
            ' An empty value is treated as zero so the CDbl conversion in calculaValorLiquido has
            ' a number to read.
            If mskvlOutrasEntidades.Text = "" Then
                mskvlOutrasEntidades.Text = "0,00"
            End If
            ' For a rural producer the net value is first set equal to gross, then
            ' calculaValorLiquido runs regardless of this flag.
            If glfProdutorRural = True Then
                txtvlLiquido.Text = Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If
            calculaValorLiquido()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Net = gross − (advance + IRRF + contribution + RAT + ISS + other entities + expedient fee),
    ''' formatted to two decimals. Example: gross 1000, advance 100, IRRF 50, ISS 20, expedient 5
    ''' and the rest 0 gives 1000 − 175 = 825.00. Having no handler of its own, it lets a failed
    ''' conversion propagate to the caller's Try.
    ''' </summary>
    Public Sub calculaValorLiquido()
        txtvlLiquido.Text = Format6((txtVlBruto.Text) - (CDbl(txtvlAdiantamento.Text) + CDbl(txtvlIRRF.Text) + _
                                                        CDbl(txtVlDescontoContrib.Text) + CDbl(txtVlDescontoRAT.Text) + _
                                                        CDbl(txtVlrISS.Text) + CDbl(mskvlOutrasEntidades.Text) + CDbl(mskVlTxExpediente.Text)), "0.00", 0, 0)
    End Sub

    Public Sub mskVlTxExpediente_Enter()
        Try
            '
            mskVlTxExpediente.Text = supTiraMascara(mskVlTxExpediente.Text, glfRetorno)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' A blank fee is filled with a default before the value is used elsewhere.
    ''' </summary>
    Public Sub mskVlTxExpediente_Leave()
        Try
            If Not supValidaCampo(mskVlTxExpediente) Then Exit Sub

            If mskVlTxExpediente.Text = "" Then
                mskVlTxExpediente.Text = "0.00"
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            ' Each tab index maps to the control to focus; tabs 2 and 3 move focus only when that
            ' control's area is enabled, otherwise focus stays where it was.
            Select Case picTabs.Tab
                Case 0
                    supVoltaCampo(txtdsServico)
                Case 1
                    supVoltaCampo(tgrDescricaoValores)
                Case 2
                    If picIRRF.Enabled Then
                        supVoltaCampo(txtnrDependentes)
                    End If
                Case 3
                    If mskvlDespesasMateriais.Enabled Then
                        supVoltaCampo(mskvlDespesasMateriais)
                    End If
                Case 4
                    supVoltaCampo(txtVlrISS)
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        Dim strSQL As New System.Text.StringBuilder

        ' The permission check runs before On Error is armed, so an error inside it is not sent to
        ' the erro handler.
        If Not supPermiteExclusao(Form, False, True) Then Exit Sub

        On Error GoTo erro

        ' A blank service description means no payment is loaded, so nothing is deleted.
        If Trim(txtdsServico.Text) = "" Then
            supVoltaCampo(txtdsServico)
            Exit Sub
        End If

        glbErro = False
        If Not supConfirmaExclusao() Then Exit Sub

        ' Payroll data is checked only when the payment is linked to a person and the payment
        ' month equals the reference month glbDtRef.
        If glfCdPessoa > 0 Then
            If Format6(glbDtRef, "mm/yyyy", 0, 0) = Format6(mskDtPagamento.FormattedText, "mm/yyyy", 0, 0) Then
                strSQL.Clear()
                strSQL.Append("SELECT cdMatricula,sqContrato FROM Funcionario,VinculoEmpregaticio")
                strSQL.Append(String.Format(" WHERE Funcionario.cdPessoa = {0}", glfCdPessoa))
                strSQL.Append(" AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio")
                strSQL.Append(" ORDER BY dtAdmissao")
                If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork1) Then Exit Sub
                ' Rows are ordered by admission date and only the first row is read, so the
                ' earliest employment contract decides whether the person has a financial record.
                If Not snpWork1.EOF Then
                    If FunBuscaValorFicha("VI", snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value, glbDtRef, 9, 1, 2100) > 0 Then
                        If supFMsgBox("Pessoa com Ficha Financeira. Confirma a exclusão?", vbYesNo + vbQuestion, 0) <> vbYes Then
                            ' Declining clears the form rather than leaving the loaded payment
                            ' displayed.
                            LimpaForm()
                            Exit Sub
                        End If
                    End If
                End If
                snpWork1.Close()
            End If
        End If

        ' Authorization is checked after the confirmations, so the user answers them before a
        ' refusal can stop the deletion.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        strSQL.Clear()
        strSQL.Append(" SELECT * FROM GPSControle ")
        strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))
        strSQL.Append(String.Format(" AND  sqPagtoEntidade = {0}", Val(msksqPagamento.Text)))
        ' Both ends of the Between are the payment date, so only GPS control rows issued on that
        ' exact day match.
        strSQL.Append(" AND ((dtEmissao ")
        strSQL.Append(String.Format(" Between #{0}# And #{1}#)) ", Format6(mskDtPagamento.FormattedText, "mm/dd/yyyy", 0, 0), Format6(mskDtPagamento.FormattedText, "mm/dd/yyyy", 0, 0)))

        If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ' Confirming deletes the GPS control rows and the emission rows tied to the sqEntidade
            ' read here; declining restores the cursor and cancels the whole deletion.
            If supFMsgBox("Existe RPA de número " & snpWork("sqEntidade").Value & " emitido para este Pagamento. Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then

                strSQL.Clear()
                strSQL.Append(" DELETE FROM GPSControle ")
                strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))
                strSQL.Append(String.Format(" AND  sqPagtoEntidade = {0}", Val(msksqPagamento.Text)))
                strSQL.Append(" AND ((dtEmissao ")
                strSQL.Append(String.Format(" Between #{0}# And #{1}#)) ", Format6(mskDtPagamento.FormattedText, "mm/dd/yyyy", 0, 0), Format6(mskDtPagamento.FormattedText, "mm/dd/yyyy", 0, 0)))

                If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    supRollback()
                    SaidaExclusao()
                    Exit Sub
                End If

                strSQL.Clear()
                strSQL.Append(" DELETE FROM GPSEmissao ")
                strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))
                ' The emission key comes from the snpWork row read above, so snpWork must still be
                ' positioned on that record.
                strSQL.Append(String.Format(" AND  sqEntidade = {0}", snpWork("sqEntidade").Value))

                If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    supRollback()
                    SaidaExclusao()
                    Exit Sub
                End If
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        supBeginTrans()

        ' The trigger container is built from the same entity, date and sequence used in the
        ' deletes below, and is handed over while the payment row still exists.
        glfFactoryTriggerTCE.Excluir(ObterContainerTriggerTCE(Val(mskcdEntidade.Text), mskDtPagamento.Text, Val(msksqPagamento.Text)))

        strSQL.Clear()
        ' Payment and description rows are both matched on entity, date and sequence; either
        ' delete failing rolls back and resets the screen through SaidaExclusao.
        strSQL.Append(String.Format("DELETE * FROM EntidadeExternaPagamento WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))
        strSQL.Append(String.Format(" And dtPagamento = #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
        strSQL.Append(String.Format(" And sqPagamento = {0}", Val(msksqPagamento.Text)))

        If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supRollback()
            SaidaExclusao()
            Exit Sub
        End If

        strSQL.Clear()
        strSQL.Append("DELETE * FROM EntidadeExternaDescPagto ")
        strSQL.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))
        strSQL.Append(String.Format(" And dtPagamento = #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
        strSQL.Append(String.Format(" And sqPagamento = {0}", Val(msksqPagamento.Text)))

        If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supRollback()
            SaidaExclusao()
            Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "EXC forma-cdforma: " & mskcdEntidade.Text)

        If glfCdPessoa > 0 Then
            ' For a linked person the payroll calculation for the reference date is removed inside
            ' the same transaction, before the commit.
            DeletaCalculoMatricula(glfCdPessoa, 0, 0, glbDtRef, 9, 1, False, False, False, 0, True, 0)
        End If

        supCommitTrans()

        SaidaExclusao()

        Exit Sub

erro:
        ' supVerificaErro picks the recovery: 1 retries the failing statement with Resume, 2
        ' clears the form and resets the cursor, any other value just ends the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Shared exit for success and failure: clears the payment-form flags and the screen, blanks
    ''' the date and refocuses it so a new payment can be entered.
    ''' </summary>
    Private Sub SaidaExclusao()
        glfValorDescontoTetoLimite = False
        glfCdFormaPagamentoAnterior = 0
        glfCdFormaPagamentoPessoaFisica = False
        supLimpaForm(Form)
        mskDtPagamento.Text = ""
        supVoltaCampo(mskDtPagamento)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Returns True only when the first parameter row has inNumEntidade equal to -1; a failed
    ''' query, an empty table, any other value or an exception all give False.
    ''' </summary>
    Public Function VerificaNumporEntidade() As Boolean

        Dim snpEntidade As DAORecordset = Nothing

        Try
            If Not supCreateRecordset("SELECT inNumEntidade FROM EntidadeExternaParametros", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEntidade) Then
                Return False
            End If

            If snpEntidade.EOF Then
                Return False
            End If

            If snpEntidade("inNumEntidade").Value = -1 Then
                Return True
            End If
            Return False

        Catch ex As Exception
            Return False

        Finally
            ' The recordset is closed in Finally because every path above returns from inside the
            ' Try.
            If snpEntidade IsNot Nothing Then snpEntidade.Close()
        End Try
    End Function

End Class

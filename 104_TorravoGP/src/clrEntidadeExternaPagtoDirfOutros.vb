' Handles the field and button events of an external entity's payment screen, as part of a
' controller class. Leaving a field validates or defaults its value. The contract and RPA checks
' read EntidadeExternaContrato or call ProcuraNumRPA, and a value change recomputes the net
' amount. Deletion runs inside a transaction and then resets the screen through SaidaExclusao. The
' previous-record button walks back through ENTIDADEEXTERNAPAGAMENTOOUTROS by date and sequence,
' then loads the row through MostraDados and Leitura. The class-level recordsets snpWork and
' snpPagamento are reused across these methods.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.Rotina
Imports SULibrary.TipoRecordset
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Validates the contract number when focus leaves the field. If the entity has no contracts,
    ''' the number is forced to 0. If it has contracts, the typed number must match one of them. The
    ''' matched contract's start and end dates are then compared with the payment date. For example,
    ''' an end date of 20230131 against a payment on 20230215 asks the user to confirm.
    ''' </summary>
    Public Sub mskNrContrato_Leave()
        Dim snpContratos As DAORecordset

        Try
            If Not supValidaCampo(mskNrContrato) Then Exit Sub

            ' An empty field is treated as contract 0, which the later branches use as the case
            ' where no contract is linked.
            If mskNrContrato.Text = "" Then
                mskNrContrato.Text = "0"
            End If

            ' Only the presence of any row matters here; it tells whether this entity has any
            ' contract at all.
            If Not supCreateRecordset(" SELECT cdEntidade " & _
                                  " FROM EntidadeExternaContrato" & _
                                  " WHERE cdEntidade = " & Val(mskcdEntidade.Text), 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpContratos) Then Exit Sub

            If Not snpContratos.EOF Then
                If Not supCreateRecordset(String.Format("SELECT * " & _
                                              " FROM EntidadeExternaContrato" & _
                                              " WHERE cdEntidade = {0}" & _
                                              "   AND nrContrato = {1}", Val(mskcdEntidade.Text), Val(mskNrContrato.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

                If Not snpWork.EOF Then
                    ' The date checks run only when the contract has an end date, so a contract
                    ' with a blank end date skips both prompts.
                    If Trim$(snpWork("dtFimContrato").Value) <> "" Then
                        Me.mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")

                        ' Format6 with yyyymmdd produces strings whose text order matches date
                        ' order, so this string comparison acts as a date comparison.
                        If Format6(snpWork("dtFimContrato").Value, "yyyymmdd", 0, 0) < Format6(mskDtPagamento.Text, "yyyymmdd", 0, 0) Then
                            ' Answering anything but Yes sends focus back to the contract field.
                            ' Both date prompts can appear one after the other.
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
                    If mskNrContrato.Text = "0" Then
                        'O número do contrato igual a 0 é permitido somente se não houver contratos com datas válidas para o pagamento informado
                        If Not supCreateRecordset("SELECT * " & _
                                              " FROM EntidadeExternaContrato" & _
                                              " WHERE cdEntidade = " & Val(mskcdEntidade.Text) & "" & _
                                              "   AND dtIniContrato   <= #" & Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#" & _
                                              "   AND (dtFimContrato  >= #" & Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "# OR ISNULL(dtFimContrato))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub
                        ' If some contract covers the payment date, contract 0 is rejected. If
                        ' none covers it, the method returns and 0 is accepted.
                        If Not snpWork.EOF Then
                            supSMsgBox("O Pagamento deve ser vinculado a um dos Contratos da Entidade.", vbExclamation)
                        Else
                            Exit Sub
                        End If
                    Else
                        supSMsgBox("Contrato não cadastrado.", vbExclamation)
                    End If
                    ' Every rejection in this branch returns focus to the field before leaving:
                    ' either the contract is not registered, or 0 was given while a valid contract
                    ' exists.
                    supVoltaCampo(mskNrContrato)
                    Exit Sub
                End If
                snpWork.Close()
            Else
                If mskNrContrato.Text <> "0" Then
                    supSMsgBox("Contrato não cadastrado.", vbExclamation)
                End If
                mskNrContrato.Text = "0"
            End If

            snpContratos.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub mskNumRPA_Leave()
        Try
            ' An empty RPA number becomes "0" before the duplicate search, so "0" is also passed
            ' to ProcuraNumRPA. When that search returns True, the value is rejected and focus
            ' returns to the field.
            If supValidaCampo(mskNumRPA) = False Then Exit Sub
            If mskNumRPA.Text = "" Then
                mskNumRPA.Text = "0"
            End If
            'Procura pelo Numero RPA
            If ProcuraNumRPA(mskNumRPA.Text) Then
                supSMsgBox("Número RPA já informado.", vbExclamation)
                supVoltaCampo(mskNumRPA)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskvlOutrasEntidades_Enter()
        Try
            ' Removes the display mask on entry so the user edits the bare number.
            mskvlOutrasEntidades.Text = supTiraMascara(mskvlOutrasEntidades.Text, glfRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub mskvlOutrasEntidades_Leave()
        Try
            If Not supValidaCampo(mskvlOutrasEntidades) Then Exit Sub
            ' An empty value defaults to zero, written with a comma as the decimal separator.
            If mskvlOutrasEntidades.Text = "" Then
                mskvlOutrasEntidades.Text = "0,00"
            End If

            ' For a rural producer, the net value is first copied from the gross value.
            ' calculaValorLiquido then sets it again from gross, IRRF and contribution discount.
            If glfProdutorRural = True Then
                txtvlLiquido.Text = Format6(Me.txtVlBruto.Text, "0.00", 0, 0)
            End If

            ' The net value is recalculated here, although the formula does not include the amount
            ' in this field.
            calculaValorLiquido()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Net value equals gross minus the sum of IRRF and the contribution discount, formatted to two
    ''' decimals. For example, 1000 - (150 + 50) gives "800.00". CDbl raises on non-numeric text,
    ''' and the caller's Try block passes that error to supTrataErro.
    ''' </summary>
    Public Function calculaValorLiquido() As Double
        txtvlLiquido.Text = Format6(CDbl(txtVlBruto.Text) - (CDbl(Me.txtvlIRRF.Text) + CDbl(Me.txtVlDescontoContrib.Text)), "0.00", 0, 0)
    End Function

    Public Sub mskVlTxExpediente_Enter()
        Try
            ' Removes the display mask on entry, as the other value field does.
            mskVlTxExpediente.Text = supTiraMascara(mskVlTxExpediente.Text, glfRetorno)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskVlTxExpediente_Leave()
        Try
            If supValidaCampo(mskVlTxExpediente) = False Then Exit Sub
            ' An empty value defaults to zero, written here with a period as the decimal
            ' separator.
            If mskVlTxExpediente.Text = "" Then
                mskVlTxExpediente.Text = "0.00"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletion goes ahead only after four checks, in this order: permission, a non-empty service
    ''' description, user confirmation and menu authorization. Each failed check exits before any
    ''' transaction is opened.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        'Se o usuário tem permissão para excluir

        If supPermiteExclusao(Me.Form, False, True) Then
            Try
                ' se o campo chave estiver vazio
                If Trim(txtdsServico.Text) = "" Then
                    supVoltaCampo(txtdsServico)
                    Exit Sub
                End If

                glbErro = 0
                'se o usuário cancelou
                If Not supConfirmaExclusao() Then
                    Exit Sub
                End If

                'Verifica Autorização
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' The DELETE is keyed by entity, payment date (as mm/dd/yyyy inside # delimiters)
                ' and sequence. If it fails, the transaction is rolled back and the screen is
                ' reset.
                supBeginTrans()

                'exclui o registro da tabela
                If Not supCreateRecordset(String.Format("DELETE * 
                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS 
                            WHERE cdEntidade  = {0}
                              AND dtPagamento =#{1}#
                              AND sqPagamento = {2}",
                                      Val(mskcdEntidade.Text), Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0), Val(msksqPagamento.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma) Then
                    supRollback()
                    SaidaExclusao()
                    Exit Sub
                End If
                ' The log entry records only the entity code, not the date or sequence of the
                ' deleted row.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC forma-cdforma:" & mskcdEntidade.Text)

                supCommitTrans()

                SaidaExclusao()

                Exit Sub

            Catch ex As Exception
                supTrataErro(Err, Nothing)
                Exit Sub
            Finally
                ' Restores the normal cursor on every exit path, including the early Exit Sub
                ' statements inside the Try block.
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Clears the payment flags and the form, including the payment date. It then puts focus back
    ''' on the date so a new key can be entered.
    ''' </summary>
    Private Sub SaidaExclusao()
        glfValorDescontoTetoLimite = False
        glbcdFormaPagamentoAnterior = 0
        glbcdFormaPagamentoPessoaFisica = False

        supLimpaForm(Me.Form)
        mskDtPagamento.Clear()
        supVoltaCampo(mskDtPagamento)
    End Sub
    ''' <summary>
    ''' Reads the inNumEntidade flag from the parameters table. It returns True only when the first
    ''' row holds True. No rows, or a failed query, leave the default False.
    ''' </summary>
    Function VerificaNumporEntidade() As Boolean
        Dim lsnpNumero As DAORecordset
        ' Not applied to the Boolean result compares equal to 0 only when the recordset was
        ' created, so this branch runs just on success.
        If (Not supCreateRecordset("SELECT inNumEntidade " &
                              " FROM EntidadeExternaParametros",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly,
                                glbPlataforma, lsnpNumero)) = 0 Then

            If Not lsnpNumero.EOF Then
                If lsnpNumero("inNumEntidade").Value = True Then
                    VerificaNumporEntidade = True
                End If
                If lsnpNumero("inNumEntidade").Value = False Then
                    VerificaNumporEntidade = False
                End If
            Else
                VerificaNumporEntidade = False
            End If
            lsnpNumero.Close()
        End If
    End Function

    ''' <summary>
    ''' Steps to the payment before the one on screen. The first query looks for a lower sequence on
    ''' the same date. For example, at date D sequence 3, it finds D sequence 2. If nothing is
    ''' found, the second query takes the latest sequence on the nearest earlier date. A date field
    ''' that is not a valid date drops the date filter from both queries.
    ''' </summary>
    Public Sub cmdformaAnterior_Click()
        Try
            ' Ignores the click unless the button really holds focus.
            If Not Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub

            ' The button stays disabled while the queries run. Each path that completes normally
            ' enables it again.
            cmdFormaAnterior.Enabled = False
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT DISTINCT TOP 1 *
                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS 
                            WHERE cdEntidade = {0}
                            {1} 
                            AND sqPagamento < {2}
                       ORDER BY dtPagamento DESC, sqPagamento DESC",
                       Val(mskcdEntidade.Text),
                       If(IsDate6(mskDtPagamento.Text),
                           String.Format(" AND dtPagamento = #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)), ""),
                       Val(msksqPagamento.Text)), 0, glbDataBaseEmpresa,
                                 glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpPagamento) Then

                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            If snpPagamento.EOF Then
                snpPagamento.Close()
                'Se não veio registro, não tem nenhuma com data de pagamento anterior ou igual a da tela
                'Procura então por data de pagamento menor
                If Not supCreateRecordset(String.Format("SELECT DISTINCT TOP 1 * 
                             FROM ENTIDADEEXTERNAPAGAMENTOOUTROS 
                            WHERE cdEntidade = {0}
                            {1}
                         ORDER BY dtPagamento DESC, sqPagamento DESC",
                                   Val(mskcdEntidade.Text),
                                   If(IsDate6(mskDtPagamento.Text),
                                       String.Format(" AND dtPagamento < #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)), "")), 0,
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly,
                                            glbPlataforma, snpPagamento) Then

                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            ' No row from either query means the screen already shows the first payment. Focus
            ' goes back to the entity code, or to the service field when the code is locked.
            If snpPagamento.EOF Then
                snpPagamento.Close()
                'Então não veio registro caracterizando que é o primeiro
                cmdFormaAnterior.Enabled = True
                If mskcdEntidade.Enabled Then
                    supVoltaCampo(mskcdEntidade)
                Else
                    TrocaTab(picTabs, 0)
                    supVoltaCampo(txtdsServico)
                End If
                Exit Sub
            End If

            ' The found row is loaded, and the key fields and their lookup buttons are locked so
            ' the key cannot change while the record is viewed. glfInIncluir is then cleared.
            MostraDados()
            Leitura()

            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            mskcdEntidade.Enabled = False
            mskDtPagamento.Enabled = False
            msksqPagamento.Enabled = False
            cmdConsultaSequencia.Enabled = False
            cmdConsultaDataPagamento.Enabled = False

            TrocaTab(picTabs, 0)
            supVoltaCampo(txtdsServico)

            cmdFormaAnterior.Enabled = True
            glfInIncluir = 0
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

End Class

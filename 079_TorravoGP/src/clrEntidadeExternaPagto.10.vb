' Handles field-exit, key and grid events for a form that records payments to external entities.
' Each Leave handler validates its field, looks up a description and sends focus back with a
' message when the value is missing or unknown. Choosing a payment method loads its rates into
' form-level variables and textboxes, settles an INSS ceiling, and recalculates net and
' contribution values only when the method differs from the last one processed. Leaving the date,
' or a zero sequence, derives the next sequence number for that entity and day; leaving a valid
' sequence then calls Leitura. The value grid reads and writes the glfDescricaoValores array, and
' the insert and delete handlers keep the grid's row count equal to the array's upper bound.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Branch check: empty text is rejected before any lookup, and a blank result from
    ''' LeituraFilial is read as an unregistered branch; both cases return focus to the field.
    ''' </summary>
    Public Sub mskcdFilialPagamento_Leave()
        Try
            If Not supValidaCampo(mskcdFilialPagamento) Then Exit Sub

            ' Only empty text counts as missing here, so "0" still goes to the lookup, unlike the
            ' Val-based checks in the other handlers.
            If mskcdFilialPagamento.Text = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                Call supVoltaCampo(mskcdFilialPagamento)
                Exit Sub
            End If

            lbldsFilialPagamento.Caption = LeituraFilial(mskcdFilialPagamento.Text)

            If lbldsFilialPagamento.Caption = "" Then
                Call supSMsgBox("Filial não cadastrada.", 48)
                Call supVoltaCampo(mskcdFilialPagamento)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The payment date is validated first because the INSS table lookup below is keyed on its
    ''' month. Exits through Final skip the error handler.
    ''' </summary>
    Public Sub mskcdFormaPagamento_Leave()
        On Error GoTo Trata_Erro

        Dim rstFormaPagto As DAORecordset
        Dim strValor As String

        If Not supValidaData(mskDtPagamento, mskDtPagamento) Then Exit Sub
        If Not supValidaCampo(mskcdFormaPagamento) Then Exit Sub

        ' Val gives 0 for blank, "0" or non-numeric text, so all of these count as a missing code.
        If Val(mskcdFormaPagamento.Text) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            Call supVoltaCampo(mskcdFormaPagamento)
            GoTo Final
        End If

        lbldsFormaPagamento.Caption = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "dsFormaPagamento", "")

        If lbldsFormaPagamento.Caption = "" Then
            Call supSMsgBox("Forma de Pagamento não cadastrada.", 48)
            Call supVoltaCampo(mskcdFormaPagamento)
            GoTo Final
        End If

        'variavel de contribuicao
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaDescontoContribuicao", "")
        ' Each rate is read with its own BuscaDescricao call on the same code, converted
        ' implicitly into its variable, and shown with two decimals, so a stored 11 appears as
        ' 11.00.
        glfAliquotaDescContrib = strValor
        txtAliquotaDescContrib.Text = Format(glfAliquotaDescContrib, "0.00")

        glfTPRzSocial = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "inRazaoSocial", "")
        ' The same razão social indicator is kept in both variables.
        glfTpRazaoSocial = glfTPRzSocial

        'variavel de RAT
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaRat", "")
        glfAliquotaDescRAT = strValor
        txtAliquotaDescRAT.Text = Format(glfAliquotaDescRAT, "0.00")

        'variavel de ISS
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaISS", "")
        glfAliquotaISS = strValor
        txtPercISS.Text = Format(glfAliquotaISS, "0.00")

        'variavel de PIS
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaPis", "")
        glfAliquotaPIS = strValor
        txtPercPIS.Text = Format(glfAliquotaPIS, "0.00")

        'variavel de IRPJ
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaIRPJ", "")
        glfAliquotaIRPJ = strValor
        txtPercIRPJ.Text = Format(glfAliquotaIRPJ, "0.00")

        'variavel de cofins
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaCofins", "")
        glfAliquotaCofins = strValor
        txtPercCofins.Text = Format(glfAliquotaCofins, "0.00")

        'variavel de CSLL
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaCSLL", "")
        glfAliquotaCSLL = strValor
        txtPercCSLL.Text = Format(glfAliquotaCSLL, "0.00")

        'var de ir e aliquota inss e  irrf
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseINSS", "")
        ' The INSS and IRRF base rates are only kept in variables; no textbox shows them.
        glfAliquotaINSS = strValor
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseIRRF", "")
        glfAliquotaIRRF = strValor

        'variavel de outras
        strValor = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaOutrasEntidades", "")
        glfAliquotaOutrasEntidades = strValor
        mskvlAliquotaOutrasEntidades.Text = Format(glfAliquotaOutrasEntidades, "0.00")

        'Busca teto INSS para calculo do desconto
        If glfVlTetoINSS = 0 And glfCdFormaPagamentoPessoaFisica = -1 Then
            ' The query date is day 01 of the payment month, reordered to mm/dd/yyyy inside #
            ' delimiters, so a payment typed as dd/mm/yyyy becomes mm/01/yyyy. The highest
            ' sqIntervalo row is taken, and its VlFinalIntervalo becomes the ceiling.
            If Not supCreateRecordset("SELECT TOP 1 * FROM INSS " & _
                    "WHERE DtReferencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# " & _
                    "ORDER BY sqIntervalo DESC", _
                    0, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    TipoRecordset.Leitura_Somente_Frente, _
                    glbPlataforma, rstFormaPagto) Then
                ' If the recordset cannot be opened, the mouse pointer is reset and the handler
                ' leaves without a message.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With no INSS row for the month, the form is cleared and focus returns to the date so
            ' another month can be chosen.
            If rstFormaPagto.EOF Then
                Call supSMsgBox("Tabela de INSS não cadastrada.", 48)
                rstFormaPagto.Close()
                LimpaForm()
                Call supVoltaCampo(mskDtPagamento)
                GoTo Final
            End If

            glfVlTetoINSS = rstFormaPagto("VlFinalIntervalo").Value
            ' Maximum contribution discount is ceiling × rate / 100; a ceiling of 5000 with a rate
            ' of 11 gives 550.
            glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
            rstFormaPagto.Close()
        Else
            ' A blank gross value clears the ceiling; otherwise the gross replaces the ceiling
            ' when it is lower or when no ceiling is set. For example, a ceiling of 5000 and a
            ' gross of 3000 give a ceiling of 3000.
            If Trim(mskvlBrutoINSS.Text) = "" Then
                glfVlTetoINSS = 0
            ElseIf mskvlBrutoINSS.Text < glfVlTetoINSS Or glfVlTetoINSS = 0 Then
                glfVlTetoINSS = mskvlBrutoINSS.Text
            End If

            ' The maximum discount is recomputed only when it is still zero, so a value set
            ' earlier is kept.
            If glfVlDescontoContribMax = 0 Then glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
        End If

        Call VerificaDespesasFormaPagto(mskcdFormaPagamento.Text)
        ' The expediency fee is read from the table only when the field shows exactly "0", after
        ' VerificaDespesasFormaPagto has run; any other content is left as it is.
        If mskVlTxExpediente.Text = "0" Then
            If Not supCreateRecordset("SELECT VlTxExpediente FROM EntidadeExternaFormaPagamento" & _
                    String.Format(" WHERE cdFormaPagamento = {0}", Val(mskcdFormaPagamento.Text)), _
                    0, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    TipoRecordset.Leitura_Somente_Frente, _
                    glbPlataforma, rstFormaPagto) Then Exit Sub
            mskVlTxExpediente.Text = rstFormaPagto("VlTxExpediente").Value
            rstFormaPagto.Close()
        End If

        ' Net and contribution values are recalculated only when the code differs from the one
        ' last processed, so leaving the field again without a change keeps any manual edits.
        If Not glfCdFormaPagamentoAnterior = mskcdFormaPagamento.Text Then
            glfCdFormaPagamentoAnterior = mskcdFormaPagamento.Text
            Call calculaLiquido()
            Call CalculaDescContribRAT(True)
        End If

        Exit Sub

' Trata_Erro falls through into Final, so after the error report the handler simply ends.
Trata_Erro:
        Call supTrataErro(Err, Nothing)

Final:
        Exit Sub

    End Sub

    Public Sub mskcdLocal_Leave()
        Try
            If Not supValidaCampo(mskcdLocal) Then Exit Sub

            If Val(mskcdLocal.Text) = 0 Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                Call supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

            lbldsLocal.Caption = ProcuraLocalLotacao(mskcdLocal.Text)

            If lbldsLocal.Caption = "" Then
                Call supSMsgBox("Local não cadastrado.", 48)
                Call supVoltaCampo(mskcdLocal)
                Exit Sub
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the date toward the query or navigation buttons skips validation, so those buttons
    ''' can act on a partial entry.
    ''' </summary>
    Public Sub mskDtPagamento_Leave()
        On Error GoTo Trata_Erro

        If Form.ActiveControl6 Is cmdConsultaDataPagamento Then Exit Sub
        If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
        If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
        If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
        If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub

        If Not supValidaCampo(mskDtPagamento) Then Exit Sub
        If Not supCampoPreenchido(mskDtPagamento) Then Exit Sub
        If Not supValidaData(mskDtPagamento, mskDtPagamento) Then Call supVoltaCampo(mskDtPagamento) : GoTo Final

        If Not VB6Methods.IsDate6(mskDtPagamento.Text) Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            Call supVoltaCampo(mskDtPagamento)
            GoTo Final
        End If

        ' A new sequence is derived only while the date field is enabled.
        If mskDtPagamento.Enabled = True Then Call sequencia()


        Call AjustaGridDescricaoValoresParaFENRETEC()

        ' The trigger container is keyed by entity, payment date and sequence, so it reflects the
        ' sequence just set.
        Call glfFactoryTriggerTCE.Ler(ObterContainerTriggerTCE(Val(mskcdEntidade.Text), mskDtPagamento.Text, Val(msksqPagamento.Text)))

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

Final:
        Exit Sub


    End Sub

    ''' <summary>
    ''' F2 moves to the sequence query button and runs its click. The Alt key sets glfLimpando,
    ''' which the next Leave of this field consumes; any other key clears the flag.
    ''' </summary>
    Public Sub msksqPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            If KeyCode = VBRUN.KeyCodeConstants.vbKeyF2 Then
                Call supVoltaCampo(cmdConsultaSequencia)
                Call cmdConsultaSequencia_Click()
            End If

            If KeyCode = VBRUN.KeyCodeConstants.vbKeyMenu Then
                glfLimpando = True
            Else
                glfLimpando = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The glfLimpando flag works once: it suppresses one lookup and is reset, so a later exit
    ''' behaves normally.
    ''' </summary>
    Public Sub msksqPagamento_Leave()
        Try
            If Not supValidaCampo(msksqPagamento) Then Exit Sub
            If Not supCampoPreenchido(msksqPagamento) Then Exit Sub

            If glfLimpando = True Then
                glfLimpando = False
                Exit Sub
            End If

            If Form.ActiveControl6 Is cmdConsultaSequencia Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroForma Then Exit Sub
            If Form.ActiveControl6 Is cmdFormaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoForma Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoForma Then Exit Sub

            ' Without a valid date nothing can be looked up, so focus goes back to the date field
            ' instead.
            If Not VB6Methods.IsDate6(mskDtPagamento.Text) Then
                Call supVoltaCampo(mskDtPagamento)
                Exit Sub
            End If

            ' A blank or zero sequence gets the next free number before Leitura runs.
            If Val(msksqPagamento.Text) = 0 Then Call sequencia()

            Call Leitura()

            Call supVoltaCampo(txtdsServico)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Finds the payments for this entity on the same calendar day, compared by day, month and
    ''' year, ordered by sqPagamento descending, so the first row holds the highest sequence. A
    ''' highest of 7 gives 8, no rows gives 1, and 9999 or more is refused and the field is cleared.
    ''' SugereDados runs only after a number is assigned, and the Finally block closes the recordset
    ''' on every exit, including the early Exit Sub.
    ''' </summary>
    Private Sub sequencia()
        Dim rstFormaPagto As DAORecordset
        Try
            If Not supCreateRecordset("SELECT * FROM EntidadeExternaPagamento" & _
                    String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)) & _
                    String.Format(" AND day(dtPagamento) = {0}", VB6Methods.Format6(mskDtPagamento.Text, "dd", 0, 0)) & _
                    String.Format(" AND month(dtPagamento) = {0}", VB6Methods.Format6(mskDtPagamento.Text, "mm", 0, 0)) & _
                    String.Format(" AND year(dtPagamento) = {0}", VB6Methods.Format6(mskDtPagamento.Text, "YYYY", 0, 0)) & _
                    " ORDER BY sqPagamento DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura_Somente_Frente, glbPlataforma, rstFormaPagto) Then Exit Sub
            If Not rstFormaPagto.EOF Then
                If rstFormaPagto("sqPagamento").Value >= 9999 Then
                    'Valor de 0 a 9999
                    Call supSMsgBox("Sequência máxima foi atingida. Digite sequência inferior a 9999 ou insira em outra data de pagamento.", 48)
                    msksqPagamento.Text = ""
                    supVoltaCampo(msksqPagamento)
                    Exit Sub
                Else
                    msksqPagamento.Text = rstFormaPagto("sqPagamento").Value + 1
                End If
            Else
                msksqPagamento.Text = "1"
            End If
            Call SugereDados()
        Finally
            If Not rstFormaPagto Is Nothing Then
                rstFormaPagto.Close()
            End If
        End Try
    End Sub


    Public Sub tgrDescricaoValores_CellChange()
        Try
            Call supTGCellChange(tgrDescricaoValores)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The row is removed from the array first, and the total is recomputed from what remains.
    ''' </summary>
    Public Sub tgrDescricaoValores_RowDelete(ByVal Row As Integer)
        Try
            Call ExcluiLinhaDescricaoValores()
            Call CalculaTotalPagto()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes only when RowIndex is above 0. Entries after the current row are shifted down one
    ''' place and the array shrinks by one. With an upper bound of 4, deleting row 2 moves entries 3
    ''' and 4 to 2 and 3, leaving an upper bound of 3 and 3 grid rows. If the upper bound reaches 0,
    ''' IncluiLinhaDescricaoValor adds a fresh row instead of shrinking the grid.
    ''' </summary>
    Private Sub ExcluiLinhaDescricaoValores()
        Dim X As Short
        If tgrDescricaoValores.RowIndex > 0 Then
            For X = tgrDescricaoValores.RowIndex + 1 To tgrDescricaoValores.Rows
                glfDescricaoValores(X - 1).campo1 = glfDescricaoValores(X).campo1
                glfDescricaoValores(X - 1).campo3 = glfDescricaoValores(X).campo3
                glfDescricaoValores(X - 1).campo2 = glfDescricaoValores(X).campo2
            Next
            ReDim Preserve glfDescricaoValores(VB6ArrayMethods.UBound6(glfDescricaoValores, 1) - 1)
            If VB6ArrayMethods.UBound6(glfDescricaoValores, 1) = 0 Then
                Call IncluiLinhaDescricaoValor()
            Else
                tgrDescricaoValores.Rows = VB6ArrayMethods.UBound6(glfDescricaoValores, 1)
                tgrDescricaoValores.Refresh(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grid columns 1 to 3 map to campo1, campo2 and campo3, trimmed; any other column leaves Value
    ''' untouched.
    ''' </summary>
    Public Sub tgrDescricaoValores_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            If Col = 1 Then
                Value = Trim(glfDescricaoValores(Row).campo1)
            ElseIf Col = 2 Then
                Value = Trim(glfDescricaoValores(Row).campo2)
            ElseIf Col = 3 Then
                Value = Trim(glfDescricaoValores(Row).campo3)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub tgrDescricaoValores_Enter()
        Try
            Call supTGGotFocus(tgrDescricaoValores)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrDescricaoValores_RowInsert(ByVal Row As Integer)
        Try
            Call IncluiLinhaDescricaoValor()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' If any entry already has campo1 equal to "0", no row is added. Otherwise the array grows by
    ''' one and the grid row count follows its new upper bound.
    ''' </summary>
    Private Sub IncluiLinhaDescricaoValor()
        Dim I As Short

        For I = 0 To UBound(glfDescricaoValores)
            If Trim(glfDescricaoValores(I).campo1) = "0" Then GoTo Final
        Next I
        ReDim Preserve glfDescricaoValores(UBound(glfDescricaoValores) + 1)

        tgrDescricaoValores.Rows = UBound(glfDescricaoValores)
        tgrDescricaoValores.Refresh(0)

Final:

    End Sub

    ''' <summary>
    ''' When the grid total is positive and differs from the gross value, the total is copied into
    ''' the gross. A zero gross is recalculated silently; otherwise a Yes/No question (36) asks for
    ''' confirmation, and answering No (7) keeps the new gross without recalculating it.
    ''' </summary>
    Public Sub tgrDescricaoValores_Leave()
        Try
            If Not supValidaCampo(tgrDescricaoValores) Then Exit Sub

            If glfTotalPagto > 0 Then
                If Not (txtVlBruto.Text = glfTotalPagto And txtVlBruto.Text <> "0") Then
                    If Val(txtVlBruto.Text) = 0 Then
                        txtVlBruto.Text = glfTotalPagto
                        calculaLiquido()
                        CalculaDescContribRAT(True)
                    Else
                        txtVlBruto.Text = glfTotalPagto
                        If supFMsgBox("Confirma o Recálculo dos Valores?", 36, 0) = 7 Then
                            Exit Sub
                        End If
                        calculaLiquido()
                        CalculaDescContribRAT(True)
                    End If
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Column 1 needs text, column 2 stores zero as "0", and column 3 must be a positive amount.
    ''' Cancel keeps the user in the cell on failure, and the payment total is recomputed after each
    ''' accepted amount.
    ''' </summary>
    Public Sub tgrDescricaoValores_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Try
            If Not supValidaCampo(tgrDescricaoValores) Then Exit Sub

            If Col = 1 Then
                If Trim(Value) = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    Cancel = True
                    Exit Sub
                Else
                    glfDescricaoValores(Row).campo1 = Value
                End If
            ElseIf Col = 2 Then
                If Value = 0 Then
                    glfDescricaoValores(Row).campo2 = "0"
                Else
                    glfDescricaoValores(Row).campo2 = Value
                End If
            ElseIf Col = 3 Then
                If Trim(Value) = "" OrElse Value <= 0 Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    Cancel = True
                    Exit Sub
                Else
                    If Value = 0 Then
                        glfDescricaoValores(Row).campo3 = "0"
                    Else
                        glfDescricaoValores(Row).campo3 = Value
                    End If
                    Call CalculaTotalPagto()
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub txtdsServico_Leave()
        Try
            If Not supValidaCampo(txtdsServico) Then Exit Sub

            If Trim(txtdsServico.Text) = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                Call supVoltaCampo(txtdsServico)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' A blank count becomes "0". The masked value is saved in glfNrDependentesAnt before the mask
    ''' is stripped for editing, so later code can compare against the value held on entry.
    ''' </summary>
    Public Sub txtnrDependentes_Enter()
        On Error GoTo Trata_Erro
        If txtnrDependentes.Text = "" Then txtnrDependentes.Text = "0"
        glfNrDependentesAnt = txtnrDependentes.Text
        txtnrDependentes.Text = supTiraMascara(txtnrDependentes.Text, glfRetorno)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)

        Exit Sub
    End Sub



End Class

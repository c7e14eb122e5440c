' Saves an external-entity payment from the form to the database after a chain of field and
' business-rule checks, any of which can stop the save and return focus to the offending control.
' Once validated, it writes the EntidadeExternaPagamento row, as an INSERT or an UPDATE, and then
' rebuilds that payment's EntidadeExternaDescPagto item lines, all inside one transaction that is
' rolled back if any statement fails. Control moves in a fixed order: permission, validations,
' contract and payroll checks, normalisation of the values, authorization, writes, log, commit.
' The method reads form state it does not set here, including glfInIncluir, glfCdPessoa,
' glfXVlBruto, glfVlEmpresa and the glfDescricaoValores array.
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador

    Public Sub sbbButtonBar_Grava()
        Dim snpContrato As VBLibrary.DAORecordset

        Dim wSQL As New System.Text.StringBuilder
        Dim InOperation As Short

        ' The permission gate runs before the error handler is installed, so a refusal simply
        ' leaves the method without touching the form.
        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

        ' From here on, any runtime error jumps to Trata_Erro at the end of the method.
        On Error GoTo Trata_Erro

        If Trim(txtdsServico.Text) = vbNullString Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(txtdsServico)
            Exit Sub
        End If

        If Trim(mskcdFilialPagamento.Text) = vbNullString Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskcdFilialPagamento)
            Exit Sub
        End If

        If Val(mskcdLocal.Text) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskcdLocal)
            Exit Sub
        End If

        ' A zero sequence re-enables the sequence field and its lookup button, because they may
        ' have been disabled when the record was loaded.
        If Val(msksqPagamento.Text) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            msksqPagamento.Enabled = True
            cmdConsultaSequencia.Enabled = True
            Call supVoltaCampo(msksqPagamento)
            Exit Sub
        End If

        If Val(mskcdFormaPagamento.Text) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Call supVoltaCampo(mskcdFormaPagamento)
            Exit Sub
        End If

        ' The gross value is checked through glfXVlBruto rather than a text box; tab 1 is brought
        ' forward first so the user sees where the value belongs.
        If glfXVlBruto = 0 Then
            TrocaTab(picTabs, 1)
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Exit Sub
        End If


        ' By the message text, a False result means manual RPA numbering. In that mode the exact
        ' text "0" is rejected. Both RPA rules apply only while mskNumRPA is enabled.
        If verificaTipoNumeracao() = False And mskNumRPA.Text = "0" And mskNumRPA.Enabled = True Then

            Call supSMsgBox("A parametrização da numeração RPA é manual. Informe o número do RPA.", vbExclamation)
            Call supVoltaCampo(mskNumRPA)
            Exit Sub

        End If

        ' In automatic numbering any positive RPA number is rejected and reset to "0" before focus
        ' returns, so the user only has to save again.
        If verificaTipoNumeracao() = True And Val(mskNumRPA.Text) > 0 And mskNumRPA.Enabled = True Then

            Call supSMsgBox("A parametrização da numeração RPA é automática. Número do RPA deverá ser zero.", vbExclamation)
            mskNumRPA.Text = "0"
            Call supVoltaCampo(mskNumRPA)
            Exit Sub

        End If


        ' Per its message, VerificaDespMat fails when material expenses exceed 70% of the payment
        ' total. Focus moves to the expenses field only if it is visible, since supVoltaCampo on a
        ' hidden control would have nowhere to go.
        If VerificaDespMat() = False Then

            Call supSMsgBox("O valor informado nas despesas de materiais ultrapassa 70% do valor total do pagamento.", vbExclamation)
            If mskvlDespesasMateriais.Visible Then
                Call supVoltaCampo(mskvlDespesasMateriais)
            End If
            Exit Sub

        End If


        ' When no contract number is given, the entity is checked for a contract active on the
        ' payment date. A contract starting on or before that date and ending on or after it, or
        ' with no end date, counts as active. If one exists, the save is refused so the payment
        ' gets linked to it.
        If Val(mskNrContrato.Text) = 0 Then
            wSQL.Clear()
            wSQL.Append(" SELECT cdEntidade FROM EntidadeExternaContrato")
            wSQL.Append($" WHERE cdEntidade = {Val(mskcdEntidade.Text)}")
            ' Dates are embedded as #mm/dd/yyyy# literals, and the query uses isnull(), which
            ' follows Access/Jet SQL syntax.
            wSQL.Append($"  AND dtIniContrato <= #{VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)}#")
            wSQL.Append($"  AND ( dtFimContrato >= #{VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)}# OR  isnull(dtFimContrato))")
            If Not supCreateRecordset(wSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdbOpenSnapshot, glbPlataforma, snpContrato) Then
                Exit Sub
            End If

            If Not snpContrato.EOF Then

                Call supSMsgBox("O pagamento deve ser vinculado a um dos Contratos da Entidade.", vbExclamation)
                Call supVoltaCampo(mskNrContrato)

                Exit Sub

            End If

            snpContrato.Close()

        End If


        ' When a contract number is given, the contract is loaded to warn if it has already ended
        ' before the payment date. The user may still choose to continue.
        If Val(mskNrContrato.Text) <> 0 Then
            wSQL.Clear()
            wSQL.Append($"SELECT * FROM EntidadeExternaContrato WHERE cdEntidade  = {Val(mskcdEntidade.Text)}")
            wSQL.Append($" AND nrContrato = {Val(mskNrContrato.Text)}")
            If Not supCreateRecordset(wSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdbOpenSnapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                If Trim(snpWork("dtFimContrato").Value) <> "" Then
                    mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")
                    ' Both dates are compared as yyyymmdd strings, where text order matches
                    ' chronological order.
                    If VB6Methods.Format6(snpWork("dtFimContrato").Value, "yyyymmdd", 0, 0) < VB6Methods.Format6(mskDtPagamento.Text, "yyyymmdd", 0, 0) Then
                        If supFMsgBox("Data de Fim do Contrato menor que a Data de Pagamento. Deseja continuar?", vbYesNo + vbQuestion, 0) <> vbYes Then
                            Call supVoltaCampo(mskNrContrato)
                            snpWork.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            snpWork.Close()

        End If

        ' Only for payments tied to a person (glfCdPessoa > 0) whose payment month and year equal
        ' the reference date's month and year. The person's employment records are read ordered by
        ' admission date, so the first row is the earliest contract.
        If glfCdPessoa > 0 Then

            If VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) = VB6Methods.Format6(mskDtPagamento.FormattedText, "mm/yyyy", 0, 0) Then

                wSQL.Clear()
                wSQL.Append("SELECT cdMatricula,sqContrato FROM Funcionario,VinculoEmpregaticio")
                wSQL.Append($" WHERE Funcionario.cdPessoa = {glfCdPessoa}")
                wSQL.Append(" AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio")
                wSQL.Append(" ORDER BY dtAdmissao")
                If Not supCreateRecordset(wSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdbOpenSnapshot, glbPlataforma, snpWork1) Then
                    Exit Sub
                End If
                If Not snpWork1.EOF Then
                    ' A positive FunBuscaValorFicha result means the person already has payroll
                    ' values for the reference date. Answering No clears the form and abandons the
                    ' save.
                    If FunBuscaValorFicha("VI", snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value, glbDtRef, 9, 1, 2100) > 0 Then
                        If supFMsgBox("Pessoa com Ficha Financeira. Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
                        Else
                            Call LimpaForm()
                            Exit Sub
                        End If
                    End If
                End If

                snpWork1.Close()

            End If

        End If

        ' Each value is passed through TrataNulo with "V" before it is embedded in SQL, so the
        ' numeric literals built below are not left empty.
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

        'GLPI-42941 - Tratamentos nulos
        txtvlBaseIRRFAtual.Text = TrataNulo(txtvlBaseIRRFAtual.Text, "V")
        txtvlLiquido.Text = TrataNulo(txtvlLiquido.Text, "V")
        txtvlAdiantamento.Text = TrataNulo(txtvlAdiantamento.Text, "V")
        txtvlINSSEmpresa.Text = TrataNulo(txtvlINSSEmpresa.Text, "V")
        mskvlBrutoINSS.Text = TrataNulo(mskvlBrutoINSS.Text, "V")
        mskvlBrutoIRRF.Text = TrataNulo(mskvlBrutoIRRF.Text, "V")

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Authorization for the "Grava" action is checked after every validation and before the
        ' transaction opens, so a denial writes nothing.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' From this point every write belongs to one transaction. Each failure path calls
        ' supRollback and then SaidaGravacao.
        supBeginTrans()

        ' A nonzero glfInIncluir selects an INSERT, otherwise an UPDATE. InOperation only chooses
        ' the INC/ALT tag written to the log.
        If glfInIncluir <> 0 Then
            InOperation = 0

            wSQL.Clear()
            wSQL.Append("INSERT INTO EntidadeExternaPagamento (")
            wSQL.Append("cdEntidade,")
            wSQL.Append("dtPagamento,")
            wSQL.Append("sqPagamento,")
            wSQL.Append("dsServico,")
            wSQL.Append("cdFilialPagamento,")
            wSQL.Append("cdLocal,")
            wSQL.Append("cdFormaPagamento,")
            wSQL.Append("vlBruto,")
            wSQL.Append("nrDependentes,")
            wSQL.Append("vlPensao,")
            wSQL.Append("vlINSSEmpresa,")
            wSQL.Append("vlAdiantamento,")
            wSQL.Append("vlBaseOutrasEmpresas,")
            wSQL.Append("vlDescontoContribuicao,")
            wSQL.Append("vlIRRF,")
            wSQL.Append("vlAliquotaIRRF,")
            wSQL.Append("vlINSSIndividual,")
            wSQL.Append("vlOutrasDeducoes, ")
            wSQL.Append("vlBaseIRRF, ")
            wSQL.Append("vlFrete, ")
            wSQL.Append("vlLiqCalculo, ")
            wSQL.Append("vlMateriais, ")
            wSQL.Append("vlISS, ")
            wSQL.Append("vlPIS, ")
            wSQL.Append("vlIRPJ, ")
            wSQL.Append("vlCofins, ")
            wSQL.Append("vlAliquotaRat, ")
            wSQL.Append("vlDescRat, ")
            wSQL.Append("vlCSLL, ")
            wSQL.Append("vlOutrasEntidades,")
            wSQL.Append("vlLiquido, ")
            wSQL.Append("vlBrutoINSS, ")
            wSQL.Append("vlBrutoIRRF,")
            wSQL.Append("cdPessoa, ")
            wSQL.Append("nrReciboRPA, ")
            wSQL.Append("nrContrato, ")
            wSQL.Append("vlDedDespesaMatlINSS, ")
            wSQL.Append("vlTxExpediente")
            wSQL.Append(")")
            wSQL.Append("VALUES (")
            wSQL.Append($"{Val(mskcdEntidade.Text)}, ")
            wSQL.Append($"#{VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)}#,")
            wSQL.Append($"{Val(msksqPagamento.Text)},")
            ' Single quotes in the description are doubled so the text stays inside the SQL string
            ' literal.
            wSQL.Append($"'{Replace(txtdsServico.Text, "'", "''")}',")
            wSQL.Append($"{Val(mskcdFilialPagamento.Text)},")
            wSQL.Append($"{Val(mskcdLocal.Text)},")
            wSQL.Append($"{Val(mskcdFormaPagamento.Text)},")
            ' Each numeric value goes through supConverteNumeroFormatoAmericano before being
            ' embedded as a SQL literal.
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlBruto.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtnrDependentes.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlPensao.Text)},")
            ' The company INSS amount comes from glfVlEmpresa, not from a text box on the form.
            wSQL.Append($"{supConverteNumeroFormatoAmericano(glfVlEmpresa)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlAdiantamento.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlBaseOutrasEmp.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlDescontoContrib.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlIRRF.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(TrataNulo(txtAliquotaIRRF.Text, "V"))},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlContribuicaoIndividual.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlOutrasDeducoes.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlBaseIRRFAtual.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlDeducoesFrete.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlLiqCalculo.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlDeducoesMateriais.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlrISS.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlrPIS.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlrIRPJ.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlrCofins.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtAliquotaDescRAT.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlDescontoRAT.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtVlrCSLL.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(mskvlOutrasEntidades.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(txtvlLiquido.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(mskvlBrutoINSS.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(mskvlBrutoIRRF.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(glfCdPessoa)},")
            wSQL.Append($"{Val(mskNumRPA.Text)},")
            wSQL.Append($"{Val(mskNrContrato.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(mskvlDespesasMateriais.Text)},")
            wSQL.Append($"{supConverteNumeroFormatoAmericano(mskVlTxExpediente.Text)}")
            wSQL.Append(")")

        Else
            ' The UPDATE leaves cdEntidade, dtPagamento and sqPagamento unchanged and uses them in
            ' the WHERE clause to identify the row.
            InOperation = -1

            wSQL.Clear()
            wSQL.Append("UPDATE EntidadeExternaPagamento Set ")
            wSQL.Append($"dsServico = '{Replace(txtdsServico.Text, "'", "''")}',")
            wSQL.Append($"cdFilialPagamento = {Val(mskcdFilialPagamento.Text)},")
            wSQL.Append($"cdLocal = {Val(mskcdLocal.Text)},")
            wSQL.Append($"cdFormaPagamento = {Val(mskcdFormaPagamento.Text)},")
            wSQL.Append($"vlBruto = {supConverteNumeroFormatoAmericano(txtVlBruto.Text)},")
            wSQL.Append($"nrDependentes = {supConverteNumeroFormatoAmericano(txtnrDependentes.Text)},")
            wSQL.Append($"vlPensao = {supConverteNumeroFormatoAmericano(txtvlPensao.Text)},")
            wSQL.Append($"vlINSSEmpresa = {supConverteNumeroFormatoAmericano(glfVlEmpresa)},")
            wSQL.Append($"vlAdiantamento = {supConverteNumeroFormatoAmericano(txtvlAdiantamento.Text)},")
            wSQL.Append($"vlBaseOutrasEmpresas = {supConverteNumeroFormatoAmericano(txtvlBaseOutrasEmp.Text)},")
            wSQL.Append($"vlDescontoContribuicao = {supConverteNumeroFormatoAmericano(txtVlDescontoContrib.Text)},")
            wSQL.Append($"vlIRRF = {supConverteNumeroFormatoAmericano(txtvlIRRF.Text)},")
            wSQL.Append($"vlAliquotaIRRF = {supConverteNumeroFormatoAmericano(TrataNulo(txtAliquotaIRRF.Text, "V"))},")
            wSQL.Append($"vlINSSIndividual = {supConverteNumeroFormatoAmericano(txtvlContribuicaoIndividual.Text)},")
            wSQL.Append($"vlOutrasDeducoes = {supConverteNumeroFormatoAmericano(txtvlOutrasDeducoes.Text)},")
            wSQL.Append($"vlBaseIRRF = {supConverteNumeroFormatoAmericano(txtvlBaseIRRFAtual.Text)},")
            wSQL.Append($"vlFrete = {supConverteNumeroFormatoAmericano(txtvlDeducoesFrete.Text)},")
            wSQL.Append($"vlLiqCalculo = {supConverteNumeroFormatoAmericano(txtvlLiqCalculo.Text)},")
            wSQL.Append($"vlMateriais = {supConverteNumeroFormatoAmericano(txtvlDeducoesMateriais.Text)},")
            wSQL.Append($"vlISS = {supConverteNumeroFormatoAmericano(txtVlrISS.Text)},")
            wSQL.Append($"vlPIS = {supConverteNumeroFormatoAmericano(txtVlrPIS.Text)},")
            wSQL.Append($"vlIRPJ = {supConverteNumeroFormatoAmericano(txtVlrIRPJ.Text)},")
            wSQL.Append($"vlCofins = {supConverteNumeroFormatoAmericano(txtVlrCofins.Text)},")
            wSQL.Append($"vlAliquotaRat = {supConverteNumeroFormatoAmericano(txtAliquotaDescRAT.Text)},")
            wSQL.Append($"vlDescRat = {supConverteNumeroFormatoAmericano(txtVlDescontoRAT.Text)},")
            wSQL.Append($"vlCSLL = {supConverteNumeroFormatoAmericano(txtVlrCSLL.Text)},")
            wSQL.Append($"vlOutrasEntidades = {supConverteNumeroFormatoAmericano(mskvlOutrasEntidades.Text)},")
            wSQL.Append($"vlLiquido = {supConverteNumeroFormatoAmericano(txtvlLiquido.Text)},")
            wSQL.Append($"vlBrutoINSS = {supConverteNumeroFormatoAmericano(mskvlBrutoINSS.Text)},")
            wSQL.Append($"vlBrutoIRRF = {supConverteNumeroFormatoAmericano(mskvlBrutoIRRF.Text)},")
            wSQL.Append($"vlDedDespesaMatlINSS = {supConverteNumeroFormatoAmericano(mskvlDespesasMateriais.Text)},")
            wSQL.Append($"cdPessoa = {supConverteNumeroFormatoAmericano(glfCdPessoa)},")
            wSQL.Append($"nrReciboRPA = {Val(mskNumRPA.Text)},")
            wSQL.Append($"nrContrato = {Val(mskNrContrato.Text)},")
            wSQL.Append($"vltxExpediente = {supConverteNumeroFormatoAmericano(mskVlTxExpediente.Text)}")
            wSQL.Append($" WHERE cdEntidade = {Val(mskcdEntidade.Text)}")
            wSQL.Append($" AND dtPagamento = #{VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)}#")
            wSQL.Append($" AND sqPagamento = {supConverteNumeroFormatoAmericano(msksqPagamento.Text)}")

        End If

        ' supCreateRecordset is used here to run an action query: it is opened as a dynaset and no
        ' recordset variable is passed. A False result rolls back everything written so far.
        If Not supCreateRecordset(wSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdbOpenDynaset, glbPlataforma) Then
            supRollback()
            Call SaidaGravacao()
            Exit Sub
        End If

        '---------------------------TCE------------------------
        glfFactoryTriggerTCE.Gravar(glfInIncluir <> 0, ObterContainerTriggerTCE(CShort(Val(mskcdEntidade.Text)), mskDtPagamento.Text, CShort(Val(msksqPagamento.Text))))

        ' The item lines are replaced wholesale: every existing line for the payment key is
        ' deleted and the current list is inserted again. Items the user removed therefore
        ' disappear, and edited ones are rewritten.
        wSQL.Clear()
        wSQL.Append("DELETE * FROM EntidadeExternaDescPagto ")
        wSQL.Append($" WHERE cdEntidade = {Val(mskcdEntidade.Text)}")
        wSQL.Append($" AND dtPagamento = #{VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)}#")
        wSQL.Append($" AND sqPagamento = {Val(msksqPagamento.Text)}")

        If Not supCreateRecordset(wSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdbOpenDynaset, glbPlataforma) Then
            supRollback()
            Call SaidaGravacao()
            Exit Sub
        End If

        Dim ja As Integer

        ' The array is walked from index 1 to its upper bound, and ja becomes sqRegistro, so the
        ' lines are numbered 1..n. With an upper bound of 0 no lines are inserted and the payment
        ' ends up with none.
        For ja = 1 To VB6ArrayMethods.UBound6(glfDescricaoValores, 1)
            wSQL.Clear()
            wSQL.Append("INSERT INTO EntidadeExternaDescPagto (")
            wSQL.Append("cdEntidade,")
            wSQL.Append("dtPagamento,")
            wSQL.Append("sqPagamento,")
            wSQL.Append("sqRegistro,")
            wSQL.Append("dsItem,")
            wSQL.Append("vlItem, ")
            wSQL.Append("qtde ")
            wSQL.Append(")")
            wSQL.Append("VALUES (")
            wSQL.Append(Val(mskcdEntidade.Text))
            wSQL.Append($", #{VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)}#")
            wSQL.Append($", {Val(msksqPagamento.Text)}")
            wSQL.Append($", {ja}")
            ' campo1 is the item text, wrapped in double quotes after supDuplicaAspas. campo3 is
            ' the value and campo2 the quantity.
            wSQL.Append($", ""{supDuplicaAspas(glfDescricaoValores(ja).campo1)}""")
            wSQL.Append($", {supConverteNumeroFormatoAmericano(glfDescricaoValores(ja).campo3)}")
            ' A quantity whose Val is zero is stored as the literal 0. For example, an empty
            ' campo2 gives Val 0 and becomes 0, while "3" gives Val 3 and is converted and
            ' written.
            If CShort(Val(glfDescricaoValores(ja).campo2)) <> 0 Then
                wSQL.Append($", {supConverteNumeroFormatoAmericano(glfDescricaoValores(ja).campo2)}")
            Else
                wSQL.Append(", 0 ")
            End If
            wSQL.Append(" )")
            If Not supCreateRecordset(wSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tdbOpenDynaset, glbPlataforma) Then
                supRollback()
                Call SaidaGravacao()
                Exit Sub
            End If
        Next


        ' The log entry is written with the INC or ALT tag followed by the entity code from the
        ' form.
        supLogAtualizacao(sbbButtonBar.Menu, If(InOperation = 0, "INC", "ALT") & " forma-cdforma:" & mskcdEntidade.Text)

        ' Com base na data de pagamento (combina com ficha financeira), pode ter apontamento no calculo mensal. Exclui, pois a informação
        ' não será refletida lá.
        If glfCdPessoa > 0 Then
            ' The call is made before supCommitTrans, after the payment and its item lines have
            ' been written.
            Call DeletaCalculoMatricula(glfCdPessoa, 0, 0, glbDtRef, 9, 1, False, False, False, 0, True, 0)
        End If

        ' The commit is reached only if every statement above succeeded.
        supCommitTrans()

        ' SaidaGravacao runs on both the success path and every failure path after the transaction
        ' opened.
        Call SaidaGravacao()

        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub

Trata_Erro:

        ' supVerificaErro decides the outcome. Result 1 uses Resume to retry the statement that
        ' failed. Result 2 clears the form and restores the default mouse pointer.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

End Class

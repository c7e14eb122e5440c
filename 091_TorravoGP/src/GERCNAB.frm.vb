' Event handlers for a file-generation form: they switch fields on and off, fill default codes,
' check fields as focus leaves them, move between two tabs and open lookup dialogs. Much of this
' depends on the shared fields locBanco and locTpCalculo, so the same control can act differently
' from one bank or calculation type to another. Lookups share a set of global glb* variables: the
' caller fills the title, table, columns and SQL, runs supConsultaTabela or ConsultaTabela, then
' reads the user's choice from glbItemSelect. The handlers that query data build glbSQL by joining
' strings, then hand it to supCreateRecordset or to the lookup dialog.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shared leave logic for a set of indexed checkboxes, each paired with its own operation-code
    ''' field, account-type field and selection button. When the box is checked, an empty operation
    ''' code gets a default for its index, and the code field is enabled. When it is unchecked, both
    ''' fields and the account-type description are cleared and disabled.
    ''' </summary>
    Private Sub chkFormaLeave(index As Integer, txtCdOperacao As SUControls.SUMask, chkForma As SUControls.SUCheckBox, _
                              mskcdTipoContaCorrente As SUControls.SUMask, btnSelecaoTipoConta As SUControls.SUFocusButton)

        Try

            ' Index filter: when locBanco is 11, only indexes 0 and 4 go on. For any other bank,
            ' index 4 stops here and the rest go on. For example, index 2 with locBanco 11 exits
            ' at once and changes nothing.
            If index = 4 Then
                If locBanco <> 11 Then
                    Exit Sub
                End If
            Else
                If locBanco = 11 Then
                    If index <> 0 Then
                        Exit Sub
                    End If
                End If
            End If


            ' A failed check stops the handler before any field is changed.
            If Not supValidaCampo(chkForma) Then Exit Sub

            If DirectCast(chkForma, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                ' Defaults are written only into an empty code, so a code the user typed is kept.
                ' With index 3 and an empty field, the code becomes "10".
                If txtCdOperacao.Text = "" Then
                    If index = 0 Then
                        txtCdOperacao.Text = "01"
                    End If
                    If index = 1 Then
                        txtCdOperacao.Text = "05"
                    End If
                    If index = 2 Then
                        txtCdOperacao.Text = "03"
                    End If

                    If index = 3 Then
                        txtCdOperacao.Text = "10"
                    End If

                    If index = 4 Then
                        txtCdOperacao.Text = "04"
                    End If
                End If
                txtCdOperacao.Enabled = True

                ' The button's back colour is used as a state marker. When it equals QBColor(9),
                ' the account-type field stays as it was. mskcdTipoContaCorrenteButtonClick runs
                ' the same test.
                If VB6Support.ToOleColor6(DirectCast(btnSelecaoTipoConta, VB6CommandButton).BackColor) <> QBColor(9) Then
                    mskcdTipoContaCorrente.Enabled = True
                End If

                supVoltaCampo(txtCdOperacao)
            Else
                ' The text, enabled state and description are all reset, so no old account type is
                ' left behind a cleared checkbox.
                txtCdOperacao.Text = ""
                txtCdOperacao.Enabled = False

                mskcdTipoContaCorrente.Text = ""
                mskcdTipoContaCorrente.Enabled = False

                mskcdTipoContaCorrente.Description = ""
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to tab 1 only when focus left this checkbox for a control outside the list below.
    ''' These checks come before the validation, so moving onto one of those fields neither
    ''' validates this box nor changes tab.
    ''' </summary>
    Public Sub chkGeraApenasBancoSantander_Leave()

        Try


            'Campos que deixam (ou não) o focus passar para o método de gravação
            'sem o foco chegar na Tab 1
            If MyBase.Form.ActiveControl6 Is mskcdBanco Then
                Exit Sub
            End If


            If MyBase.Form.ActiveControl6 Is mskcdAgencia Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtNrSqArquivo Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtAmbienteCliente Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtTpOperacaoConta Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtCdCompensacao Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtParTransmissao Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtDigitoAgenciaContaREAL Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtDigitoConta Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtNrContaDebito Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtCdTpCompromisso Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtDigitoAgencia Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtNrAgenciadebito Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtTpCompromisso Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtNrConvenioLote Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtIndFuncional Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtNrConvenioEmpresa Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is chkVerificaCPF Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is cboInBanco Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is chkGeraFuncionarioSemCC Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is cboTpCalculo Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is cboSqCalculo Then
                Exit Sub
            End If

            If MyBase.Form.ActiveControl6 Is txtNmArquivo Then
                Exit Sub
            End If

            ' Validation runs only when focus went somewhere else. If it fails, the form stays on
            ' the current tab.
            If Not supValidaCampo(chkGeraApenasBancoSantander) Then Exit Sub

            Call TrocaTab(picTabs, 1)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkGeraFuncionarioSemCC_Leave()

        Try

            If Not supValidaCampo(chkGeraFuncionarioSemCC) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The checkbox state picks the argument: 2 when checked (Value 1), 3 otherwise.
    ''' </summary>
    Public Sub chkHolerite_Click()

        Try

            If chkHolerite.Value = 1 Then
                Call subHabilitaCamposHolerite_Itau(2)
            Else
                Call subHabilitaCamposHolerite_Itau(3)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checking the box clears the issue selection (ListIndex -1), then unchecks and disables the
    ''' update checkbox and the query button. Unchecking it re-enables the combo and the button. The
    ''' update checkbox comes back only when combo item 1 is selected, so just after a
    ''' check/uncheck, while ListIndex is still -1, it stays disabled.
    ''' </summary>
    Public Sub chkIgnoraBloqueado_Click()

        Try

            If chkIgnoraBloqueado.Value = 1 Then
                cboEmissaoBloq.ListIndex = -1
                cboEmissaoBloq.Enabled = False
                chkAtualizaBloq.Value = 0
                chkAtualizaBloq.Enabled = False
                cmdConsultaEspecBloq.Enabled = False
            Else
                cboEmissaoBloq.Enabled = True
                ' chkAtualizaBloq is only enabled together with combo entry 1.
                If cboEmissaoBloq.ListIndex = 1 Then
                    chkAtualizaBloq.Enabled = True
                    cboEmissaoBloq.Enabled = True
                End If
                cmdConsultaEspecBloq.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkIgnoraBloqueado_Leave()

        Try

            If Not supValidaCampo(chkIgnoraBloqueado) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkMatricula_Leave()

        Try

            If Not supValidaCampo(chkMatricula) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub chkVerificaCPF_Leave()

        Try

            If Not supValidaCampo(chkVerificaCPF) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub cmdCancela_Click()

        Try

            ' This only raises the shared locCancela flag. Any stopping must be done by code that
            ' reads it.
            locCancela = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Shows blocked-credit history rows for the movement month in a read-only lookup. It selects
    ''' only rows that have an end date and no send date. The button is disabled while the dialog
    ''' runs and enabled again afterwards.
    ''' </summary>
    Public Sub cmdConsultaEspecBloq_Click()
        Try

            cmdConsultaEspecBloq.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals are the parameters read by supConsultaTabela, so all of them must be
            ' set before the call.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Histórico Crédito Bloqueado a Enviar"
            glbNomeTabela = "HistoricoCreditoBloqueado"
            ' The field list, the column headers and the widths each have eight entries, matched
            ' by position. Change all three together.
            glbCampo = "nmFuncionario Funcionario.cdMatricula Funcionario.sqContrato dtCompetencia @dtEnvio dtInicioBloqueio dtFimBloqueio dsMotivo "
            glbNomeColunas = "[Nome] [Matr.] [Contr.][Dt. Referencia][Dt. Envio] [Dt. Inicio][Dt. Fim] [Motivo]"
            glbTamanhoColunas = "30 9 5 14 14 14 14 50"
            ' No return column is named, and this handler reads no selection afterwards, so the
            ' dialog is only for viewing.
            glbRetorno = ""
            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, dtCompetencia, dtEnvio, dtInicioBloqueio, dtFimBloqueio,dsmotivo from Pessoa, Funcionario, HistoricoCreditoBloqueado "

            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & "   and Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"
            glbSQL = glbSQL & "   and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato"

            ' The movement field holds month and year only. Putting "01/" in front makes a full
            ' day-first date, from which the year and the month number are formatted for the
            ' query.
            glbSQL = glbSQL & "   and year(HistoricoCreditoBloqueado.dtCompetencia) = " & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "yyyy", 0, 0)
            glbSQL = glbSQL & "   and month(HistoricoCreditoBloqueado.dtCompetencia) = " & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm", 0, 0)
            glbSQL = glbSQL & "   and HistoricoCreditoBloqueado.dtfimbloqueio is not null "
            glbSQL = glbSQL & "   and HistoricoCreditoBloqueado.dtEnvio is  null "
            glbSQL = glbSQL & "   order by Dtcompetencia desc, dtEnvio asc, dtInicioBloqueio Desc,  Funcionario.cdMatricula "

            Call supConsultaTabela("", Nothing)

            cmdConsultaEspecBloq.Enabled = True

            Call supVoltaCampo(cboEmissaoBloq)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' While LocMantemFormAberto is True, unloading is cancelled. Assigning True to the Short gives
    ''' the non-zero value -1.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            If LocMantemFormAberto = True Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the message-priority list from the message codes filled in. lstMensagem is only a
    ''' scratch list: it is filled, copied item by item into lstPrioridade, then cleared. The early
    ''' exit keeps an existing order; the two code-change handlers clear the list so it is rebuilt.
    ''' </summary>
    Public Sub lstPrioridade_Enter()

        Try


            If lstPrioridade.ListCount > 0 Then Exit Sub

            lstMensagem.Clear()

            ' Val gives 0 for empty or non-numeric text, so such codes add no entry. With a
            ' general code of 3 and a birthday code of 0, the list becomes "Geral", "Específica".
            If Val(mskcdMensagemGeral.Text) > 0 Then
                lstMensagem.AddItem("Geral", -1)
            End If

            If Val(mskcdMensagemAniversario.Text) > 0 Then
                lstMensagem.AddItem("Aniversário", -1)
            End If

            lstMensagem.AddItem("Específica", -1)

            lstPrioridade.Clear()

            ' Selecting each index makes Text return that item, which is then appended to
            ' lstPrioridade in the same order.
            For x = 0 To lstMensagem.ListCount - 1
                lstMensagem.ListIndex = x
                lstPrioridade.AddItem(lstMensagem.Text, -1)
            Next

            lstMensagem.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdMensagemAniversario_Change()

        Try


            ' Clearing both lists means the next entry into lstPrioridade builds them again from
            ' the current codes.
            lstMensagem.Clear()
            lstPrioridade.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdMensagemGeral_Change()

        Try


            ' Does the same as the birthday-code handler, for a change to the general code.
            lstMensagem.Clear()
            lstPrioridade.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Account-type lookup for one indexed row. It uses the same bank/index filter as
    ''' chkFormaLeave, but a filtered-out index sends focus to txtNrContaSegB instead of just
    ''' returning.
    ''' </summary>
    Private Sub mskcdTipoContaCorrenteButtonClick(ByVal Index As Integer, btnSelecaoTipoConta As SUControls.SUFocusButton, _
                                                  mskcdTipoContaCorrente As SUControls.SUMask)

        Try

            If VB6Support.ToOleColor6(DirectCast(btnSelecaoTipoConta, VB6CommandButton).BackColor) = QBColor(9) Then
                Exit Sub
            End If


            If locBanco = 11 Then
                If Not (Index = 4 Or Index = 0) Then
                    supVoltaCampo(txtNrContaSegB)
                    Exit Sub
                End If
            Else
                If Index = 4 Then
                    supVoltaCampo(txtNrContaSegB)
                    Exit Sub
                End If
            End If

            ' The lookup leaves the chosen code in glbItemSelect. The description is then read
            ' separately for the chosen code.
            Call ConsultaTabela("Tipo de Conta Corrente", "")

            If glbItemSelect <> "" Then
                mskcdTipoContaCorrente.Text = glbItemSelect
                mskcdTipoContaCorrente.Description = LeituraTipoContaCorrente(mskcdTipoContaCorrente.Text)
                ' Resetting the global keeps a later lookup from seeing this selection.
                glbItemSelect = VB6VariantMethods.Null6
            End If

            Call supVoltaCampo(mskcdTipoContaCorrente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the payment dates of the net-pay table for the movement month and the current
    ''' calculation type. It runs only while cmdDataLiquidoAte is enabled.
    ''' </summary>
    Public Sub mskDataPagamentoAte_Enter()

        Try

            If Not cmdDataLiquidoAte.Enabled Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select DISTINCT dtPagamento from Liquido "

            ' The date is wrapped in # delimiters and given in month/day/year order, as the query
            ' text expects for a date literal.
            glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"


            glbSQL = glbSQL & " and "

            ' For calculation type 3 with retroactive vacation allowed, the whole query is rebuilt
            ' to filter by the month and year of the payment date instead of the competence date.
            ' That is why the trailing " and " is added again.
            If locinPermiteFeriasRetroativa And locTpCalculo = 3 Then

                glbSQL = "Select DISTINCT dtPagamento from Liquido "

                glbSQL = glbSQL & " where month(dtPagamento) =" & Month(mskdtMovimento.FormattedText)

                glbSQL = glbSQL & " and year(dtPagamento) =" & Year(mskdtMovimento.FormattedText)

                glbSQL = glbSQL & " and "

            End If

            glbSQL = glbSQL & " tpCalculo = " & locTpCalculo


            ' Calculation types 8, 9 and 10 are also filtered by the sequence combo, whose text is
            ' put into the SQL as it is.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
            End If


            glbSQL = glbSQL & " order by dtPagamento DESC"

            If Not supCreateRecordset(glbSQL, 0,
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.eOpenDynamic, glbPlataforma, snpWork) Then

                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Only an empty field is filled. A date already entered is left alone.
            If mskDataPagamentoAte.Text = "" Then


                If Not snpWork.EOF Then


                    ' A single date is copied in directly. With several dates, the recordset is
                    ' closed and the date picker is opened for the user to choose.
                    If snpWork.RecordCount = 1 Then
                        mskDataPagamentoAte.Text = VB6Methods.Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)

                    Else ' caso tenha mais de uma data de pagamento, consistir visulamente
                        snpWork.Close()

                        Call cmdDataLiquidoAte_Click()
                        VB6Methods.DoEvents6()

                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrDiasDisponibilizacao_Enter()

        Try


            ' Entering this field while picForma is disabled switches to tab 1.
            If Not picForma.Enabled Then
                Call TrocaTab(picTabs, 1)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub msknrDiasDisponibilizacao_Leave()

        Try

            If Not supValidaCampo(msknrDiasDisponibilizacao) Then Exit Sub


            ' The field must be filled only when chkHolerite is checked.
            If chkHolerite.Value = 1 Then

                Call supCampoPreenchido(msknrDiasDisponibilizacao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Pay-item lookup. After a selection it fills the field, clears the global, restores focus and
    ''' sends TAB, so the leave handler runs and loads the description. Errors show a message box
    ''' instead of going through supTrataErro.
    ''' </summary>
    Public Sub mskVerbaSaldoMargemConsig_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbParametro = "Descrição"

            Call ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                mskVerbaSaldoMargemConsig.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                supVoltaCampo(mskVerbaSaldoMargemConsig)
                modRotinas.SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Public Sub mskVerbaSaldoMargemConsig_Leave()

        Try

            If Not supValidaCampo(mskVerbaSaldoMargemConsig) Then Exit Sub

            ' An empty or zero item code is accepted without a lookup.
            If Val(mskVerbaSaldoMargemConsig.Text) = 0 Then Exit Sub

            ' Descrição da verba.
            mskVerbaSaldoMargemConsig.Description = BuscaDescricao("Verba", Val(mskVerbaSaldoMargemConsig.Text), "cdVerba", "dsVerba", "")

            ' An empty description means the code was not found. Focus goes back to the field.
            If mskVerbaSaldoMargemConsig.Description = "" Then
                supSMsgBox("Verba não cadastrada.", 48)
                supVoltaCampo(mskVerbaSaldoMargemConsig)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try

            ' Each tab puts focus on its first field: tab 0 on mskdtCredito, tab 1 on a field that
            ' depends on the enabled frame and the bank.
            Select Case picTabs.Tab

                Case 0

                    Call supVoltaCampo(mskdtCredito)

                Case 1

                    ' fraBB is checked first. In the other-banks frame, bank 2 starts at
                    ' chkMatricula, bank 5 gets no focus change, and every other bank starts at
                    ' cboInForma.
                    If fraBB.Enabled = True Then
                        Call supVoltaCampo(chkForma_000)

                    ElseIf fraOutrosBancos.Enabled = True Then

                        If locBanco = 2 Then
                            Call supVoltaCampo(chkMatricula)
                        ElseIf locBanco <> 5 Then
                            Call supVoltaCampo(cboInForma)
                        End If

                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Leave()

        Try

            ' Leaving the button bar returns focus to the first field of tab 0.
            Call supVoltaCampo(mskdtCredito)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try

            ' Button-bar events arrive by name. Names not listed here are ignored.
            Select Case parEvento

                Case "Layout"

                    Call CmdLayout_Click()

                Case "Gera"
                    Gera()

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Public Sub txtAmbienteCliente_Leave()

        Try

            ' The field is required and must be exactly "T" or "P". In either failing case focus
            ' goes back to the field.
            If txtAmbienteCliente.Text = "" Then
                supSMsgBox("Campo Ambiente Cliente é Obrigatório.", 48)
                supVoltaCampo(txtAmbienteCliente)

                Exit Sub
            Else
                If (txtAmbienteCliente.Text <> "T") And _
                  (txtAmbienteCliente.Text <> "P") Then
                    supSMsgBox("Ambiente Cliente Inválido (T/P).", 48)
                    supVoltaCampo(txtAmbienteCliente)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtCdTpCompromisso_Leave()

        Try

            If Not supValidaCampo(txtCdTpCompromisso) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Indicator lookup. glbRetorno makes the dialog return cdIndicador, which is copied into the
    ''' field when the user picks a row.
    ''' </summary>
    Public Sub txtIndFuncional_ButtonClick()

        Try

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect


            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "IndicadorFuncional"
            glbCampo = "[cdIndicador][dsIndicador]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"
            glbSQL = "Select * from IndicadorFuncional order by dsIndicador"

            Call supConsultaTabela("", Nothing)

            ' Focus is restored before the selection is read, so the field has focus even when the
            ' dialog is closed without a choice.
            Call supVoltaCampo(txtIndFuncional)

            If glbItemSelect <> "" Then
                txtIndFuncional.Text = glbItemSelect
                modRotinas.SendKeys("TAB", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class

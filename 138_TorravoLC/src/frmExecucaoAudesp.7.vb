' Drives an execution record through its form. It loads a stored execution into the tabbed
' controls, saves the form back, deletes a record, and clears the form. subInicializaExecucao
' reads the number in mskPKID, fills glfExecucao_Audesp and the related process, contract and
' financial containers, and then fills the controls and grids from them. Grava copies the controls
' into glfExecucao_Audesp and saves it inside a transaction. Exclui first refuses executions
' already used in a remittance. Both then call Limpa, which either resets the form for a new entry
' or, outside Cadastro mode, reloads the record whose number is in mskPKID.
Imports SULibrary
Imports VBLibrary

Imports [AS].Comum
Imports [AS].Comum.ValidacaoDatas

Imports [AS].Comum.Tipos
Imports [AS].PainelProcesso
Imports LC.Resources.Resources

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

#Region "Rotinas auxiliares do evento Inicializa (Usado no frmMDI)"
    ''' <summary>
    ''' Loads the execution whose number is in mskPKID, or prepares a new one when no record is
    ''' found. It returns early, with the tab and Grava still disabled, when the record is missing,
    ''' belongs to another process, or a required lookup fails. Otherwise both branches end by
    ''' locking mskPKID, enabling the tabs and moving focus.
    ''' </summary>
    Private Sub subInicializaExecucao(Optional ByVal parVerificarProcesso As Boolean = False)
        ' Any runtime error below jumps to L1, which shows the translated error. Controls already
        ' filled before the error keep their values.
        On Error GoTo L1

        Dim lgExecucao As Integer

        ' A blank mask is treated as execution 0. Any other text is converted implicitly to
        ' Integer.
        lgExecucao = IIf(Me.mskPKID.Text = vbNullString, 0, Me.mskPKID.Text)

        ' A failed Inicializa leaves the form untouched, and no message is shown from this method.
        If glfExecucao_Audesp.Inicializa(lgExecucao) = False Then
            Exit Sub

        ElseIf glfExecucao_Audesp.EOF = False Then

            If parVerificarProcesso = True Then
                ' The ownership check runs only when the caller asks for it and a process key is
                ' set. A mismatch in any one of year, process type or number rejects the
                ' execution.
                If (Not String.IsNullOrEmpty(glfKey) _
                    AndAlso ((glfExecucao_Audesp.DT_ANO_PROCESSO <> clsProcesso.DtAnoProcesso) _
                    Or glfExecucao_Audesp.CD_TIPO_PROCESSO <> CInt(clsProcesso.cdTipoProcesso) _
                    Or glfExecucao_Audesp.NR_PROCESSO <> clsProcesso.NrProcesso)) Then
                    supSMsgBox("A Execução informada não pertence ao processo selecionado.", vbExclamation)
                    supVoltaCampo(mskPKID)
                    Exit Sub
                End If
            End If


            ' An execution tied to a contract shows the contract instrument year and number in the
            ' adjustment fields. Otherwise it shows the commitment (empenho) year and number.
            If glfExecucao_Audesp.FK_CONTRATO <> 0 Then
                glfFK_CONTRATO = glfExecucao_Audesp.FK_CONTRATO
                mskDT_ANO_AJUSTE.Text = glfExecucao_Audesp.DT_ANO_INSTRUMENTO_CONTRATUAL
                mskNR_AJUSTE.Text = glfExecucao_Audesp.NR_INSTRUMENTO_CONTRATUAL
            Else
                mskDT_ANO_AJUSTE.Text = glfExecucao_Audesp.DT_ANO_EMPENHO
                mskNR_AJUSTE.Text = glfExecucao_Audesp.NR_EMPENHO
            End If

            ' The process container must load before the panel and the purchase-type checks
            ' further down can use it.
            If glfProcesso.InicializaContainer(glfExecucao_Audesp.DT_ANO_PROCESSO, glfExecucao_Audesp.NR_PROCESSO, glfExecucao_Audesp.CD_TIPO_PROCESSO, True) = False Then
                supSMsgBox("Processo não cadastrado.", vbExclamation)
                supVoltaCampo(mskPKID)
                Exit Sub
            End If

            asPainelProcesso.Inicializa(glfProcesso)

            Call fugSelecionaValorComboBox(cboCD_SITUACAO, glfExecucao_Audesp.CD_SITUACAO)


            ' An unset delivery date is recognized by its text, which equals Date.MinValue in
            ' day/month/year form. In that case the mask is left blank.
            If glfExecucao_Audesp.DT_ENTREGA.ToString = "01/01/0001 00:00:00" Then
                mskDT_ENTREGA.Text = ""
            Else
                mskDT_ENTREGA.Text = glfExecucao_Audesp.DT_ENTREGA.Value
            End If

            Call fugSelecionaValorComboBox(cboCD_TIPO_FORNECIMENTO, glfExecucao_Audesp.CD_TIPO_FORNECIMENTO)

            Call subAjustaValorBancoComboSimNao(cboFL_DECORRENTE_IMPORTACAO, glfExecucao_Audesp.FL_DECORRENTE_IMPORTACAO)

            Call subAjustaValorBancoComboSimNao(cboFL_CRONOGRAMA_FISICOFINAN, glfExecucao_Audesp.FL_CRONOGRAMA_FISICOFINAN)
            mskDS_CRONOGRAMA_MOTIVO.Text = glfExecucao_Audesp.DS_CRONOGRAMA_MOTIVO

            subAjustaValorBancoComboSimNao(cboFL_CRONOGRAMA_MOTIVO_ACEITO, glfExecucao_Audesp.FL_CRONOGRAMA_MOTIVO_ACEITO)
            subAjustaValorBancoComboSimNao(cboFL_CRONOGRAMA_OBRA_PARALISADA, glfExecucao_Audesp.FL_CRONOGRAMA_OBRA_PARALISADA)
            mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Text = glfExecucao_Audesp.DS_CRONOGRAMA_MOTIVO_PARALISADA

            fugSelecionaValorComboBox(cboCD_RECEBIMENTO_FORMA, glfExecucao_Audesp.CD_RECEBIMENTO_FORMA)

            ' Here an unset receipt date is detected by comparing with Date.MinValue. If the date
            ' is not later, the mask keeps its current text.
            If glfExecucao_Audesp.DT_RECEBIMENTO > Date.MinValue Then
                mskDT_RECEBIMENTO.Text = glfExecucao_Audesp.DT_RECEBIMENTO
            End If

            subAjustaValorBancoComboSimNao(cboFL_RECEBIMENTO_TERMO, glfExecucao_Audesp.FL_RECEBIMENTO_TERMO)
            subAjustaValorBancoComboSimNao(cboFL_RECEBIMENTO_EXISTE_VISTORIA, glfExecucao_Audesp.FL_RECEBIMENTO_EXISTE_VISTORIA)

            ' Responsible parties are looked up only when the execution has any. The grid row
            ' count is still set from glfRepresentanteRecebimento either way.
            If glfExecucao_Audesp.ExecucaoAudesp_Responsavel.count > 0 Then
                glfExecucao_Audesp.ExecucaoAudesp_Responsavel.RetornaResponsaveisRecebimento(glfExecucao_Audesp.PKID, glfRepresentanteRecebimento)
            End If

            trgResponsavelRecebimento.Rows = glfRepresentanteRecebimento.Count


            subAjustaValorBancoComboSimNao(cboFL_INEXECUCAO_EXISTE, glfExecucao_Audesp.FL_INEXECUCAO_EXISTE)
            mskDATA_ABERTURA_PROCEDIMENTO_ADM.Text = fugRetornaTextoData(glfExecucao_Audesp.DATA_ABERTURA_PROCEDIMENTO_ADM)

            mskDS_INEXECUCAO_MOTIVO.Text = glfExecucao_Audesp.DS_INEXECUCAO_MOTIVO
            subAjustaValorBancoComboSimNao(cboFL_INEXECUCAO_SANSOES, glfExecucao_Audesp.FL_INEXECUCAO_SANSOES)

            ' Only one group of technical-staff combos is filled: the engineering works and
            ' services group, or the general group, chosen by the process purchase type.
            If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra) = False Then
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBJETOSERV, glfExecucao_Audesp.FL_CORPOTEC_OBJETOSERV)
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_CONTRATADA, glfExecucao_Audesp.FL_CORPOTEC_CONTRATADA)
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_CESSAOMO, glfExecucao_Audesp.FL_CORPOTEC_CESSAOMO)
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_CONTROLESERV, glfExecucao_Audesp.FL_CORPOTEC_CONTROLESERV)
            Else
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBRARESPONSAVEIS, glfExecucao_Audesp.FL_CORPOTEC_OBRARESPONSAVEIS)
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBRAPREPOSTO, glfExecucao_Audesp.FL_CORPOTEC_OBRAPREPOSTO)
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBRACREA, glfExecucao_Audesp.FL_CORPOTEC_OBRACREA)
            End If

            subAjustaValorBancoComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO, glfExecucao_Audesp.FL_MEDICAO_EXISTEMEDICAO)
            ' Enabling is refreshed right after the measurement flag is set, so the measurement
            ' fields follow the loaded value. They are filled only when the selected text is not
            ' "Não".
            subVerificaHabilitacaoCamposMedicao()

            If cboFL_MEDICAO_EXISTEMEDICAO.List(cboFL_MEDICAO_EXISTEMEDICAO.ListIndex) <> "Não" Then
                mskNR_MEDICAO.Text = glfExecucao_Audesp.NR_MEDICAO
                If glfExecucao_Audesp.DT_MEDICAO.ToString = "01/01/0001 00:00:00" Then
                    mskDT_MEDICAO.Text = ""
                Else
                    mskDT_MEDICAO.Text = glfExecucao_Audesp.DT_MEDICAO.Value
                End If
                mskVL_MEDICAO_PERCENTUAL.Text = glfExecucao_Audesp.VL_MEDICAO_PERCENTUAL
                subAjustaValorBancoComboSimNao(cboFL_MEDICAO_SUPRESSAOOBRA, glfExecucao_Audesp.FL_MEDICAO_SUPRESSAOOBRA)

                If glfExecucao_Audesp.ExecucaoAudesp_Responsavel.count > 0 Then
                    glfExecucao_Audesp.ExecucaoAudesp_Responsavel.RetornaResponsaveisMedicao(glfExecucao_Audesp.PKID, glfRepresentanteMedicao)
                End If
                trgResponsavelMedicao.Rows = glfRepresentanteMedicao.Count
            End If

            subAjustaValorBancoComboSimNao(cboCD_HOUVE_LIQUIDACAO, glfExecucao_Audesp.CD_HOUVE_LIQUIDACAO)
            ' Rebuilds the financial grid with one selected row per stored liquidation. The
            ' committed value is looked up from the commitment year, the managing unit and the CP
            ' commitment, and is also kept as the original committed value.
            glfDadosFinanceiros.DeleteAll()

            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.MoveFirst()
            Do Until glfExecucao_Audesp.ExecucaoAudesp_Financeiro.EOF

                glfDadosFinanceiros.Insert()
                glfDadosFinanceiros.FieldByName("inSelecao").AsInteger = 1
                glfDadosFinanceiros.FieldByName("PKID").AsInteger = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.PKID
                glfDadosFinanceiros.FieldByName("CDUG").AsInteger = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.CD_UNIDADE_GESTORA
                ' The contract's managing unit comes from the execution header, so every row gets
                ' the same value.
                glfDadosFinanceiros.FieldByName("CDUGContrato").AsInteger = glfExecucao_Audesp.CD_UNIDADE_GESTORA_CONTRATO

                glfDadosFinanceiros.FieldByName("dtAnoEmpenho").AsInteger = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.DT_ANO_EMPENHO
                glfDadosFinanceiros.FieldByName("dtMovimento").AsDate = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.DT_LIQUIDACAO
                glfDadosFinanceiros.FieldByName("nrEmpenho").AsInteger = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.NR_EMPENHO
                glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.NR_SEQ_LIQUIDACAO
                glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.VL_LIQUIDACAO
                glfDadosFinanceiros.FieldByName("DT_ANO_EMPENHOCP").AsInteger = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.DT_ANO_EMPENHOCP
                glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.NR_EMPENHOCP
                glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency = glfExecucao_Audesp.ExecucaoAudesp_Financeiro.VL_ESTORNO

                glfDadosFinanceiros.FieldByName("VL_EMPENHADO").AsCurrency = _
                    fugRetornaValorEmpenhadoCP(glfDadosFinanceiros.FieldByName("dtAnoEmpenho").AsInteger, _
                                               glfDadosFinanceiros.FieldByName("CDUG").AsInteger, _
                                               glfDadosFinanceiros.FieldByName("DT_ANO_EMPENHOCP").AsInteger, _
                                               glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString)

                glfDadosFinanceiros.FieldByName("VALOR_EMPENHO_ORIGINAL").AsCurrency = glfDadosFinanceiros.FieldByName("VL_EMPENHADO").AsCurrency
                glfExecucao_Audesp.ExecucaoAudesp_Financeiro.MoveNext()
            Loop

            Me.trgEmpenhos.Rows = glfDadosFinanceiros.Count
            Me.trgEmpenhos.Refresh(0)

            ' If the process fields fail to load, the date suggestions and the final enabling are
            ' skipped.
            If funCarregaCamposProcesso() = False Then
                Exit Sub
            End If

            ' With exactly one selected liquidation, a stored percentage of 0 is replaced by the
            ' calculated one. Blank delivery, receipt and measurement dates are all set to the
            ' earliest fiscal document date of that liquidation.
            If glfDadosFinanceiros.Count = 1 Then
                If glfDadosFinanceiros.LocateWhere("inSelecao=1", True) = True Then

                    If glfExecucao_Audesp.VL_MEDICAO_PERCENTUAL = 0 Then
                        mskVL_MEDICAO_PERCENTUAL.Text = CalculaPercentualMedicao()
                    End If

                    Dim dtDoctoFiscal As Date

                    ' The year passed in is the year of the liquidation movement date, not the
                    ' commitment year.
                    dtDoctoFiscal = fugRetornaMenorDataDoctoFiscaisLiquidacao(Year(glfDadosFinanceiros.FieldByName("dtMovimento").AsDate), _
                                                                              glfDadosFinanceiros.FieldByName("cdUG").AsInteger, _
                                                                              glfDadosFinanceiros.FieldByName("DT_ANO_EMPENHOCP").AsInteger, _
                                                                              glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString, _
                                                                              glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger)

                    ' If no fiscal document date is found, all three dates stay as they are.
                    If dtDoctoFiscal <> Empty6 Then
                        If Me.mskDT_ENTREGA.Text = vbNullString Then
                            mskDT_ENTREGA.Text = dtDoctoFiscal
                        End If

                        If Me.mskDT_RECEBIMENTO.Text = vbNullString Then
                            mskDT_RECEBIMENTO.Text = dtDoctoFiscal
                        End If

                        If Me.mskDT_MEDICAO.Text = vbNullString Then
                            mskDT_MEDICAO.Text = dtDoctoFiscal
                        End If
                    End If


                End If
            End If

            ' The contract is looked up only when both the instrument year and number are
            ' positive. Its supplier is stored in glfCD_FORNECEDOR.
            If glfExecucao_Audesp.DT_ANO_INSTRUMENTO_CONTRATUAL > 0 And glfExecucao_Audesp.NR_INSTRUMENTO_CONTRATUAL > 0 Then
                'Inicializa o contrato para armazenar na variável global o fornecedor/credor do contrato.

                If glfContrato.InicializaContainer(glfExecucao_Audesp.CD_UNIDADE_GESTORA_CONTRATO, glfExecucao_Audesp.DT_ANO_INSTRUMENTO_CONTRATUAL, glfExecucao_Audesp.NR_INSTRUMENTO_CONTRATUAL) Then
                    glfCD_FORNECEDOR = glfContrato.cdFornecedor
                End If

            End If


            ' For a commitment-based execution, the commitment's CP number is shown as the
            ' description of the adjustment field. A failed query is handled as an error through
            ' L1.
            If glfExecucao_Audesp.FK_CONTRATO = 0 Then

                Dim clsEmpenho As SULibrary.clsContainer

                clsEmpenho = New SULibrary.clsContainer

                If clsEmpenho.LoadFromSQL(funRetornaSQLEmpenho(tpConsulta.Validacao), Nothing, 0, False) = False Then
                    GoTo L1
                End If

                Me.mskNR_AJUSTE.Description = clsEmpenho.FieldByName("nrEmpenhoCP").AsString
                clsEmpenho = Nothing
            End If

            ' The adjustment key cannot be edited once a record is loaded.
            mskDT_ANO_AJUSTE.Enabled = False
            mskNR_AJUSTE.Enabled = False

            ' Deletion is offered only in Cadastro mode.
            sbbButtonBar.ButtonEnabled("Exclui") = (Me.glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro)

        Else
            ' No record was found. A positive number is reported as unregistered. A blank number
            ' with the adjustment year or number still missing just waits for input. Otherwise
            ' values are suggested for a new execution.
            If Val(Me.mskPKID.Text) > 0 Then
                Call supSMsgBox("Execução não cadastrada.", vbExclamation)
                Call supVoltaCampo(Me.mskPKID)
                Exit Sub
            ElseIf supCampoPreenchido(Me.mskDT_ANO_AJUSTE) = False OrElse supCampoPreenchido(Me.mskNR_AJUSTE) = False Then
                Exit Sub
            End If

            Call subSugereValores()

        End If

        ' Reached both after loading an existing record and after preparing a new one. From here
        ' on the form edits that one record until Limpa runs.
        Me.mskPKID.Enabled = False

        ocxTab.Enabled = True
        If glfPermiteGravacao = True Then
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

        ' Focus goes to the liquidation combo on tab 0 if it is enabled, otherwise to the
        ' commitments grid.
        If cboCD_HOUVE_LIQUIDACAO.Enabled = True Then
            Call supVoltaCampoComSSTab(ocxTab, cboCD_HOUVE_LIQUIDACAO, 0)
        ElseIf trgEmpenhos.Enabled = True Then
            Call supVoltaCampoComSSTab(ocxTab, trgEmpenhos, 0)
        End If

        Exit Sub

L1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub

    End Sub
#End Region


    ''' <summary>
    ''' A blank percentage becomes 0. A value above 100, such as 120, is rejected and focus returns
    ''' to the field. Exactly 100 is accepted.
    ''' </summary>
    Private Sub mskVL_MEDICAO_PERCENTUAL_Leave() Handles mskVL_MEDICAO_PERCENTUAL.Leave

        If supValidaCampo(Me.mskVL_MEDICAO_PERCENTUAL) = True Then
            Me.mskVL_MEDICAO_PERCENTUAL.Text = IIf(Me.mskVL_MEDICAO_PERCENTUAL.Text = vbNullString, 0, Me.mskVL_MEDICAO_PERCENTUAL.Text)
            If CType(Me.mskVL_MEDICAO_PERCENTUAL.Text, Decimal) > 100 Then
                supSMsgBox("Percentual executado não pode ser maior que 100.", vbExclamation)
                supVoltaCampo(Me.mskVL_MEDICAO_PERCENTUAL)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Pending messages are processed first so that ActiveControl6 is current. Both tags work as
    ''' one-shot flags: the clear-form tag lets the change through, and the cancel tag blocks it
    ''' once. Without a tag, the change is cancelled unless focus is on the tab strip or the button
    ''' bar.
    ''' </summary>
    Private Sub ocxTab_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles ocxTab.Changing
        DoEvents6()

        If ocxTab.Tag = "#LIMPA_FORM#" Then
            ocxTab.Tag = Nothing
        ElseIf ocxTab.Tag = "#CANCELAR_TAB_CHANGING#" Then
            ocxTab.Tag = Nothing
            Cancel = True
        ElseIf ActiveControl6 IsNot Me.ocxTab And ActiveControl6 IsNot Me.sbbButtonBar Then
            Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Moves focus to the first editable control of the newly selected tab. On tab 1 this happens
    ''' only after a record is loaded, meaning mskPKID is locked.
    ''' </summary>
    Private Sub ocxTab_Click(ByRef PreviousTab As Short) Handles ocxTab.Click

        Try
            If Me.ocxTab.Enabled = True Then
                Select Case ocxTab.Tab

                    Case 1
                        If (cboCD_SITUACAO.Enabled And Me.mskPKID.Enabled = False) Then
                            Call supVoltaCampo(Me.cboCD_SITUACAO)
                        End If

                    Case 2
                        If Me.cboFL_CRONOGRAMA_FISICOFINAN.Enabled Then
                            Call supVoltaCampo(Me.cboFL_CRONOGRAMA_FISICOFINAN)
                        End If

                    Case 3
                        If Me.cboCD_RECEBIMENTO_FORMA.Enabled Then
                            Call supVoltaCampo(Me.cboCD_RECEBIMENTO_FORMA)
                        End If

                    Case 4
                        If Me.cboFL_INEXECUCAO_EXISTE.Enabled Then
                            Call supVoltaCampo(cboFL_INEXECUCAO_EXISTE)
                        End If

                    Case 5
                        ' Tab 5 holds two groups of combos, and the visible group decides which
                        ' combo gets focus.
                        If cboFL_CORPOTEC_OBRARESPONSAVEIS.Visible Then
                            If cboFL_CORPOTEC_OBRARESPONSAVEIS.Enabled Then
                                Call supVoltaCampo(cboFL_CORPOTEC_OBRARESPONSAVEIS)
                            End If
                        ElseIf cboFL_CORPOTEC_OBJETOSERV.Enabled Then
                            Call supVoltaCampo(cboFL_CORPOTEC_OBJETOSERV)
                        End If

                    Case 6
                        If cboFL_MEDICAO_EXISTEMEDICAO.Enabled Then
                            Call supVoltaCampo(cboFL_MEDICAO_EXISTEMEDICAO)
                        End If

                    Case 0
                        If cboCD_HOUVE_LIQUIDACAO.Enabled Then
                            Call supVoltaCampo(cboCD_HOUVE_LIQUIDACAO)

                        End If
                End Select
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion is blocked when any remittance document refers to this execution, and the first
    ''' remittance found is named. After that come the permission, confirmation, record and
    ''' authorization checks, each of which can end silently. Then the delete runs in a transaction,
    ''' and the process view is refreshed only when a process key is set.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo L0
        Dim rstConsulta As DAORecordset
        Dim sql As String

        If glfExecucao_Audesp.EOF = False Then

            ' The execution key is appended to the query as a number.
            sql = vbNullString & _
                  "SELECT TOP 1 R.PKID, R.DS_REMESSA " & _
                  "  FROM AUDESP_REMESSAS_DOCUMENTOS RD" & _
                  " INNER JOIN AUDESP_REMESSAS R" & _
                  "    ON R.PKID = RD.FK_AUDESP_REMESSAS" & _
                  " WHERE RD.FK_EXECUCAO = " & glfExecucao_Audesp.PKID

            If supConsultaSQL(sql, 0, glbDataBaseODBC, rstConsulta) = False Then
                Exit Sub
            End If

            If rstConsulta.EOF = False Then
                supSMsgBox("A Execução não pode ser excluída pois foi utilizada na Geração:" & vbNewLine & rstConsulta.Item("PKID").Value & " - " & rstConsulta.Item("DS_REMESSA").Value & ".", vbExclamation)
                rstConsulta.Close()
                Exit Sub
            Else
                rstConsulta.Close()
            End If
        End If

        If supPermiteExclusao(Me, False, True) = False Then
            Exit Sub

        ElseIf supConfirmaExclusao() = False Then
            Exit Sub

        ElseIf glfExecucao_Audesp.EOF = True Then
            Exit Sub

        ElseIf supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) = False Then
            Exit Sub
        End If

        supBeginTrans()
        ' A failed delete is routed to L0, which rolls back the open transaction before showing
        ' the error.
        If glfExecucao_Audesp.Exclui = False Then
            GoTo L0
        End If
        supCommitTrans()

        If String.IsNullOrEmpty(glfKey) = False Then
            Call clsProcesso.AtualizaContainer()
            Call modAmbienteIntegrado.RoteiroAtualiza_Icone(glfKey, "Processo", True, True, enuTipoRoteiro.IntrumentoContratual)
        End If

        Call sbbButtonBar_Limpa()

        Exit Sub

' A rollback is attempted only while a transaction is open, so errors raised before supBeginTrans
' just show the message.
L0:
        If glbInTransacao = True Then
            supRollback()
        End If

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Saves after the permission, validation and authorization checks. If the typed percentage
    ''' differs from the calculated one, for example 50 typed against 40 calculated, the user is
    ''' asked whether to correct it. Yes returns to the field on tab 6, and No saves the typed
    ''' value.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try
            Dim blnInsercao As Boolean = False

            If supPermiteGravacao(Me, False, True) = True Then

                If funValidaCamposGravacao() = True Then

                    If supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) = False Then
                        Exit Sub
                    End If

                    Dim curPercentualMedicao As Double

                    curPercentualMedicao = CalculaPercentualMedicao()

                    ' A blank percentage counts as 0, so a calculated 0 against a blank field
                    ' raises no prompt.
                    If curPercentualMedicao <> IIf(Me.mskVL_MEDICAO_PERCENTUAL.Text = vbNullString, 0, Me.mskVL_MEDICAO_PERCENTUAL.Text) Then

                        If supFMsgBox("O Percentual informado (" & Format6(Me.mskVL_MEDICAO_PERCENTUAL.Text, "0.00", 0, 0) & ") está diferente do Percentual calculado (" & Format6(curPercentualMedicao, "0.00", 0, 0) & ") para essa liquidação nesta medição." & vbNewLine & "Deseja corrigir?", vbQuestion + vbYesNo, 0) = vbYes Then
                            Call supVoltaCampoComSSTab(ocxTab, Me.mskVL_MEDICAO_PERCENTUAL, 6)
                            Exit Sub
                        End If

                    End If


                    ' Form values must be copied into the container before the insert flag is read
                    ' and Grava is called.
                    Call subMoveDados_ExecucaoAudesp()

                    ' Read before saving: a key of 0 or less means a new record, whose assigned
                    ' number is reported afterwards.
                    blnInsercao = (glfExecucao_Audesp.PKID <= 0)

                    supBeginTrans()
                    If glfExecucao_Audesp.Grava = False Then
                        Exit Sub
                    End If
                    supCommitTrans()

                    ' The process container is refreshed only when the form was opened with
                    ' process loading enabled and a process key is set.
                    If glfInicializaProcesso = True Then
                        If String.IsNullOrEmpty(glfKey) = False Then
                            Call clsProcesso.AtualizaContainer()
                        End If
                    End If

                    If String.IsNullOrEmpty(glfKey) = False Then
                        Call modAmbienteIntegrado.RoteiroAtualiza_Icone(glfKey, "Processo", True, True, enuTipoRoteiro.IntrumentoContratual)
                    End If

                    If blnInsercao Then
                        supSMsgBox("Execução gravada com sucesso. " & vbNewLine & _
                               "Número: " & glfExecucao_Audesp.PKID & ".", _
                               vbInformation)
                    End If

                    ' In Alteração mode the saved number is written back, so that Limpa reloads
                    ' this same record through subInicializaExecucao.
                    If glfTipoTela = enuTipoTelaExecucaoAudesp.Alteracao Then
                        Me.mskPKID.Text = glfExecucao_Audesp.PKID
                    End If

                    Call sbbButtonBar_Limpa()

                End If

            End If

        Catch ex As Exception

            ' An error after supBeginTrans rolls the save back before the message is shown.
            If glbInTransacao = True Then
                supRollback()
            End If

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the buttons and clears the fields. In Cadastro mode it loads defaults, focuses the
    ''' adjustment year and resets the liquidation year. In other modes it reloads the execution
    ''' whose number is still in mskPKID.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Limpa") = True

            Call subLimpaCampos()

            If glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro Then
                Call subCamposDefault()
                Call supVoltaCampo(Me.mskDT_ANO_AJUSTE)

                glfAnoLiquidacaoPagamento = 0
            Else
                Call subInicializaExecucao()
            End If

            ' Saving is allowed again after every clear, whatever the previous record permitted.
            glfPermiteGravacao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
End Class

' Copies the execution screen's controls into glfExecucao_Audesp, along with its financial and
' responsible child collections. It also clears the screen, runs an integrant lookup, validates
' some combos when focus leaves them, and loads or suggests liquidations. The liquidation combo's
' leave handler fills the shared container glfDadosFinanceiros, sometimes asking the user for
' another year, which it keeps in glfAnoLiquidacaoPagamento. The user then ticks rows through the
' inSelecao field. When the data is moved, the header is copied first. Next, those ticked or
' unticked rows become inserts or removals in the financial collection, and finally the two
' responsible containers replace their stored responsibles.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.frmCadastroFilhoDetalheService
Imports SULibrary.enuconstTipoCampo
Imports [AS].Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Builds the header from the controls, then the children. Any exception is caught and only
    ''' shown in a message box, so execution continues after the call as if nothing happened.
    ''' </summary>
    Private Sub subMoveDados_ExecucaoAudesp()
        Try

            'INCLUIR VALORES GRÁFICO -> CLASSE
            With glfExecucao_Audesp
                .CD_TP_AJUSTE = cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex)
                .FK_PROCESSOLICITATORIO = glfProcesso.PKID
                .CD_UNIDADE_GESTORA = glfProcesso.cdUnidadeGestora
                .FK_CONTRATO = glfFK_CONTRATO

                ' Only a pedido de empenho adjustment carries an empenho year and number; every
                ' other adjustment type stores 0 in both.
                Select Case cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex)
                    Case enuTipoAjuste.TP_AJUSTE_PEDIDO_EMPENHO
                        .DT_ANO_EMPENHO = Val(mskDT_ANO_AJUSTE.Text)
                        ' A blank number becomes 0; otherwise the text is converted implicitly
                        ' when assigned.
                        .NR_EMPENHO = If(mskNR_AJUSTE.Text = "", 0, mskNR_AJUSTE.Text)

                    Case Else
                        .DT_ANO_EMPENHO = 0
                        .NR_EMPENHO = 0

                End Select

                ' With no situation selected, CD_SITUACAO keeps whatever value the object already
                ' held.
                If Me.cboCD_SITUACAO.ListIndex > -1 Then
                    .CD_SITUACAO = cboCD_SITUACAO.ItemData(cboCD_SITUACAO.ListIndex)
                End If
                If mskDT_ENTREGA.Text.Trim <> "" Then
                    .DT_ENTREGA = CDate(mskDT_ENTREGA.Text)
                Else
                    ' A blank delivery date is stored as 12/30/1899, the date that corresponds to
                    ' zero in VB-style date values.
                    .DT_ENTREGA = #12/30/1899#
                End If

                ' Supply type and the import flag are written only for processes that are not
                ' construction or engineering work; for those, the fields keep their previous
                ' values.
                If Not (clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra)) Then

                    If cboCD_TIPO_FORNECIMENTO.ListIndex > -1 Then
                        .CD_TIPO_FORNECIMENTO = cboCD_TIPO_FORNECIMENTO.ItemData(cboCD_TIPO_FORNECIMENTO.ListIndex)
                    End If
                    .FL_DECORRENTE_IMPORTACAO = funRetonaValorComboSimNao(cboFL_DECORRENTE_IMPORTACAO)

                End If

                ' Unlike the delivery date, a blank receiving date leaves the existing value
                ' untouched instead of writing the zero date.
                If mskDT_RECEBIMENTO.Text.Trim <> "" Then
                    .DT_RECEBIMENTO = CDate(mskDT_RECEBIMENTO.Text)
                End If

                If cboCD_RECEBIMENTO_FORMA.ListIndex > -1 Then
                    .CD_RECEBIMENTO_FORMA = cboCD_RECEBIMENTO_FORMA.ItemData(cboCD_RECEBIMENTO_FORMA.ListIndex)
                End If

                .FL_CRONOGRAMA_FISICOFINAN = funRetonaValorComboSimNao(cboFL_CRONOGRAMA_FISICOFINAN)
                .DS_CRONOGRAMA_MOTIVO = mskDS_CRONOGRAMA_MOTIVO.Text
                .FL_CRONOGRAMA_MOTIVO_ACEITO = funRetonaValorComboSimNao(cboFL_CRONOGRAMA_MOTIVO_ACEITO)
                .FL_CRONOGRAMA_OBRA_PARALISADA = funRetonaValorComboSimNao(cboFL_CRONOGRAMA_OBRA_PARALISADA)
                .DS_CRONOGRAMA_MOTIVO_PARALISADA = mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Text
                .FL_RECEBIMENTO_TERMO = funRetonaValorComboSimNao(cboFL_RECEBIMENTO_TERMO)
                .FL_RECEBIMENTO_EXISTE_VISTORIA = funRetonaValorComboSimNao(cboFL_RECEBIMENTO_EXISTE_VISTORIA)
                .FL_INEXECUCAO_EXISTE = funRetonaValorComboSimNao(cboFL_INEXECUCAO_EXISTE)
                .DATA_ABERTURA_PROCEDIMENTO_ADM = fugRetornaValorCampoData(mskDATA_ABERTURA_PROCEDIMENTO_ADM)
                .DS_INEXECUCAO_MOTIVO = mskDS_INEXECUCAO_MOTIVO.Text
                .FL_INEXECUCAO_SANSOES = funRetonaValorComboSimNao(cboFL_INEXECUCAO_SANSOES)
                .FL_CORPOTEC_OBJETOSERV = funRetonaValorComboSimNao(cboFL_CORPOTEC_OBJETOSERV)
                .FL_CORPOTEC_CONTRATADA = funRetonaValorComboSimNao(cboFL_CORPOTEC_CONTRATADA)
                .FL_CORPOTEC_CESSAOMO = funRetonaValorComboSimNao(cboFL_CORPOTEC_CESSAOMO)
                .FL_CORPOTEC_CONTROLESERV = funRetonaValorComboSimNao(cboFL_CORPOTEC_CONTROLESERV)
                .FL_CORPOTEC_OBRARESPONSAVEIS = funRetonaValorComboSimNao(cboFL_CORPOTEC_OBRARESPONSAVEIS)
                .FL_CORPOTEC_OBRAPREPOSTO = funRetonaValorComboSimNao(cboFL_CORPOTEC_OBRAPREPOSTO)
                .FL_CORPOTEC_OBRACREA = funRetonaValorComboSimNao(cboFL_CORPOTEC_OBRACREA)

                .FL_MEDICAO_EXISTEMEDICAO = funRetonaValorComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO)
                ' Measurement details are copied unless the combo text is "Não". In that case
                ' NR_MEDICAO, DT_MEDICAO, the suppression flag and the percentage keep their
                ' earlier values.
                If cboFL_MEDICAO_EXISTEMEDICAO.List(cboFL_MEDICAO_EXISTEMEDICAO.ListIndex) <> "Não" Then

                    .NR_MEDICAO = mskNR_MEDICAO.Text
                    If mskDT_MEDICAO.Text <> "" Then
                        .DT_MEDICAO = CDate(mskDT_MEDICAO.Text)
                    Else
                        .DT_MEDICAO = #12/30/1899#
                    End If
                    .FL_MEDICAO_SUPRESSAOOBRA = funRetonaValorComboSimNao(cboFL_MEDICAO_SUPRESSAOOBRA)
                    ' A blank percentage is stored as 0, matching the empenho number handling
                    ' above.
                    .VL_MEDICAO_PERCENTUAL = If(mskVL_MEDICAO_PERCENTUAL.Text = "", 0, mskVL_MEDICAO_PERCENTUAL.Text)

                End If

                .CD_HOUVE_LIQUIDACAO = funRetonaValorComboSimNao(cboCD_HOUVE_LIQUIDACAO)

            End With

            ' The header is filled before the children, so the responsible rows below read
            ' glfExecucao_Audesp.PKID as it stands after this block.
            subMoveDados_ExecucaoAudesp_Financeiro()
            ' The same routine runs twice: once for the receiving representatives and once for the
            ' measurement representatives, each from its own container.
            subMoveDados_ExecucaoAudesp_Responsavel(glfRepresentanteRecebimento)
            subMoveDados_ExecucaoAudesp_Responsavel(glfRepresentanteMedicao)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the inSelecao ticks in glfDadosFinanceiros into child changes. A snapshot is taken
    ''' first because filtering and reloading alter the shared container. Example: saved row PKID 5
    ''' ticked, saved row PKID 7 unticked, new row PKID 0 ticked. The new row is inserted, PKID 7 is
    ''' removed, and PKID 5 is left as it is.
    ''' </summary>
    Private Sub subMoveDados_ExecucaoAudesp_Financeiro()
        Dim mobjDadosFinanceiros As New clsContainer

        ' The snapshot is the source for the reload that restores the container after the insert
        ' pass.
        mobjDadosFinanceiros.LoadFromContainer(glfDadosFinanceiros)

        'INSERE OS DADOS FINANCEIROS SELECIONADOS
        glfDadosFinanceiros.FilterApplyWhere("inSelecao = 1 AND PKID <= 0")
        ' The filter leaves only ticked rows that have no saved key (PKID zero or negative). Each
        ' one becomes a new financial child with its fields copied across.
        glfDadosFinanceiros.MoveFirst()
        Do Until glfDadosFinanceiros.EOF
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.Insert()
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.CD_UNIDADE_GESTORA = glfDadosFinanceiros.FieldByName("CDUG").AsInteger
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.DT_ANO_EMPENHO = glfDadosFinanceiros.FieldByName("dtAnoEmpenho").AsInteger
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.DT_LIQUIDACAO = glfDadosFinanceiros.FieldByName("dtMovimento").AsDate
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.NR_EMPENHO = glfDadosFinanceiros.FieldByName("nrEmpenho").AsInteger
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.NR_SEQ_LIQUIDACAO = glfDadosFinanceiros.FieldByName("nrSequencia").AsInteger
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.VL_LIQUIDACAO = glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.DT_ANO_EMPENHOCP = glfDadosFinanceiros.FieldByName("DT_ANO_EMPENHOCP").AsInteger
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.NR_EMPENHOCP = glfDadosFinanceiros.FieldByName("NR_EMPENHOCP").AsString
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.VL_ESTORNO = glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency
            glfDadosFinanceiros.MoveNext()
        Loop

        'DESFAZ AS ALTERAÇÕES DO GRAFICO
        glfDadosFinanceiros.LoadFromContainer(mobjDadosFinanceiros, "inSelecao = 0 AND PKID > 0")

        'EXCLUI OS DADOS FINANCEIROS DESMARCADOS
        glfDadosFinanceiros.MoveFirst()
        ' After the reload the container holds only saved rows that the user unticked. Each is
        ' removed from the child collection by its PKID.
        Do Until glfDadosFinanceiros.EOF
            glfExecucao_Audesp.ExecucaoAudesp_Financeiro.Remove(glfDadosFinanceiros.FieldByName("PKID").AsInteger)
            glfDadosFinanceiros.MoveNext()
        Loop

    End Sub

    ''' <summary>
    ''' Replaces the responsibles of one kind with the rows of parDados. An empty container skips
    ''' both the delete and the inserts, so existing responsibles of that kind stay.
    ''' </summary>
    Private Sub subMoveDados_ExecucaoAudesp_Responsavel(parDados As clsContainer)

        'INSERE AS RESPONSÁVEIS
        If parDados.EOF = False Then

            ' The delete is keyed on the first row's IDRESPONSAVEL, so it clears the stored
            ' responsibles of that kind once before the loop re-inserts every row of the
            ' container.
            parDados.MoveFirst()

            'DELETA antes de incluir
            glfExecucao_Audesp.ExecucaoAudesp_Responsavel.DeleteResponsaveis(parDados.FieldByName("IDRESPONSAVEL").AsInteger)

            Do Until parDados.EOF
                glfExecucao_Audesp.ExecucaoAudesp_Responsavel.Insert()
                glfExecucao_Audesp.ExecucaoAudesp_Responsavel.CD_RESPONSAVEL = parDados.FieldByName("CD_RESPONSAVEL").AsInteger
                glfExecucao_Audesp.ExecucaoAudesp_Responsavel.IDRESPONSAVEL = parDados.FieldByName("IDRESPONSAVEL").AsInteger
                glfExecucao_Audesp.ExecucaoAudesp_Responsavel.IDRESPONSAVELTI = parDados.FieldByName("IDRESPONSAVELTI").AsInteger
                ' Each inserted responsible is tied to the header's current PKID.
                glfExecucao_Audesp.ExecucaoAudesp_Responsavel.FK_EXECUCAOAUDESP = glfExecucao_Audesp.PKID
                parDados.MoveNext()
            Loop

        End If
        'fim inserção de responsáveis

    End Sub

    ''' <summary>
    ''' Sets the global lookup parameters, opens the generic browse screen over INTEGRANTE and
    ''' returns the chosen CDINTEGRANTE. It returns 0 when nothing is chosen or when an error is
    ''' caught and shown.
    ''' </summary>
    Private Function funPesquisaResponsavel() As Integer

        Dim objRetorno As Integer

        Try
            glbTituloConsulta = "Consulta Integrante"
            glbNomeTabela = "INTEGRANTE"
            glbCampo = "cdIntegrante @nmIntegrante "
            ' Column titles and widths are bracketed lists that run parallel to each other, here
            ' two columns sized 06 and 50.
            glbNomeColunas = "[Código] [Nome]"
            glbTamanhoColunas = "[06] [50]"
            glbRetorno = "CDINTEGRANTE"
            glbSQL = "SELECT CDINTEGRANTE, NMINTEGRANTE FROM INTEGRANTE"

            glbConnect = glbDataBaseODBC.Connect

            objRetorno = 0

            ' The lookup screen's width is set to 9000 only when the temporary property
            ' "ConsultaBancoDados" is null.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 9000
            End If

            'Chama a Tela do browse para seleção.                     
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            'Fim da rotina de pesquisa

            'Executada quaudo o usuario sair da tela de consulta sem pressionar <ESCAPE>.
            If glbItemSelect <> "" Then

                objRetorno = supRetiraRetorno()
                ' Resetting the shared selection keeps a later lookup from reading this pick again
                ' as if the user had chosen it.
                glbItemSelect = Null6

                'Joga o Foco para o campo da consulta,
                'onde oo RETURN no SendKey precisar pressionar o <TAB>.
                SendKeys("{TAB}")

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

        Return objRetorno

    End Function

    ''' <summary>
    ''' Resets every detail control and the financial grid. The adjustment year, number and key,
    ''' plus the supplier and contract globals, are cleared only in Cadastro mode; other modes keep
    ''' the same adjustment.
    ''' </summary>
    Private Sub subLimpaCampos()

        Try

            If glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro Then
                mskDT_ANO_AJUSTE.Clear()
                mskNR_AJUSTE.Clear()
                mskPKID.Clear()
            End If

            cboCD_SITUACAO.ListIndex = -1
            mskDT_ENTREGA.Clear()
            cboCD_TIPO_FORNECIMENTO.ListIndex = -1
            cboFL_DECORRENTE_IMPORTACAO.ListIndex = -1
            cboFL_CRONOGRAMA_FISICOFINAN.ListIndex = -1
            mskDS_CRONOGRAMA_MOTIVO.Clear()
            cboFL_CRONOGRAMA_MOTIVO_ACEITO.ListIndex = -1
            cboFL_CRONOGRAMA_OBRA_PARALISADA.ListIndex = -1
            mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Clear()
            cboCD_RECEBIMENTO_FORMA.ListIndex = -1
            mskDT_RECEBIMENTO.Clear()
            cboFL_RECEBIMENTO_TERMO.ListIndex = -1
            cboFL_RECEBIMENTO_EXISTE_VISTORIA.ListIndex = -1
            trgResponsavelRecebimento.Clear()
            cboFL_INEXECUCAO_EXISTE.ListIndex = -1
            mskDATA_ABERTURA_PROCEDIMENTO_ADM.Clear()
            mskDS_INEXECUCAO_MOTIVO.Clear()
            cboFL_INEXECUCAO_SANSOES.ListIndex = -1
            cboFL_CORPOTEC_OBRARESPONSAVEIS.ListIndex = -1
            cboFL_CORPOTEC_OBRAPREPOSTO.ListIndex = -1
            cboFL_CORPOTEC_OBRACREA.ListIndex = -1
            cboFL_CORPOTEC_OBJETOSERV.ListIndex = -1
            cboFL_CORPOTEC_CONTRATADA.ListIndex = -1
            cboFL_CORPOTEC_CESSAOMO.ListIndex = -1
            cboFL_CORPOTEC_CONTROLESERV.ListIndex = -1
            cboFL_MEDICAO_EXISTEMEDICAO.ListIndex = -1
            mskNR_MEDICAO.Clear()
            mskDT_MEDICAO.Clear()
            mskVL_MEDICAO_PERCENTUAL.Clear()
            cboFL_MEDICAO_SUPRESSAOOBRA.ListIndex = -1
            trgResponsavelMedicao.Clear()
            ' The liquidation label and combo are enabled again as well as cleared.
            lblCD_HOUVE_LIQUIDACAO.Enabled = True
            cboCD_HOUVE_LIQUIDACAO.ListIndex = -1
            cboCD_HOUVE_LIQUIDACAO.Enabled = True
            trgEmpenhos.Clear()

            ' The tag is set before switching to the first tab, so the marker is already in place
            ' when the tab changes.
            Me.ocxTab.Tag = "#LIMPA_FORM#"
            ocxTab.Tab = 0

            If glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro Then
                glfCD_FORNECEDOR = 0
                glfFK_CONTRATO = 0
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    Private Sub cboCD_RECEBIMENTO_FORMA_Leave() Handles cboCD_RECEBIMENTO_FORMA.Leave
        supValidaCampo(cboCD_RECEBIMENTO_FORMA)

    End Sub

    Private Sub cboCD_SITUACAO_Leave() Handles cboCD_SITUACAO.Leave
        If supValidaCampo(cboCD_SITUACAO) = True Then
            ' Runs only when validation succeeds and passes tab index 1 along with the combo.
            supCampoPreenchidoTab(cboCD_SITUACAO, ocxTab, 1)
        End If

    End Sub

    Private Sub cboCD_TIPO_FORNECIMENTO_Leave() Handles cboCD_TIPO_FORNECIMENTO.Leave

        ' The supply type is validated only when the general parameter inEnviaArquivoFacultativo
        ' is on.
        If glbParametrosGerais.RetornaValorParametro("inEnviaArquivoFacultativo") Then
            supValidaCampo(cboCD_TIPO_FORNECIMENTO)
        End If

    End Sub

    ''' <summary>
    ''' Reacts to the liquidation answer. A value with ItemData 1 loads liquidations into the grid,
    ''' offering to search another year when none are found. Any other value disables the grid and
    ''' unticks every row.
    ''' </summary>
    Private Sub cboCD_HOUVE_LIQUIDACAO_Leave() Handles cboCD_HOUVE_LIQUIDACAO.Leave

        Dim blnLacoWhile As Boolean
        Dim strAno As String = ""

        Try

            ' Nothing is done when validation fails or the combo has no selection.
            If supValidaCampo(cboCD_HOUVE_LIQUIDACAO) = False Then Exit Sub
            If cboCD_HOUVE_LIQUIDACAO.ListIndex = -1 Then Exit Sub

            ' While measurement is not "Sim", any choice other than list index 1 is refused: the
            ' combo is put back at index 1 and focus returns to it.
            If cboFL_MEDICAO_EXISTEMEDICAO.List(cboFL_MEDICAO_EXISTEMEDICAO.ListIndex) <> "Sim" And Not cboCD_HOUVE_LIQUIDACAO.ListIndex = 1 Then
                supSMsgBox("Não é possível informar os Dados Financeiros pois não houve Conferência/Medição.", vbInformation)
                cboCD_HOUVE_LIQUIDACAO.ListIndex = 1

                supVoltaCampoComSSTab(ocxTab, cboCD_HOUVE_LIQUIDACAO)
                Exit Sub

            Else

                If cboCD_HOUVE_LIQUIDACAO.ItemData(Me.cboCD_HOUVE_LIQUIDACAO.ListIndex) = 1 Then

                    trgEmpenhos.Enabled = True

                    ' The loop repeats the load after the user supplies a new year and ends once
                    ' rows exist. It also ends through the early exits when the user declines or
                    ' leaves the year blank.
                    blnLacoWhile = True
                    Do While blnLacoWhile = True

                        blnLacoWhile = False
                        ' Cadastro mode reloads on every pass; other modes reload only when the
                        ' container is empty, keeping rows already loaded.
                        If glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro Or glfDadosFinanceiros.Count <= 0 Then
                            'Carrega as liquidações
                            subCarregaLiquidacoes()
                        End If

                        If glfDadosFinanceiros.Count <= 0 Then

                            If supFMsgBox("Não foi localizado liquidações para o" & vbNewLine & _
                                                 "Processo " & CStr(glfProcesso.NrProcesso) & "/" & _
                                                 CStr(glfProcesso.DtAnoProcesso) & " e " & _
                                                 If(cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = enuTipoAjuste.TP_AJUSTE_PEDIDO_EMPENHO, _
                                                 "Pedido Empenho ", "Contrato ") & Me.mskNR_AJUSTE.Text & "/" & Me.mskDT_ANO_AJUSTE.Text & _
                                                 " informado" & vbNewLine & _
                                                 "ou as mesmas já estão sendo utilizadas." & vbNewLine & vbNewLine & _
                                                 "Deseja informar outro exercício para pesquisar as liquidações no CP?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then

                                ' Declining sets the combo to the entry for value 2, disables the
                                ' grid and sends focus back, so the screen leaves liquidation off.
                                fugSelecionaValorComboBox(cboCD_HOUVE_LIQUIDACAO, 2)
                                trgEmpenhos.Enabled = False
                                'Foi adicionado uma Tag para setar o campo na hora de entrar no formulário.
                                Me.ocxTab.Tag = "#CANCELAR_TAB_CHANGING#"
                                supVoltaCampoComSSTab(ocxTab, cboCD_HOUVE_LIQUIDACAO)
                                Exit Sub

                            Else

                                strAno = 0
                                glfAnoLiquidacaoPagamento = 0
                                ' Keeps asking until the year is non-zero and has at least four
                                ' digits. Example: "99" gives Val 99 of length 2 and asks again. A
                                ' year after the current one is reset to 0 and asked again, and so
                                ' is one that fugValidaAno rejects.
                                Do While IsZero(glfAnoLiquidacaoPagamento) = True Or Len6(Trim(CStr(glfAnoLiquidacaoPagamento))) <= 3

                                    strAno = Trim(InputBox6("Informe o exercício de pesquisa no CP.", "Atenção"))

                                    ' A blank answer cancels the same way as declining the
                                    ' question.
                                    If Trim(strAno) = vbNullString Then

                                        glfAnoLiquidacaoPagamento = 0
                                        fugSelecionaValorComboBox(cboCD_HOUVE_LIQUIDACAO, 2)
                                        trgEmpenhos.Enabled = False
                                        'Foi adicionado uma Tag para setar o campo na hora de entrar no formulário.
                                        Me.ocxTab.Tag = "#CANCELAR_TAB_CHANGING#"
                                        supVoltaCampoComSSTab(ocxTab, cboCD_HOUVE_LIQUIDACAO)
                                        Exit Sub

                                    Else

                                        ' Val turns non-numeric text into 0, which keeps the loop
                                        ' asking.
                                        glfAnoLiquidacaoPagamento = Val(strAno)

                                        If glfAnoLiquidacaoPagamento > Year(Now) Then
                                            supSMsgBox("O ano não pode ser maior que " & CStr(Year(Now)) & ".", vbExclamation)
                                            glfAnoLiquidacaoPagamento = 0

                                        ElseIf Not fugValidaAno(glfAnoLiquidacaoPagamento) Then
                                            'ANO INFORMADO FORA DO INTERVALO DE EXERCÍCIOS.
                                            glfAnoLiquidacaoPagamento = 0

                                        End If

                                    End If
                                Loop
                            End If

                            'Carregando as liquidações novamente
                            blnLacoWhile = True

                        End If
                    Loop

                    ' In Cadastro mode the search year is reset once the rows are in; other modes
                    ' keep it.
                    If glfTipoTela = enuTipoTelaExecucaoAudesp.Cadastro Then
                        glfAnoLiquidacaoPagamento = 0
                    End If

                    ' The grid's row count mirrors the container, and the ticks the user makes
                    ' there are the inSelecao flags read when the data is moved.
                    trgEmpenhos.Rows = glfDadosFinanceiros.Count
                    trgEmpenhos.Refresh()
                Else
                    ' With every row unticked, the later move inserts no new financial rows and
                    ' removes every saved one.
                    trgEmpenhos.Enabled = False

                    glfDadosFinanceiros.MoveFirst()
                    Do While glfDadosFinanceiros.EOF = False
                        glfDadosFinanceiros.FieldByName("inSelecao").AsInteger = 0
                        glfDadosFinanceiros.MoveNext()
                    Loop

                    trgEmpenhos.Rows = 0
                    trgEmpenhos.Refresh()

                End If

            End If

            ' seta inicial em qualquer situação no 1o registro
            glfDadosFinanceiros.MoveFirst()
            ' Points the grid at the container's first record whichever branch ran.
            trgEmpenhos.RowIndex = glfDadosFinanceiros.Index

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Fills default answers for a new execution. A single liquidation that arrives already ticked
    ''' is shown and marks liquidation as "S". When there are zero or several liquidations, the
    ''' container is emptied, so nothing is preselected.
    ''' </summary>
    Private Sub subSugereValores()
        Try

            subCarregaLiquidacoes()
            If glfDadosFinanceiros.Count = 1 Then

                glfDadosFinanceiros.MoveFirst()
                If glfDadosFinanceiros.FieldByName("inSelecao").AsInteger = 1 Then
                    trgEmpenhos.Rows = glfDadosFinanceiros.Count
                    subAjustaValorBancoComboSimNao(cboCD_HOUVE_LIQUIDACAO, "S")
                End If

            Else
                glfDadosFinanceiros.DeleteAll()
            End If

            ' The import flag follows whether the adjustment has a product with IPI: "S" if so,
            ' otherwise "N".
            subAjustaValorBancoComboSimNao(cboFL_DECORRENTE_IMPORTACAO, If(funAjustePossuiProdutoIncideIPI(), "S", "N"))
            ' Processes that are not construction or engineering work get "A" for the halted-work
            ' combo.
            If Not (clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra)) Then
                subAjustaValorBancoComboSimNao(cboFL_CRONOGRAMA_OBRA_PARALISADA, "A")
            End If

            ' Purchases default the object-service answer to "N" and services to "S"; other
            ' process types leave it unset.
            If clsFinalidadeProcessoService.EhCompra(glfProcesso.tpCompra) Then
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBJETOSERV, "N")
            ElseIf clsFinalidadeProcessoService.EhServico(glfProcesso.tpCompra) Then
                subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBJETOSERV, "S")
            End If

            ' Measurement is assumed to exist, and the next measurement number is proposed before
            ' the remaining execution fields are suggested.
            subAjustaValorBancoComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO, "S")
            mskNR_MEDICAO.Text = funRetornaProximoNumeroMedicao()

            Call funSugestionaCamposExecucao()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

End Class

' Runs the Audesp adjustment screen for the row chosen in trgAjustes. On a row change it moves
' glfAjusteAudesp to that row and shows the frame and tabs for its CD_TP_AJUSTE (1, 2 or 3). It
' then starts the matching related object (glfContrato, glfTermoAditivo or glfPedidoEmpenho),
' loads the controls from them, and may pre-fill empty commitment fields from an earlier
' adjustment. subMoveCamposAjustesAudesp copies the controls back into glfAjusteAudesp, so the
' load must run before it. The licence grid has no data of its own: each of its handlers sets
' AjusteAudesp_Licenca.Index from the grid row and reads or writes that record. The handlers share
' HouveAlteracao, glfUltimaLinha and glfExecutarRowChangeTrgAjustes.
Imports System.ComponentModel
Imports [AS].Comum.modXLIB
Imports [AS].Comum.modXLIB.fraXLIBContrato
Imports SULibrary.modSULIB
Imports SUControls.SUForm
Imports System.Runtime.Serialization.Json
Imports Newtonsoft.Json
Imports VBLibrary
Imports LC.Resources
Imports VBLibrary.ConversorCodigoVB


Partial Public Class frmAjustesAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Shows the adjustment at the new grid row, or sends the grid back to the last accepted row if
    ''' the user keeps unsaved edits.
    ''' </summary>
    Private Sub trgAjustes_RowChange() Handles trgAjustes.RowChange

        Try
            ' A False flag means this event came from the handler itself putting RowIndex back
            ' after the user refused to leave. That one event is skipped and the flag is set
            ' again, so the next real row change is handled.
            If Not glfExecutarRowChangeTrgAjustes Then
                glfExecutarRowChangeTrgAjustes = True
                Exit Sub
            End If

            If HouveAlteracao Then
                ' Answering No restores glfUltimaLinha and clears the flag first, so the RowChange
                ' caused by that assignment does nothing. Answering Yes drops the edits by
                ' clearing HouveAlteracao.
                If supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar a alteração?", vbYesNo + vbQuestion, 0) = vbNo Then
                    glfExecutarRowChangeTrgAjustes = False
                    trgAjustes.RowIndex = glfUltimaLinha
                    Exit Sub
                Else
                    HouveAlteracao = False
                End If
            End If

            ' Both code fields are locked again on every row change, whatever their state was for
            ' the previous row.
            mskCodigoAjuste.Enabled = False
            mskCodigoAjuste.Locked = True
            mskCodigoTermoAditivo.Enabled = False
            mskCodigoTermoAditivo.Locked = True

            ' Row 0 counts as no selection. If the grid has rows it jumps to row 1; if it is
            ' empty, the handler exits and the controls keep what they showed before.
            If trgAjustes.RowIndex = 0 Then
                If trgAjustes.Rows > 0 Then
                    trgAjustes.RowIndex = 1
                Else
                    Exit Sub
                End If
            End If

            ' A grid row past the collection count (for example a blank new row) has no record
            ' behind it, so nothing is loaded.
            If trgAjustes.RowIndex > glfAjusteAudesp.Count() Then Exit Sub

            ' The collection index and the grid row both start at 1, so the row number selects the
            ' record directly.
            glfAjusteAudesp.Index = trgAjustes.RowIndex

            tabPrincipal.Tab = 0

            ' The amendment code field and its button are hidden by default; only type 2 shows
            ' them again.
            mskCodigoTermoAditivo.Visible = False
            fbnCodigoTermoAditivo.Visible = mskCodigoTermoAditivo.Visible

            ' Type 1 shows the contract frame, 2 the amendment frame, 3 the commitment frame. Any
            ' other value changes no frame and starts no related object, but the common fields
            ' below still load.
            Select Case glfAjusteAudesp.CD_TP_AJUSTE
                Case 1
                    fraContrato.Visible = True

                    fraContrato.BringToFront()
                    fraTermoAditivo.Visible = False
                    fraNotaEmpenho.Visible = False
                    ' The service-order date and tab 3 appear only when the purchase type counts
                    ' as construction or engineering.
                    mskContratodtOrdemServico.Visible = clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra)
                    subExibeOcultaAba(1, True)
                    subExibeOcultaAba(2, True)
                    subExibeOcultaAba(3, clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra))

                    ' Loads the contract by unit, year and number. subCarregaCamposAjustesAudesp
                    ' reads glfContrato afterwards, so this must run first.
                    glfContrato.InicializaContainer(glfAjusteAudesp.CD_UNIDADE_GESTORA, glfAjusteAudesp.DT_ANO_INSTRUMENTO_CONTRATUAL, glfAjusteAudesp.NR_INSTRUMENTO_CONTRATUAL)

                Case 2
                    mskCodigoTermoAditivo.Visible = True
                    fbnCodigoTermoAditivo.Visible = mskCodigoTermoAditivo.Visible
                    fraTermoAditivo.Visible = True
                    ' The amendment frame is placed where the contract frame sits, so all three
                    ' frames share one spot and only the visible one is brought to the front.
                    fraTermoAditivo.Left = fraContrato.Left
                    fraTermoAditivo.Top = fraContrato.Top
                    fraTermoAditivo.BringToFront()
                    fraContrato.Visible = False
                    fraNotaEmpenho.Visible = False

                    subExibeOcultaAba(1, True)
                    subExibeOcultaAba(2, True)
                    subExibeOcultaAba(3, False)

                    ' The argument order here is year, number, unit, amendment number, which is
                    ' not the order used for the contract container.
                    glfTermoAditivo.Inicializa(glfAjusteAudesp.DT_ANO_INSTRUMENTO_CONTRATUAL, glfAjusteAudesp.NR_INSTRUMENTO_CONTRATUAL,
                                               glfAjusteAudesp.CD_UNIDADE_GESTORA, glfAjusteAudesp.NR_TERMO_ADITIVO)
                Case 3
                    fraNotaEmpenho.Visible = True
                    fraNotaEmpenho.Left = fraContrato.Left
                    fraNotaEmpenho.Top = fraContrato.Top
                    fraNotaEmpenho.BringToFront()
                    fraContrato.Visible = False
                    fraTermoAditivo.Visible = False
                    mskNotaEmpenhodtOrdemServico.Visible = clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra)
                    ' A commitment adjustment hides tabs 1 and 2; tab 3 still follows the purchase
                    ' type.
                    subExibeOcultaAba(1, False)
                    subExibeOcultaAba(2, False)
                    subExibeOcultaAba(3, clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra))
                    glfPedidoEmpenho.Inicializa(glfAjusteAudesp.DT_ANO_EMPENHO, glfAjusteAudesp.NR_EMPENHO)
            End Select

            ' The code fields and buttons are brought to the front after the frames, so the frame
            ' just shown does not cover them.
            mskCodigoAjuste.BringToFront()
            mskCodigoTermoAditivo.BringToFront()
            fbnCodigoAjuste.BringToFront()
            fbnCodigoTermoAditivo.BringToFront()

            tabPrincipal.Enabled = True

            subCarregaCamposAjustesAudesp()

            ' The accepted row is saved for the rollback above. Suggestions run last, so they see
            ' the fields just loaded and only fill those left empty.
            glfUltimaLinha = trgAjustes.RowIndex
            glfExecutarRowChangeTrgAjustes = True
            SugereCamposAjustes()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ' The flag is set again after an error, so a failed load does not cause the next row
            ' change to be skipped.
            glfExecutarRowChangeTrgAjustes = True
        End Try

    End Sub

    ''' <summary>
    ''' Fills the controls from glfAjusteAudesp and from the related object for its type, then sizes
    ''' the child grids. Combos use index 0 for yes and 1 for no.
    ''' </summary>
    Private Sub subCarregaCamposAjustesAudesp()
        Try
            Select Case glfAjusteAudesp.CD_TP_AJUSTE
                Case 1
                    mskContratoResponsavel.Text = glfContrato.cdResponsavel
                    mskContratoResponsavel.Description = glfContrato.nmResponsavel
                    cboContratoResponsavelAssinou.ListIndex = If(glfContrato.FL_RESPONSAVEL_ASSINOU, 0, 1)

                    mskGestor.Text = glfContrato.cdIntegrante
                    ' Val returns 0 for empty or non-numeric text, so the member lookup runs only
                    ' for a real nonzero code.
                    If Val(mskGestor.Text) <> 0 Then
                        PreencherDadosIntegrante(mskGestor)
                    End If

                    If glfContrato.nrCNPJCPF <> "" Then
                        ' When the document type is 2, the warning is shown and the CPF field is
                        ' not written, so it keeps whatever text it held before.
                        If funRetornaTipoDocumentoRepresentante(glfContrato.nrCNPJCPF) = 2 Then
                            supSMsgBox("Para a prestação de contas do TCE/SP o Representante da Contratada deve ser do tipo Pessoa Física.", vbExclamation)
                        Else
                            mskContratoCPFRepresentante.Text = funFormataCPF(glfContrato.nrCNPJCPF)
                            mskContratoCPFRepresentante.Description = glfContrato.nmRepresentante
                        End If
                    End If
                    cboContratoRepresentanteAssinou.ListIndex = If(glfContrato.FL_REPRESENTANTE_ASSINOU, 0, 1)

                    ' #12/30/1899# marks an empty date, the value subMoveCamposAjustesAudesp
                    ' stores for blank text. A contract with no date of its own falls back to the
                    ' contract's service-order date.
                    If glfAjusteAudesp.DT_ORDEM_SERVICO <= #12/30/1899# Then
                        mskContratodtOrdemServico.Text = glfContrato.dtOrdemServico
                    Else
                        mskContratodtOrdemServico.Text = glfAjusteAudesp.DT_ORDEM_SERVICO
                    End If

                Case 3
                    mskNotaEmpenhoOrdenador.Text = glfAjusteAudesp.CD_ORDENADOR
                    mskNotaEmpenhoOrdenador.Description = glfAjusteAudesp.nmOrdenador
                    ' A set flag selects index 0 (yes); the -99 comparison also sends that value
                    ' to index 0.
                    cboNotaEmpenhoOrdenadorAssinou.ListIndex = If(glfAjusteAudesp.FL_ORDENADOR_ASSINOU Or glfAjusteAudesp.FL_ORDENADOR_ASSINOU = -99, 0, 1)

                    mskNotaEmpenhoCPFRepresentante.Text = funFormataCPF(glfAjusteAudesp.NR_DOCUMENTO_REPRESENTANTE)
                    mskNotaEmpenhoCPFRepresentante.Description = glfAjusteAudesp.nmRepresentante
                    cboNotaEmpenhoRepresentanteAssinou.ListIndex = If(glfAjusteAudesp.FL_REPRESENTANTE_ASSINOU, 0, 1)
                    ' Unlike the contract case there is no fallback here: the empty-date marker
                    ' just clears the field.
                    If glfAjusteAudesp.DT_ORDEM_SERVICO > #12/30/1899# Then
                        mskNotaEmpenhodtOrdemServico.Text = glfAjusteAudesp.DT_ORDEM_SERVICO
                    Else
                        mskNotaEmpenhodtOrdemServico.Text = Nothing
                    End If
                Case 2
                    mskCodigoTermoAditivo.Visible = True
                    fbnCodigoTermoAditivo.Visible = mskCodigoTermoAditivo.Visible
                    cboTermoAditivoExisteAutorizacao.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_TA_EXISTE_AUTORIZACAO)
                    mskTermoAditivoDataAutorizacao.Text = fugRetornaTextoData(glfAjusteAudesp.DT_TA_AUTORIZACAO)
                    cboTermoAditivoExigenciaReforcoGarantia.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_TA_EXIGEREFORCO)

                    mskTermoAditivoResponsavel.Text = glfTermoAditivo.cdResponsavel
                    mskTermoAditivoResponsavel.Description = glfTermoAditivo.nmResponsavel
                    cboTermoAditivoResponsavelAssinou.ListIndex = If(glfTermoAditivo.FL_RESPONSAVEL_ASSINOU Or glfTermoAditivo.FL_RESPONSAVEL_ASSINOU = -99, 0, 1)

                    ' Here the representative document is checked even when it is empty, with no
                    ' blank test as in the contract case.
                    If funRetornaTipoDocumentoRepresentante(glfTermoAditivo.nrCNPJCPF) = 2 Then
                        supSMsgBox("Para a prestação de contas do TCE/SP o Representante da Contratada deve ser do tipo Pessoa Física.", vbExclamation)
                    Else
                        mskTermoAditivoRepresentante.Text = funFormataCPF(glfTermoAditivo.nrCNPJCPF)
                        mskTermoAditivoRepresentante.Description = glfTermoAditivo.nmRepresentante
                    End If
                    cboTermoAditivoRepresentanteAssinou.ListIndex = If(glfTermoAditivo.FL_REPRESENTANTE_ASSINOU, 0, 1)
            End Select

            mskCodigoAjuste.Text = glfAjusteAudesp.CODIGO_AJUSTE
            ' Trim(...) <> Nothing compares the text with an empty string, so the lookup button
            ' appears only for a non-blank code.
            fbnCodigoAjuste.Visible = Trim(glfAjusteAudesp.CODIGO_AJUSTE) <> Nothing
            mskCodigoTermoAditivo.Text = glfAjusteAudesp.CODIGO_TERMO_ADITIVO
            fbnCodigoTermoAditivo.Visible = Trim(glfAjusteAudesp.CODIGO_TERMO_ADITIVO) <> Nothing

            ' The grids are sized to the child collections. Row 1 is selected only when rows
            ' exist, because row 0 would point at no record.
            trgPublicacoes.Rows = glfAjusteAudesp.AjusteAudesp_Veiculos.Count

            If glfAjusteAudesp.AjusteAudesp_Veiculos.Count > 0 Then
                trgPublicacoes.RowIndex = 1
            End If

            trgPedidosEmpenho.Rows = glfAjusteAudesp.AjusteAudesp_Empenhos.Count

            If glfAjusteAudesp.AjusteAudesp_Empenhos.Count > 0 Then
                trgPedidosEmpenho.RowIndex = 1
            End If

            trgPedidosEmpenho.Refresh(0)

            ' A record with PKID 0 is marked as changed, so leaving it raises the unsaved-changes
            ' prompt even before the user edits anything.
            If glfAjusteAudesp.PKID = 0 Then HouveAlteracao = True

            ' aba obras
            cboObraConstaRelatorio.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_CONSTA_RELATORIO)
            cboObraArtigo11_14.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_ARTIGO_11_14)
            cboObraConstaAlvara.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_CONSTA_ALVARA)
            cboObraRodoviariaSaneamento.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_RODOVIARIA_SANEAM)
            cboObraCondicoesFisicas.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_CONDICOES_FISICAS)
            cboObraArtigo6_IX.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_ARTIGO_6_IX)
            cboObraPadronizacaoTipo.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_PADRONIZACAO_TIPO)
            cboObraART_CREA.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_ART_CREA)
            cboObraLicencaAmbiental.ListIndex = fugRetornaIndexComboSimNao(glfAjusteAudesp.FL_OBRA_EXISTELICENCA)

            trgLicencaAmbiental.Rows = glfAjusteAudesp.AjusteAudesp_Licenca.count

            If glfAjusteAudesp.AjusteAudesp_Licenca.count > 0 Then
                trgLicencaAmbiental.RowIndex = 1
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Fills empty commitment fields (type 3) with the values of the last adjustment found for the
    ''' same process, unit and supplier. Only the controls change here; glfAjusteAudesp gets the
    ''' values when subMoveCamposAjustesAudesp runs.
    ''' </summary>
    Private Sub SugereCamposAjustes()

        Dim _ajusteAudesp = New clsAjusteAudesp
        Dim informarAjusteAudesp As enuSugereCamposAudesp
        ' Not True is False, which equals 0, so this branch runs only when EhRegistroPreco is
        ' True.
        If (Not glfProcesso.EhRegistroPreco) = 0 Then
            If glfAjusteAudesp.CD_TP_AJUSTE = 3 Then
                ' Runs only when both fields are empty, so values already loaded are never
                ' overwritten.
                If mskNotaEmpenhoOrdenador.Text = "" And mskNotaEmpenhoCPFRepresentante.Text = "" Then

                    ' A parameter value of 0 turns suggestions off. Confirmar asks the user first,
                    ' and any other nonzero value fills the fields without asking.
                    informarAjusteAudesp = funLeParametro("inSugereAjusteAudesp")
                    If informarAjusteAudesp <> 0 Then

                        ' The lookup uses process year and number, unit, supplier and adjustment
                        ' type 3; EOF means no earlier adjustment was found.
                        _ajusteAudesp.InicializaCamposSugestaoAjuste(glfProcesso.DtAnoProcesso, glfProcesso.NrProcesso, glfPedidoEmpenho.cdUnidadeGestora, glfPedidoEmpenho.cdFornecedor, 3)
                        If Not _ajusteAudesp.EOF Then
                            ' OrElse short-circuits, so the question is asked only in Confirmar
                            ' mode, and answering No leaves the fields empty.
                            If informarAjusteAudesp <> enuSugereCamposAudesp.Confirmar OrElse supFMsgBox("Deseja sugestionar os campos do ajuste conforme o último ajuste cadastrado para este fornecedor?", vbYesNo + vbQuestion, 0) <> vbNo Then

                                mskNotaEmpenhoOrdenador.Text = _ajusteAudesp.CD_ORDENADOR
                                mskNotaEmpenhoOrdenador.Description = _ajusteAudesp.nmOrdenador
                                cboNotaEmpenhoOrdenadorAssinou.ListIndex = If(_ajusteAudesp.FL_ORDENADOR_ASSINOU Or _ajusteAudesp.FL_ORDENADOR_ASSINOU = -99, 0, 1)

                                mskNotaEmpenhoCPFRepresentante.Text = funFormataCPF(_ajusteAudesp.NR_DOCUMENTO_REPRESENTANTE)
                                mskNotaEmpenhoCPFRepresentante.Description = _ajusteAudesp.nmRepresentante
                                cboNotaEmpenhoRepresentanteAssinou.ListIndex = If(_ajusteAudesp.FL_REPRESENTANTE_ASSINOU, 0, 1)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the controls into glfAjusteAudesp, the reverse of subCarregaCamposAjustesAudesp,
    ''' reading only the fields that belong to its type.
    ''' </summary>
    Private Sub subMoveCamposAjustesAudesp()
        Try
            Select Case glfAjusteAudesp.CD_TP_AJUSTE
                Case 1
                    ' Text that is not a valid date is stored as #12/30/1899#. The load reads that
                    ' back as empty, or for a contract as the contract's own date.
                    If IsDate(mskContratodtOrdemServico.Text) Then
                        glfAjusteAudesp.DT_ORDEM_SERVICO = mskContratodtOrdemServico.Text
                    Else
                        glfAjusteAudesp.DT_ORDEM_SERVICO = #12/30/1899#
                    End If

                    ' The CPF is stored without formatting; the load formats it again with
                    ' funFormataCPF.
                    glfAjusteAudesp.NR_DOCUMENTO_REPRESENTANTE = funRetiraFormatacaoCPF(mskContratoCPFRepresentante.Text)

                Case 3
                    If IsDate(mskNotaEmpenhodtOrdemServico.Text) Then
                        glfAjusteAudesp.DT_ORDEM_SERVICO = mskNotaEmpenhodtOrdemServico.Text
                    Else
                        glfAjusteAudesp.DT_ORDEM_SERVICO = #12/30/1899#
                    End If

                    glfAjusteAudesp.CD_ORDENADOR = mskNotaEmpenhoOrdenador.Text
                    ' Index 0 stores vbTrue (-1) and any other index stores vbFalse (0).
                    glfAjusteAudesp.FL_ORDENADOR_ASSINOU = IIf(cboNotaEmpenhoOrdenadorAssinou.ListIndex = 0, vbTrue, vbFalse)
                    glfAjusteAudesp.NR_DOCUMENTO_REPRESENTANTE = funRetiraFormatacaoCPF(mskNotaEmpenhoCPFRepresentante.Text)
                    glfAjusteAudesp.FL_REPRESENTANTE_ASSINOU = IIf(cboNotaEmpenhoRepresentanteAssinou.ListIndex = 0, vbTrue, vbFalse)
                Case 2
                    ' For an amendment, only the authorization fields and the representative
                    ' document are copied; the responsible person and the signed flags are not
                    ' written here.
                    glfAjusteAudesp.FL_TA_EXISTE_AUTORIZACAO = fugRetornaValorComboSimNao(cboTermoAditivoExisteAutorizacao.ListIndex)
                    glfAjusteAudesp.DT_TA_AUTORIZACAO = fugRetornaValorCampoData(mskTermoAditivoDataAutorizacao)
                    glfAjusteAudesp.FL_TA_EXIGEREFORCO = fugRetornaValorComboSimNao(cboTermoAditivoExigenciaReforcoGarantia.ListIndex)

                    glfAjusteAudesp.NR_DOCUMENTO_REPRESENTANTE = funRetiraFormatacaoCPF(mskTermoAditivoRepresentante.Text)
            End Select

            ' The works flags are copied only while tab 3 is visible. The row change shows it for
            ' types 1 and 3 with a construction or engineering purchase type; otherwise the stored
            ' flags stay as they were.
            If tabPrincipal.TabVisible(3) Then
                glfAjusteAudesp.FL_OBRA_CONSTA_RELATORIO = fugRetornaValorComboSimNao(cboObraConstaRelatorio.ListIndex)
                glfAjusteAudesp.FL_OBRA_ARTIGO_11_14 = fugRetornaValorComboSimNao(cboObraArtigo11_14.ListIndex)
                glfAjusteAudesp.FL_OBRA_CONSTA_ALVARA = fugRetornaValorComboSimNao(cboObraConstaAlvara.ListIndex)
                glfAjusteAudesp.FL_OBRA_RODOVIARIA_SANEAM = fugRetornaValorComboSimNao(cboObraRodoviariaSaneamento.ListIndex)
                glfAjusteAudesp.FL_OBRA_CONDICOES_FISICAS = fugRetornaValorComboSimNao(cboObraCondicoesFisicas.ListIndex)
                glfAjusteAudesp.FL_OBRA_ARTIGO_6_IX = fugRetornaValorComboSimNao(cboObraArtigo6_IX.ListIndex)
                glfAjusteAudesp.FL_OBRA_PADRONIZACAO_TIPO = fugRetornaValorComboSimNao(cboObraPadronizacaoTipo.ListIndex)
                glfAjusteAudesp.FL_OBRA_ART_CREA = fugRetornaValorComboSimNao(cboObraART_CREA.ListIndex)
                glfAjusteAudesp.FL_OBRA_EXISTELICENCA = fugRetornaValorComboSimNao(cboObraLicencaAmbiental.ListIndex)
            End If

            ' Blank text never clears a stored code; only non-blank, trimmed text replaces it.
            If Trim(mskCodigoAjuste.Text) <> String.Empty Then
                glfAjusteAudesp.CODIGO_AJUSTE = Trim(mskCodigoAjuste.Text)
            End If
            If Trim(mskCodigoTermoAditivo.Text) <> String.Empty Then
                glfAjusteAudesp.CODIGO_TERMO_ADITIVO = Trim(mskCodigoTermoAditivo.Text)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the licence record at the grid row, then sets the grid row count from the collection
    ''' so the two stay in step. Rows past the count have no record and are ignored.
    ''' </summary>
    Private Sub trgLicencaAmbiental_RowDelete(ByVal Row As Integer) Handles trgLicencaAmbiental.RowDelete

        Try
            If Row > glfAjusteAudesp.AjusteAudesp_Licenca.count Then Exit Sub

            glfAjusteAudesp.AjusteAudesp_Licenca.Index = Row
            glfAjusteAudesp.AjusteAudesp_Licenca.Delete()
            trgLicencaAmbiental.Rows = glfAjusteAudesp.AjusteAudesp_Licenca.count

            HouveAlteracao = True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The grid asks for each cell's text. For a row past the count, Value is left as it came,
    ''' which gives a blank new row. Columns 1 to 3 show type, description and date.
    ''' </summary>
    Private Sub trgLicencaAmbiental_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLicencaAmbiental.Fetch

        Try
            If Row > glfAjusteAudesp.AjusteAudesp_Licenca.count Then Exit Sub

            glfAjusteAudesp.AjusteAudesp_Licenca.Index = Row

            Select Case Col
                Case 1 : Value = glfAjusteAudesp.AjusteAudesp_Licenca.CD_TIPO_LICENCA
                Case 2 : Value = glfAjusteAudesp.AjusteAudesp_Licenca.DS_LICENCA
                Case 3 : Value = fugRetornaTextoData(glfAjusteAudesp.AjusteAudesp_Licenca.DT_LICENCA)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The Row argument is not used: the collection's Insert places the record, and the grid is
    ''' then resized to the new count. Changes are marked only when cells are edited.
    ''' </summary>
    Private Sub trgLicencaAmbiental_RowInsert(ByVal Row As Integer) Handles trgLicencaAmbiental.RowInsert

        Try
            glfAjusteAudesp.AjusteAudesp_Licenca.Insert()
            trgLicencaAmbiental.Rows = glfAjusteAudesp.AjusteAudesp_Licenca.count
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' When focus leaves the grid, the field check runs first, and the licence check runs only if
    ''' it passes; the result of funValidaLicencaAmbiental is not used.
    ''' </summary>
    Private Sub trgLicencaAmbiental_Leave() Handles trgLicencaAmbiental.Leave
        Try
            If supValidaCampo(trgLicencaAmbiental) = False Then Exit Sub

            Call funValidaLicencaAmbiental()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

    ''' <summary>
    ''' Writes the edited cell into the licence record at that row. Cancel = True rejects the value
    ''' and keeps the cell in edit.
    ''' </summary>
    Private Sub trgLicencaAmbiental_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLicencaAmbiental.CellValidate

        Try
            If Row > glfAjusteAudesp.AjusteAudesp_Licenca.count Then Exit Sub

            glfAjusteAudesp.AjusteAudesp_Licenca.Index = Row

            Select Case Col
                Case 1
                    ' The change is noted before the empty check, so HouveAlteracao can be set
                    ' even when the value is then rejected.
                    If glfAjusteAudesp.AjusteAudesp_Licenca.CD_TIPO_LICENCA <> Value Then HouveAlteracao = True

                    ' A type code of 0 counts as missing, shows the required-field message and
                    ' keeps the old value.
                    If Value = 0 Then
                        subExibeMensagemCampoObrigatorio(3)
                        Cancel = True
                        Exit Sub
                    Else
                        glfAjusteAudesp.AjusteAudesp_Licenca.CD_TIPO_LICENCA = Value
                    End If
                Case 2
                    If StrComp(glfAjusteAudesp.AjusteAudesp_Licenca.DS_LICENCA, Value) <> 0 Then HouveAlteracao = True
                    ' For a String, comparing with Nothing is true for empty text, so a blank
                    ' description is rejected.
                    If Value = Nothing Then
                        subExibeMensagemCampoObrigatorio(3)
                        Cancel = True
                        Exit Sub
                    Else
                        glfAjusteAudesp.AjusteAudesp_Licenca.DS_LICENCA = Value
                    End If
                Case 3
                    If Value = Nothing Then
                        subExibeMensagemCampoObrigatorio(3)
                        Cancel = True
                        Exit Sub
                    End If

                    ' An invalid date switches to tab 3 so the grid is visible, and cancels the
                    ' edit. The date is compared and stored only after it passes validation.
                    If fugValidaData(Value) = False Then
                        tabPrincipal.Tab = 3
                        Cancel = True
                    Else
                        If glfAjusteAudesp.AjusteAudesp_Licenca.DT_LICENCA <> Value Then HouveAlteracao = True
                        glfAjusteAudesp.AjusteAudesp_Licenca.DT_LICENCA = Value
                    End If
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Class

' Validates item data and drives dependent inputs on the process form. funValidaItens walks the
' object items when clsFinalidadeProcessoService.EhObraOuServicoEngenharia accepts
' glfProcesso.tpCompra. It gathers every item lacking a location, latitude, longitude or matching
' work/service type row into a Lote/Item/Material container, which it shows in a modal grid dialog
' before returning False. The Click handlers enable dependent inputs only for the combo's first
' entry (ListIndex 0) or a given ItemData value, and clear or reset them otherwise so disabled
' fields keep no stale values. The Leave handlers call supValidaCampo first and stop when it
' returns False, then run funValidaCampoSimNao or a related check against tab1 or tab2. The
' certificate handlers share glfProcessoAudesp.ProcessoAudesp_Atestado with trgAtestadoDesempenho,
' whose Rows is reset to the collection count after each change, followed by
' habilitaBotaoPreencherItensAtestado.
Imports [AS].Comum
Imports SULibrary
Imports SULibrary.clsContainer
Imports SULibrary.modSULIB
Imports [AS].PainelProcesso.clsLinhaProcesso
Imports Newtonsoft.Json
Imports [AS].GridPaginada

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Returns True when the purchase type does not pass EhObraOuServicoEngenharia, when ItemObjeto
    ''' is empty, or when every item passes. Returns False after listing the failing items, or after
    ''' any exception.
    ''' </summary>
    Private Function funValidaItens() As Boolean

        Dim cntItemObjeto As clsContainer = Nothing
        Dim codigoLote As String = String.Empty
        Dim contLoteItem As clsContainer = Nothing

        Try

            ' One row is added per failing item, so the row count at the end of the loop decides
            ' the result; an item is added at most once because the branches are exclusive.
            contLoteItem = New clsContainer

            contLoteItem.AddField("Lote", enuContainerDataType.numerico)
            contLoteItem.AddField("Item", enuContainerDataType.numerico)
            contLoteItem.AddField("Material", enuContainerDataType.texto)

            If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra) Then

                cntItemObjeto = New clsContainer
                ' The local container is loaded from ItemObjeto and walked from MoveFirst until
                ' EOF; MoveNext runs for every item, whichever branch it took.
                cntItemObjeto.LoadFromContainer(glfProcesso.ProcessoItens.ItemObjeto)

                If cntItemObjeto.Count > 0 Then
                    cntItemObjeto.MoveFirst()

                    While Not cntItemObjeto.EOF

                        ' Uses Or rather than OrElse, so all three fields are read even when the
                        ' first is blank; any one blank (after Trim) lists the item without
                        ' checking its work/service type.
                        If Trim(cntItemObjeto.FieldByName("DS_LOCAL_OBRA_SERVICO").Value) = vbNullString Or Trim(cntItemObjeto.FieldByName("DS_LONGITUDE").Value) = vbNullString Or Trim(cntItemObjeto.FieldByName("DS_LATITUDE").Value) = vbNullString Then
                            contLoteItem.Insert()
                            contLoteItem.FieldByName("Lote").AsString = CStr(cntItemObjeto.FieldByName("LOTE").Value)
                            contLoteItem.FieldByName("Item").AsString = CStr(cntItemObjeto.FieldByName("NRITEM").Value)
                            contLoteItem.FieldByName("Material").AsString = CStr(cntItemObjeto.FieldByName("daMaterial").Value)

                        Else

                            ' When TipoObraServico is already at EOF, the Else branch lists every
                            ' fully located item, because no type row can be matched.
                            If glfProcesso.ProcessoItens.TipoObraServico.EOF = False Then

                                Dim cntTipoObraServico As New clsContainer

                                ' The filter is built from the item's numbers; for lot 2, item 5
                                ' it reads "LOTE=2 AND NR_ITEM=5", and the item is listed only
                                ' when no type row matches both.
                                cntTipoObraServico.LoadFromContainer(glfProcesso.ProcessoItens.TipoObraServico, "LOTE=" & Val(cntItemObjeto.FieldByName("LOTE").AsInteger) & " AND NR_ITEM=" & Val(cntItemObjeto.FieldByName("NRITEM").AsInteger))

                                If cntTipoObraServico.Count <= 0 Then
                                    contLoteItem.Insert()
                                    contLoteItem.FieldByName("Lote").AsString = CStr(cntItemObjeto.FieldByName("LOTE").Value)
                                    contLoteItem.FieldByName("Item").AsString = CStr(cntItemObjeto.FieldByName("NRITEM").Value)
                                    contLoteItem.FieldByName("Material").AsString = CStr(cntItemObjeto.FieldByName("daMaterial").Value)
                                End If

                            Else
                                contLoteItem.Insert()
                                contLoteItem.FieldByName("Lote").AsString = CStr(cntItemObjeto.FieldByName("LOTE").Value)
                                contLoteItem.FieldByName("Item").AsString = CStr(cntItemObjeto.FieldByName("NRITEM").Value)
                                contLoteItem.FieldByName("Material").AsString = CStr(cntItemObjeto.FieldByName("daMaterial").Value)
                            End If

                        End If

                        cntItemObjeto.MoveNext()

                    End While

                    ' A single failing item is enough to block; the dialog lists all of them at
                    ' once, so the user can fix every lot/item in one pass.
                    If contLoteItem.Count > 0 Then

                        cntItemObjeto = Nothing

                        ' The message is built by chaining AddText and AddContainer on the object
                        ' ShowForm returns; ShowDialog keeps the user here until the dialog
                        ' closes.
                        frmMsgBoxGrid.ShowForm("Não é possível Concluir a Manutenção do Processo " & glfProcesso.NrProcesso & "/" & glfProcesso.DtAnoProcesso & ".") _
                        .AddText(vbNewLine & vbNewLine & "As informações : " & vbNewLine &
                                    " - Local da Obra/Serviço," & vbNewLine &
                                    " - Latitude / Longitude," & vbNewLine &
                                    " - Tipo de Obra/Serviço." & vbNewLine & vbNewLine &
                                    "São obrigatórias para correta prestação de contas." & vbNewLine &
                                    "Corrija as informações dos Lotes/Itens listados abaixo:" & vbNewLine) _
                        .AddContainer(contLoteItem) _
                        .ShowDialog()

                        Return False

                    End If

                End If

            End If

            ' Also reached when the purchase type is not a work/service or there are no object
            ' items, so those processes pass without any check.
            Return True

        Catch exP As Exception
            ' The message comes from supRetornaErroTraduzido(Err) rather than from exP, and the
            ' failure counts as an invalid result.
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
            Return False
        Finally
            ' Runs on the True, False and exception paths, dropping both container references.
            If Not IsNothing(cntItemObjeto) Then
                cntItemObjeto = Nothing
            End If
            If Not IsNothing(contLoteItem) Then
                contLoteItem = Nothing
            End If
        End Try

    End Function

    Private Sub cboAtendimentoLRF_Leave() Handles cboAtendimentoLRF.Leave

        Try
            If Not supValidaCampo(cboAtendimentoLRF) Then
                Exit Sub
            End If
            ' The result of funValidaCampoSimNao is discarded; nothing else happens after it in
            ' this handler.
            funValidaCampoSimNao(tab1, cboAtendimentoLRF, 4)
        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub cboEnviarProcessoAudesp_Leave() Handles cboEnviarProcessoAudesp.Leave

        Try
            If Not supValidaCampo(cboEnviarProcessoAudesp) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab1, cboEnviarProcessoAudesp, 0)
        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub


    Private Sub cboFL_DATAS_HOUVEPROPOSTA_Click() Handles cboFL_DATAS_HOUVEPROPOSTA.Click

        Try

            'Se existe proposta...
            mskDT_DATAS_ENTREGAPROP.Enabled = cboFL_DATAS_HOUVEPROPOSTA.ListIndex = 0

            ' Any entry but the first, including no selection (-1), disables the delivery date and
            ' clears it.
            If Not mskDT_DATAS_ENTREGAPROP.Enabled Then
                mskDT_DATAS_ENTREGAPROP.Clear()
            End If

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboFL_DATAS_HOUVEPROPOSTA_Leave() Handles cboFL_DATAS_HOUVEPROPOSTA.Leave

        Try
            If Not supValidaCampo(cboFL_DATAS_HOUVEPROPOSTA) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab1, cboFL_DATAS_HOUVEPROPOSTA, 7)
        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboFL_EXISTE_OUTROORGAO_Leave() Handles cboFL_EXISTE_OUTROORGAO.Leave

        Try

            If Not supValidaCampo(cboFL_EXISTE_OUTROORGAO) Then
                Exit Sub
            End If

            ' subValidaExisteOutroOrgao runs only when both the generic field check and the
            ' Sim/Não check pass.
            If Not funValidaCampoSimNao(tab1, cboFL_EXISTE_OUTROORGAO, 0) Then
                Exit Sub
            End If

            subValidaExisteOutroOrgao()

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboFL_JULG_ATAABERTURAHABILITACAO_Click() Handles cboFL_JULG_ATAABERTURAHABILITACAO.Click
        Try
            Dim blHavera As Boolean = False

            ' ListIndex 0 enables the opening-minutes date; any other index disables and clears
            ' it, as in the proposal handler above.
            blHavera = (cboFL_JULG_ATAABERTURAHABILITACAO.ListIndex = 0)

            mskDT_JULG_ATAABERTURAHABILITACAO.Enabled = blHavera

            If Not blHavera Then
                mskDT_JULG_ATAABERTURAHABILITACAO.Clear()
            End If

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboApresentacaoCurriculosVisitaTecnica_Leave() Handles cboApresentacaoCurriculosVisitaTecnica.Leave

        Try
            If Not supValidaCampo(cboApresentacaoCurriculosVisitaTecnica) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboApresentacaoCurriculosVisitaTecnica, 2)
        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboAtendimentoLRF_Click() Handles cboAtendimentoLRF.Click
        Try
            ' With no selection, the method exits before ItemData is read, since it cannot be
            ' indexed at -1; the dependent combos then keep their current state.
            If cboAtendimentoLRF.ListIndex = -1 Then Exit Sub
            'Despesa Obrigatória de Caráter Continuado
            cboExisteEstimativaTrienal.Enabled = cboAtendimentoLRF.ItemData(cboAtendimentoLRF.ListIndex) = 2
            If cboExisteEstimativaTrienal.Enabled = False Then cboExisteEstimativaTrienal.ListIndex = -1
            cboDeclaracaoOrdenador.Enabled = cboAtendimentoLRF.ItemData(cboAtendimentoLRF.ListIndex) = 2
            If cboDeclaracaoOrdenador.Enabled = False Then cboDeclaracaoOrdenador.ListIndex = -1
            'Dados para o Anexo de Metas
            cboMetasResultado.Enabled = cboAtendimentoLRF.ItemData(cboAtendimentoLRF.ListIndex) = 1
            If cboMetasResultado.Enabled = False Then cboMetasResultado.ListIndex = -1
            cboMedidasCompensacao.Enabled = cboAtendimentoLRF.ItemData(cboAtendimentoLRF.ListIndex) = 1
            If cboMedidasCompensacao.Enabled = False Then cboMedidasCompensacao.ListIndex = -1
            cboPrevisaoPPALDO.Enabled = cboAtendimentoLRF.ItemData(cboAtendimentoLRF.ListIndex) = 1
            If cboPrevisaoPPALDO.Enabled = False Then cboPrevisaoPPALDO.ListIndex = -1
        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub cboAtestadoDesempenhoAnterior_Click() Handles cboAtestadoDesempenhoAnterior.Click

        Try

            ' Choosing anything but the first entry deletes every certificate row, so switching
            ' back later starts from an empty list.
            trgAtestadoDesempenho.Enabled = cboAtestadoDesempenhoAnterior.ListIndex = 0

            If Not trgAtestadoDesempenho.Enabled Then
                glfProcessoAudesp.ProcessoAudesp_Atestado.DeleteAll()
                ' Rows follows the collection count after DeleteAll, which shrinks the grid to
                ' match.
                trgAtestadoDesempenho.Rows = glfProcessoAudesp.ProcessoAudesp_Atestado.count
                habilitaBotaoPreencherItensAtestado()
            End If


        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboAtestadoDesempenhoAnterior_Leave() Handles cboAtestadoDesempenhoAnterior.Leave

        Try

            If Not supValidaCampo(cboAtestadoDesempenhoAnterior) Then
                Exit Sub
            End If
            If Not funValidaCampoSimNao(tab2, cboAtestadoDesempenhoAnterior, 0) Then
                Exit Sub
            End If
            ' Loading is offered only when the first entry is chosen and both checks passed;
            ' exceptions here go to ExibeException instead of the message box used elsewhere.
            If cboAtestadoDesempenhoAnterior.ListIndex = 0 Then
                carregarLoteItemProcessoParaAtestadoDesempenho()
            End If

        Catch exP As Exception
            ExibeException(Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The approval step reloads the saved rows and asks the user; the grid is filled only when it
    ''' returns True.
    ''' </summary>
    Private Sub carregarLoteItemProcessoParaAtestadoDesempenho()
        If aprovaPreencherGridAtestadoDesempenho() Then
            preencheGridItensAtestadoDesempenho()
        End If
    End Sub

    Private Sub preencheGridItensAtestadoDesempenho()

        ' The collection is built from the process's lots and items only when it is empty, so rows
        ' that already exist are kept rather than rebuilt.
        If (glfProcessoAudesp.ProcessoAudesp_Atestado.count = 0) Then
            glfProcessoAudesp.ProcessoAudesp_Atestado.InicializaPorLoteItemProcesso(glfProcessoAudesp.PKID, glfProcesso.PKID, glfProcesso.cdTipoProcesso)
        End If

        ' Rows is set to the collection count even when nothing was added, keeping the grid in
        ' step with glfProcessoAudesp.
        trgAtestadoDesempenho.Rows = glfProcessoAudesp.ProcessoAudesp_Atestado.count
        habilitaBotaoPreencherItensAtestado()

    End Sub

    Private Function aprovaPreencherGridAtestadoDesempenho() As Boolean
        ' Reloads the saved certificate rows by PKID first; if any exist, it returns False without
        ' asking, so no import prompt appears over existing data.
        glfProcessoAudesp.ProcessoAudesp_Atestado.Inicializa(glfProcessoAudesp.PKID)
        If glfProcessoAudesp.ProcessoAudesp_Atestado.count > 0 Then
            Return False
        End If
        ' vbYes is the default answer; only an explicit No cancels the import.
        If supFMsgBox("Deseja importar todos os lotes/itens do processo para informar o Atestado de Desempenho?", _
                       vbYesNo Or vbQuestion, _
                       vbYes) = vbNo Then
            Return False
        End If
        Return True
    End Function

    Private Sub cboAutorizacao_Leave() Handles cboAutorizacao.Leave

        Try

            If Not supValidaCampo(cboAutorizacao) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboAutorizacao, 9)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboCD_CARACTERISTICA_OBJETO_Leave() Handles cboCD_CARACTERISTICA_OBJETO.Leave

        Try

            If Not supValidaCampo(cboCD_CARACTERISTICA_OBJETO) Then
                Exit Sub
            End If
            ' When funCampoPreenchido returns False, the lot check below is skipped.
            If Not funCampoPreenchido(tab1, cboCD_CARACTERISTICA_OBJETO, 0) Then Exit Sub
            ' The "UN" code is rejected only when the process has more than one lot; with one lot,
            ' or none, any characteristic is accepted.
            If glfProcesso.ProcessoItens.Lote.Count > 1 Then
                If funRetornaCodigoCaracteristica(cboCD_CARACTERISTICA_OBJETO.ItemData(cboCD_CARACTERISTICA_OBJETO.ListIndex)) = "UN" Then
                    supSMsgBox("Opção não disponível. Processo possui mais de um lote.", vbExclamation)
                    ' Focus is sent back to the combo on tab1 (argument 0), so the user must
                    ' choose another characteristic before leaving.
                    supVoltaCampoComSSTab(tab1, cboCD_CARACTERISTICA_OBJETO, 0)
                    Exit Sub
                End If
            End If

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboCertificadoAnatel_Leave() Handles cboCertificadoAnatel.Leave

        Try

            If Not supValidaCampo(cboCertificadoAnatel) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab1, cboCertificadoAnatel, 1)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboCompatibilidadeCompSis_Leave() Handles cboCompatibilidadeCompSis.Leave

        Try

            If Not supValidaCampo(cboCompatibilidadeCompSis) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab1, cboCompatibilidadeCompSis, 1)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboComprovacaoEmergencia_Leave() Handles cboComprovacaoEmergencia.Leave

        Try

            If Not supValidaCampo(cboComprovacaoEmergencia) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboComprovacaoEmergencia, 8)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboConstaProcedimento_Leave() Handles cboConstaProcedimento.Leave

        Try

            If Not supValidaCampo(cboConstaProcedimento) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab1, cboConstaProcedimento, 5)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboContratacaoDireta_Leave() Handles cboContratacaoDireta.Leave

        Try

            If Not supValidaCampo(cboContratacaoDireta) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboContratacaoDireta, 8)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Same shape as the other Leave handlers, written with single-line Ifs; it shares tab1 and
    ''' argument 4 with cboAtendimentoLRF, whose Click enables this combo.
    ''' </summary>
    Private Sub cboDeclaracaoOrdenador_Leave() Handles cboDeclaracaoOrdenador.Leave
        Try
            If Not supValidaCampo(cboDeclaracaoOrdenador) Then Exit Sub
            funValidaCampoSimNao(tab1, cboDeclaracaoOrdenador, 4)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub cboDeclaracaoTermosArt3_Leave() Handles cboDeclaracaoTermosArt3.Leave

        Try

            If Not supValidaCampo(cboDeclaracaoTermosArt3) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboDeclaracaoTermosArt3, 9)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboDescricaoTecnica_Leave() Handles cboDescricaoTecnica.Leave

        Try

            If Not supValidaCampo(cboDescricaoTecnica) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab1, cboDescricaoTecnica, 1)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboFL_JULG_ATAABERTURAHABILITACAO_Leave() Handles cboFL_JULG_ATAABERTURAHABILITACAO.Leave

        Try

            If Not supValidaCampo(cboFL_JULG_ATAABERTURAHABILITACAO) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboFL_JULG_ATAABERTURAHABILITACAO, 5)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboEstaduaisTributos_Leave() Handles cboEstaduaisTributos.Leave

        Try

            If Not supValidaCampo(cboEstaduaisTributos) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboEstaduaisTributos, 4)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboExigeAmostras_Click() Handles cboExigeAmostras.Click
        Try
            Dim blHavera As Boolean = False

            ' ListIndex 0 enables the edital item for samples; any other choice disables and
            ' clears it.
            blHavera = (cboExigeAmostras.ListIndex = 0)

            mskItemEditalAmostras.Enabled = blHavera

            If Not blHavera Then
                mskItemEditalAmostras.Clear()
            End If

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try
    End Sub

    Private Sub cboExigeAmostras_Leave() Handles cboExigeAmostras.Leave

        Try

            If Not supValidaCampo(cboExigeAmostras) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboExigeAmostras, 3)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboExigenciaVisitaTecnica_Click() Handles cboExigenciaVisitaTecnica.Click
        Try
            Dim blHavera As Boolean = False

            ' ListIndex 0 enables all five visit-related inputs; any other choice disables them,
            ' clears the three masked fields and resets both combos to -1.
            blHavera = (cboExigenciaVisitaTecnica.ListIndex = 0)

            mskQntEmpresasRealizaramVisitaTec.Enabled = blHavera
            mskItemVisitaTecnica.Enabled = blHavera
            mskPrazoDiasVisitaTecnica.Enabled = blHavera
            cboApresentacaoCurriculosVisitaTecnica.Enabled = blHavera
            cboVistoCreaSPVisitaTecnica.Enabled = blHavera

            If Not blHavera Then
                mskQntEmpresasRealizaramVisitaTec.Clear()
                mskItemVisitaTecnica.Clear()
                mskPrazoDiasVisitaTecnica.Clear()
                cboApresentacaoCurriculosVisitaTecnica.ListIndex = -1
                cboVistoCreaSPVisitaTecnica.ListIndex = -1
            End If

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Shares tab2 and argument 2 with cboApresentacaoCurriculosVisitaTecnica, which the Click
    ''' above enables or resets.
    ''' </summary>
    Private Sub cboExigenciaVisitaTecnica_Leave() Handles cboExigenciaVisitaTecnica.Leave

        Try

            If Not supValidaCampo(cboExigenciaVisitaTecnica) Then
                Exit Sub
            End If
            funValidaCampoSimNao(tab2, cboExigenciaVisitaTecnica, 2)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboExisteEstimativaTrienal_Leave() Handles cboExisteEstimativaTrienal.Leave

        Try

            If Not supValidaCampo(cboExisteEstimativaTrienal) Then
                Exit Sub
            End If
            ' This combo may already be disabled and reset to -1 by cboAtendimentoLRF_Click; the
            ' Leave handler still uses the same tab1 and argument 4.
            funValidaCampoSimNao(tab1, cboExisteEstimativaTrienal, 4)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

    Private Sub cboExisteQuadroComparativo_Leave() Handles cboExisteQuadroComparativo.Leave

        Try

            If Not supValidaCampo(cboExisteQuadroComparativo) Then
                Exit Sub
            End If
            ' Uses tab2 and argument 5, the same pair as cboFL_JULG_ATAABERTURAHABILITACAO_Leave;
            ' the result is discarded.
            funValidaCampoSimNao(tab2, cboExisteQuadroComparativo, 5)

        Catch exP As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        End Try

    End Sub

End Class

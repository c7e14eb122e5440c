Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

#Region " Eventos "

    ''' <summary>
    ''' The checks run in order and stop at the first one that fails. The date comparison is skipped
    ''' while the process has no expedition date. A minutes date even one day after the expedition
    ''' date is refused and focus returns to the field.
    ''' </summary>
    Private Sub mskDT_ATA_RP_ORIGINAL_Leave() Handles mskDT_ATA_RP_ORIGINAL.Leave

        Try

            '   Valida o campo
            If Not supValidaCampo(mskDT_ATA_RP_ORIGINAL) Then Exit Sub

            '   VErifica se o campo está preenchido
            If Not supCampoPreenchido(mskDT_ATA_RP_ORIGINAL) Then Exit Sub

            '   Valida se é uma data válida
            If Not supValidaData(mskDT_ATA_RP_ORIGINAL, "") Then Exit Sub

            '   Verifica se a data da Ata é maior que a data da Justificativa
            If glfProcesso.dtExpedicao = "" Then Exit Sub

            '   Verifica
            If CDbl(DateDiff(DateInterval.Day, CDate(glfProcesso.dtExpedicao), CDate(mskDT_ATA_RP_ORIGINAL.Text))) > 0 Then

                '   Envia mensagem
                supSMsgBox("Data da Ata não pode ser maior que data de Justificativa.", 48)

                '   Volta o campo
                supVoltaCampo(mskDT_ATA_RP_ORIGINAL)

            End If

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try

    End Sub

    ''' <summary>
    ''' The result of funValidaData is not used. Any message or refocus comes from the helper
    ''' itself.
    ''' </summary>
    Private Sub mskDT_DATAS_ENTREGAPROP_Leave() Handles mskDT_DATAS_ENTREGAPROP.Leave

        Try
            '   Valida o campo
            If Not supValidaCampo(mskDT_DATAS_ENTREGAPROP) Then Exit Sub

            '   Verifica se o campo foi preenchido
            If Not funCampoPreenchido(tab1, mskDT_DATAS_ENTREGAPROP, 7) Then Exit Sub
            '   Verifica se é uma data válida
            funValidaData(tab1, mskDT_DATAS_ENTREGAPROP, 7)

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub mskDT_JULG_ATAABERTURAPROPOSTA_Leave() Handles mskDT_JULG_ATAABERTURAPROPOSTA.Leave

        Try

            '   Valida o campo
            If Not supValidaCampo(mskDT_JULG_ATAABERTURAPROPOSTA) Then Exit Sub

            '   Verifica se o campo foi preenchido
            If Not funCampoPreenchido(tab2, mskDT_JULG_ATAABERTURAPROPOSTA, 5) Then Exit Sub
            '   Verifica se é uma data válida
            funValidaData(tab2, mskDT_JULG_ATAABERTURAPROPOSTA, 5)

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub mskDT_JULG_ATAJULGAMENTOPROPOSTA_Leave() Handles mskDT_JULG_ATAJULGAMENTOPROPOSTA.Leave
        ValidaCampoDataTab(mskDT_JULG_ATAJULGAMENTOPROPOSTA, tab2, 5)
    End Sub

    ''' <summary>
    ''' Stops at the first failing check and returns False. Exceptions are caught and reported here,
    ''' so callers get False with no second message. The Leave handlers ignore the result.
    ''' </summary>
    Private Function ValidaCampoDataTab(pCampo As SUMask, pTab As SUTab, pAba As Short) As Boolean
        Try
            If ValidaCampoTab(pCampo, pTab, pAba) = False Then Return False
            If funValidaData(pTab, pCampo, pAba) = False Then Return False
            Return True
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Return False
        End Try
    End Function

    Private Sub mskDT_JULG_ATAJULGHABILITACAO_Leave() Handles mskDT_JULG_ATAJULGHABILITACAO.Leave
        ValidaCampoDataTab(mskDT_JULG_ATAJULGHABILITACAO, tab2, 5)
    End Sub

    Private Sub mskDT_JULG_ATAABERTURAHABILITACAO_Leave() Handles mskDT_JULG_ATAABERTURAHABILITACAO.Leave
        ValidaCampoDataTab(mskDT_JULG_ATAABERTURAHABILITACAO, tab2, 5)
    End Sub

    Private Sub mskDtAberturaLicitacao_Leave() Handles mskDtAberturaLicitacao.Leave
        ValidaCampoDataTab(mskDtAberturaLicitacao, tab1, 7)
    End Sub

    Private Sub mskDtAtaAbertura_Leave() Handles mskDtAtaAbertura.Leave
        ValidaCampoDataTab(mskDtAtaAbertura, tab2, 5)
    End Sub

    Private Sub mskDtAtaJulgamentoDocumentos_Leave() Handles mskDtAtaJulgamentoDocumentos.Leave
        ValidaCampoDataTab(mskDtAtaJulgamentoDocumentos, tab2, 5)
    End Sub

    Private Sub mskdtAudienciaPublica_Leave() Handles mskdtAudienciaPublica.Leave
        ValidaCampoDataTab(mskdtAudienciaPublica, tab1, 5)
    End Sub

    Private Sub mskDtDeclaracaoExistencia_Leave() Handles mskDtDeclaracaoExistencia.Leave
        ValidaCampoDataTab(mskDtDeclaracaoExistencia, tab1, 3)
    End Sub

    Private Sub mskDtJulgamento_Leave() Handles mskDtJulgamento.Leave
        ValidaCampoDataTab(mskDtJulgamento, tab1, 7)
    End Sub

    Private Sub mskDtPublicacaoAdjudicacao_Leave() Handles mskDtPublicacaoAdjudicacao.Leave
        ValidaCampoDataTab(mskDtPublicacaoAdjudicacao, tab2, 7)
    End Sub

    Private Sub mskDtPublicacaoHomologacao_Leave() Handles mskDtPublicacaoHomologacao.Leave
        ValidaCampoDataTab(mskDtPublicacaoHomologacao, tab1, 6)
    End Sub

    Private Sub mskDtPublicacaoRatificacao_Leave() Handles mskDtPublicacaoRatificacao.Leave
        ValidaCampoDataTab(mskDtPublicacaoRatificacao, tab1, 2)
    End Sub

    Private Sub mskItemEditalAmostras_Leave() Handles mskItemEditalAmostras.Leave
        ValidaCampoTab(mskItemEditalAmostras, tab2, 3)
    End Sub

    ''' <summary>
    ''' The same pattern without the date check. The tab and page index are passed through unchanged
    ''' to funCampoPreenchido.
    ''' </summary>
    Private Function ValidaCampoTab(pCampo As SUMask, pTab As SUTab, pAba As Short) As Boolean
        Try
            If Not supValidaCampo(pCampo) Then Return False
            If funCampoPreenchido(pTab, pCampo, pAba) = False Then Return False
            Return True
        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Return False
        End Try

    End Function

    Private Sub mskItemGarantia_Leave() Handles mskItemGarantia.Leave
        ValidaCampoTab(mskItemGarantia, tab1, 6)
    End Sub

    Private Sub mskItemVisitaTecnica_Leave() Handles mskItemVisitaTecnica.Leave
        ValidaCampoTab(mskItemVisitaTecnica, tab2, 2)
    End Sub

    Private Sub mskNR_ADESAO_Leave() Handles mskNR_ADESAO.Leave


        Dim vNrAdesaoRepetido As String = String.Empty

        Try

            '   Valida campo
            If Not supValidaCampo(mskNR_ADESAO) Then Exit Sub

            ' With no type of action selected, both the mandatory check and the duplicate check
            ' are skipped. The number is mandatory only when the selected item's ItemData is 0.
            ' The duplicate check runs for every selected type.
            If cboTP_ATUACAO.ListIndex > -1 Then
                '   Verifica se o campo está preenchido, quando for Adesão
                If cboTP_ATUACAO.ItemData(cboTP_ATUACAO.ListIndex) = 0 Then
                    If Not supCampoPreenchidoTab(mskNR_ADESAO, tab2, 10) Then Exit Sub
                End If

                '   Verifica se tem Nr de Adesão cadastrado em outro processo
                vNrAdesaoRepetido = funValidaNrAdesaoRepetido()
                ' A non-empty result is the other process that already uses this number. Focus
                ' returns to the field on tab2 page 10.
                If vNrAdesaoRepetido <> String.Empty Then
                    '   Como é uma duplicidade, não permite salvar, alerta e volta o foco
                    supSMsgBox("O número de Adesão digitado neste processo, foi encontrado vinculado ao processo " & vNrAdesaoRepetido & ".", 48)
                    supVoltaCampoComSSTab(tab2, mskNR_ADESAO, 10)
                End If
            End If

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End Try


    End Sub

    Private Sub mskNR_ATA_RP_ORIGINAL_Leave() Handles mskNR_ATA_RP_ORIGINAL.Leave
        ValidaCampo(mskNR_ATA_RP_ORIGINAL)
    End Sub

    Private Sub mskNR_LICITACAO_ORIGINAL_Leave() Handles mskNR_LICITACAO_ORIGINAL.Leave
        ValidaCampo(mskNR_LICITACAO_ORIGINAL)
    End Sub

    Private Sub msknrArtigo_Leave() Handles msknrArtigo.Leave
        ValidaCampo(msknrArtigo)
    End Sub

    Private Sub mskNumeroEdital_Leave() Handles mskNumeroEdital.Leave
        ValidaCampo(mskNumeroEdital)
    End Sub

    ''' <summary>
    ''' This has no Try of its own, so an exception from either check reaches the caller. The Leave
    ''' handlers that call it directly have no handler around the call.
    ''' </summary>
    Private Function ValidaCampo(pCampo As SUMask) As Boolean
        If Not supValidaCampo(pCampo) Then Return False
        If Not supCampoPreenchido(pCampo) Then Return False
        Return True
    End Function

    Private Sub mskOutrasFontesRecusos_Leave() Handles mskOutrasFontesRecusos.Leave

        Try

            '   Verifica se o campo está válido
            If Not supValidaCampo(mskOutrasFontesRecusos) Then Exit Sub

            '   Valida se Fonte Recurso já foi incluída
            funValidaFonteRecurso()

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' The guarantee percentage is derived from the value entered. The base is the original bid
    ''' value when TP_ATUACAO is "P" and the quotation value otherwise. Example: 5,000 against a
    ''' base of 200,000 gives 5,000 * 100 / 200,000 = 2.50. The value must be strictly below the
    ''' base, so a value equal to the base is also refused. A base of zero never reaches the
    ''' division.
    ''' </summary>
    Private Sub mskVlEdital_Leave() Handles mskVlEdital.Leave

        ' Declarações
        Dim vTotal As Double = 0

        Try

            '   Verifica se o campo está válido
            If Not supValidaCampo(mskVlEdital) Then Exit Sub

            '   Verifica se o campo está preenchido
            If Not funCampoPreenchido(tab1, mskVlEdital, 6) Then Exit Sub

            '   Se for compra: PRESENCIAL
            If glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") Then
                '   Verifica se o campo está preenchido
                If Not funCampoPreenchido(tab2, mskVALOR_LICITACAO_ORIGINAL, 10) Then Exit Sub
                ' The base comes from the other tab (page 10). If that field is empty, the routine
                ' stops and no percentage is calculated.
                vTotal = CDbl(mskVALOR_LICITACAO_ORIGINAL.Text)
            Else
                '   Verifica se o campo está preenchido
                If Not funCampoPreenchido(tab1, mskvlCotacao, 0) Then Exit Sub
                vTotal = CDbl(mskvlCotacao.Text)
            End If

            '   Verifica se o valor da caução não é superior ao da estimativa da contratação
            If CDec(mskVlEdital.Text) < vTotal Then
                '   Calcula o valor
                mskPercentualGarantia.Text = VB6Methods.Round6(CDbl(mskVlEdital.Text) * 100 / vTotal, 2)
            Else
                '   ALerta
                supSMsgBox("Valor de Garantia não pode ser maior que o informado no Total Estimado da Licitação.", 64)
                '   Volta o campo
                supVoltaCampoComSSTab(tab1, mskVlEdital, 6)
            End If

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' This is the reverse of mskVlEdital_Leave: value = base * percentage / 100, rounded to 2
    ''' places. Example: 200,000 * 2.5 / 100 = 5,000.00. The value is written before the 100% check,
    ''' so a percentage over 100 still fills mskVlEdital before focus is sent back.
    ''' </summary>
    Private Sub mskPercentualGarantia_Leave() Handles mskPercentualGarantia.Leave

        ' Declarações
        Dim vTotal As Double = 0

        Try

            '   Verifica se o campo está válido
            If Not supValidaCampo(mskPercentualGarantia) Then Exit Sub

            '   Verifica se o campo está preenchido
            If Not funCampoPreenchido(tab1, mskPercentualGarantia, 6) Then Exit Sub

            '   Se for compra: PRESENCIAL
            If glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") Then
                '   Verifica se o campo está preenchido
                If Not funCampoPreenchido(tab2, mskVALOR_LICITACAO_ORIGINAL, 10) Then Exit Sub
                vTotal = CDbl(mskVALOR_LICITACAO_ORIGINAL.Text)
            Else
                '   Verifica se o campo está preenchido
                If Not funCampoPreenchido(tab1, mskvlCotacao, 0) Then Exit Sub
                vTotal = CDbl(mskvlCotacao.Text)
            End If

            ' Both fields are rounded to 2 decimals, so recalculating one from the other can
            ' differ by a cent.
            mskVlEdital.Text = VB6Methods.Round6(vTotal * CDbl(mskPercentualGarantia.Text) / 100, 2)

            If CDec(mskPercentualGarantia.Text) > 100 Then
                '   ALerta
                supSMsgBox("Valor não pode ser maior que 100%.", 64)
                '   Volta o campo
                supVoltaCampoComSSTab(tab1, mskPercentualGarantia, 6)
            End If

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub mskPrazoDiasVisitaTecnica_Leave() Handles mskPrazoDiasVisitaTecnica.Leave
        ValidaCampoTab(mskPrazoDiasVisitaTecnica, tab2, 2)
    End Sub

    Private Sub mskQntEmpresasRealizaramVisitaTec_Leave() Handles mskQntEmpresasRealizaramVisitaTec.Leave
        ValidaCampoTab(mskQntEmpresasRealizaramVisitaTec, tab2, 2)
    End Sub

    ''' <summary>
    ''' A blank or non-numeric entry gives Val = 0 and is refused. Above 12 months the user is asked
    ''' to confirm. With MsgBox style 36 (question icon, Yes/No), answering No sends focus back. Val
    ''' reads only the leading digits, so "18x" counts as 18.
    ''' </summary>
    Private Sub mskValidadeAta_Leave() Handles mskValidadeAta.Leave

        Try

            '   Verifica se o campo está válido
            If Not ValidaCampo(mskValidadeAta) Then Exit Sub

            '   Verifica se o campo está válido
            If Val(mskValidadeAta.Text) = 0 Then
                ' Zero months is refused outright, unlike the over-12 case, which only asks for
                ' confirmation.
                supSMsgBox("Para prestação de contas da Audesp, é obrigatório informar o campo Validade da Ata (em meses).", 48)
                supVoltaCampo(mskValidadeAta)
                Exit Sub
            End If

            '   Verifica se o campo está válido
            If Val(mskValidadeAta.Text) > 12 Then
                '   Envia mensagem
                If supFMsgBox("Foi informada a Validade da Ata maior a 12 meses. " & vbCrLf & "Deseja Continuar?", 36, 0) = vbNo Then
                    supVoltaCampo(mskValidadeAta)
                End If
                ' After the over-12 question the routine always ends, whatever the answer.
                Exit Sub
            End If

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Private Sub mskVlDeclaracaoExistencia_Leave() Handles mskVlDeclaracaoExistencia.Leave
        ValidaCampoTab(mskVlDeclaracaoExistencia, tab1, 3)
    End Sub

#End Region

#Region " Rotinas do Form "

    ''' <summary>
    ''' Both saves run in one transaction. If either Grava fails, or anything throws, both are
    ''' rolled back. The form is cleared only after the commit, so after a failure the user's
    ''' entries stay on screen.
    ''' </summary>
    Private Sub subPersisteDados()

        Try

            '   Inicia a transação
            supBeginTrans()

            '   Salva a classe
            glfProcessoAudesp.cProcesso = glfProcesso

            '   Grava dados
            If Not glfProcessoAudesp.Grava(sbbButtonBar.Menu) Then
                ' Stops without clearing the form, so the entered data can be corrected and saved
                ' again.
                supRollback()
                Exit Sub
            End If


            ' SE o processo já estiver marcado como homologado, 
            If glfProcesso.IsProcessoHomologado Then

                ' e não estiver homnologado no banco de dados (não é um update parcial classico)
                If Not clsProcessoLicitatorioRepository.ProcessoEstaHomologado(glfProcesso.PKID) Then

                    ' então limpa os dados relativos a deliberação superior e volta para como se não estivesse homologado
                    glfProcesso.RemoveInformacoesHomologacaoDeliberacaoSuperior()
                End If
                ' Se o processo NÃO estiver marcado como homologado, mas o esteja na base de dados
            ElseIf clsProcessoLicitatorioRepository.ProcessoEstaHomologado(glfProcesso.PKID) Then
                ' então mantém os dados relativos a homologação que estão na base do dados para essas informações

                Dim objBanco As New clsProcessoLicitatorio
                ' The stored record is loaded into a separate instance, objBanco, so the values
                ' being edited in glfProcesso are not replaced when it is read.
                objBanco.InicializaPorID(glfProcesso.PKID)

                ' This reconciliation must stay between the two Grava calls so that
                ' glfProcesso.Grava writes the adjusted homologation data. When the screen's copy
                ' is not marked homologated but the stored process is, the stored homologation and
                ' higher-deliberation data are copied into glfProcesso. This keeps a partial save
                ' from erasing them.
                glfProcesso.AtualizaInformacoesHomologacaoDeliberacaoSuperior(objBanco)
            End If

            '   Grava dados
            If Not glfProcesso.Grava(True, False) Then
                ' The Audesp data written above is undone by this same rollback.
                supRollback()
                Exit Sub
            End If

            '   Finaliza a transação
            supCommitTrans()

            '   Limpa o forms
            supLimpaForm(Me)

        Catch ex As Exception
            '   Aborta a transação e deixa continuar validando
            '   as informações para que os demais erros sejam 
            '   apontados.
            If glbInTransacao Then supRollback()
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Index picks the one section whose fields are validated and moved into the objects before the
    ''' partial save. A failed validation ends the routine without saving. Finally always restores
    ''' the mouse pointer and the tab pages, even after an Exit Sub.
    ''' </summary>
    Private Sub sbbAbas_OutrosEventos(Index As Short, Optional name As String = Nothing)

        '   Armazena os TABS que estiverem posicionados
        Dim vTab, vtab1, vTab2 As Short

        Try

            '   Carrega o tab selecionado anterior
            vTab = tabPrincipal.Tab

            Select Case vTab
                Case 0
                    vtab1 = tab1.Tab
                Case 1
                    vTab2 = tab2.Tab
            End Select

            '   Seta o MousePointer
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Select Case Index

                Case 1      '   DADOS INICIAIS

                    '   Valida as informações da tela 
                    If Not funValidaDadosIniciais() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_DadosIniciais()

                Case 2      '   COMPRAS - SERVIÇOS - TI

                    '   Valida as informações da tela 
                    If Not funValidaComprasServicosTI() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_ComprasServicosTI()

                Case 3      '   RATIFICAÇÃO

                    '   Valida as informações da tela 
                    If Not funValidaRatificacao() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Ratificacao()

                Case 4      '   DECLARAÇÃO EXISTÊNCIA RECURSOS

                    '   Valida as informações da tela 
                    If Not funValidaDeclaracaoExistenciaRecursos() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_DeclaracaoExistenciaRecursos()

                Case 5      '   IMPACTO ORCAMENT/FINANC - LRF

                    '   Valida as informações da tela 
                    If Not funValidaLRF() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_LRF()

                Case 6      '   Parecer Técnico-Jurídico-Audiência

                    '   Valida as informações da tela 
                    If Not funValidaParecerTecnicoJuridicoAudiencia() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_ParecerTecnicoJuridicoAudiencia()

                Case 7      '   EDITAL

                    '   Valida as informações da tela 
                    If Not funValidaEdital() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Edital()

                Case 8      '   DATAS 

                    '   Valida as informações da tela 
                    If Not funValidaDatas() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Datas()

                Case 9      '   Licitantes - Empresas Responsáveis:

                    '   Valida as informações da tela 
                    If Not funValidaLicitantes() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    '   Aqui não precisa movimentar as informações porque
                    '   as informações estão sendo gravadas diretamente
                    '   na classe do Processo.

                Case 10     '   Atestados de Desempenho

                    Select Case name

                        Case "Grava Parcial"
                            '   Valida as informações da tela 
                            If Not funValidaAtestadosDesempenho() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                            subMoveCampos_AtestadosDesempenho()
                        Case "Preencher Todos"
                            '   Abre a tela de preenchimento dos itens do atestado
                            ChamaTelaPreencherTodosItemAtestado()

                            Exit Sub
                    End Select

                Case 11     '   Índices Econômicos

                    '   Valida as informações da tela 
                    If Not funValidaIndiceEconomico() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_IndiceEconomico()

                Case 12     '   Visita Técnica

                    '   Valida as informações da tela 
                    If Not funValidaVisitaTecnica() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_VisitaTecnica()

                Case 13     '   Amostras

                    '   Valida as informações da tela 
                    If Not funValidaAmostras() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Amostras()

                Case 14     '   Impacto Tributário

                    '   Valida as informações da tela 
                    If Not funValidaTributos() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Tributos()

                Case 15     '   Julgamento dos Recursos do Edital

                    '   Valida as informações da tela 
                    If Not funValidaJulgamentoRecursos() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_JulgamentoRecursos()

                Case 16     '   Homologação

                    '   Valida as informações da tela 
                    If Not funValidaHomologacao() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Homologacao()

                Case 17     '   Adjudicação

                    '   Valida as informações da tela 
                    If Not funValidaAdjudicacao() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Adjudicacao()

                Case 18     '   Contratação Direta

                    '   Valida as informações da tela 
                    If Not funValidaContratacaoDireta() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_ContratacaoDireta()

                Case 19     '   Autorização

                    '   Valida as informações da tela 
                    If Not funValidaAutorizacao() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_Autorizacao()

                Case 20     '   Origem Carona

                    '   Valida as informações da tela 
                    If Not funValidaOrigemCarona() Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
                    subMoveCampos_OrigemCarona()

            End Select

            '   Verifica autorização
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "") Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            '   É considerado gravação parcial
            glfProcessoAudesp.ID_CONCLUIDO = "N"
            glfGravaParcial = True

            '   Grava dados
            subPersisteDados()

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        Finally

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            '   Posiciona nas abas que eram inicialmente
            tabPrincipal.Tab = vTab

            Select Case vTab
                Case 0
                    tab1.Tab = vtab1
                Case 1
                    tab2.Tab = vTab2
            End Select

        End Try

    End Sub

    ''' <summary>
    ''' The grid is resized and refreshed only when the dialog returns True. The row count follows
    ''' the certificate collection held by glfProcessoAudesp.
    ''' </summary>
    Private Sub ChamaTelaPreencherTodosItemAtestado()
        Dim FormPreencherTodosItemAtestado As New frmPreencherTodosItemAtestado

        If FormPreencherTodosItemAtestado.ShowModal(glfProcessoAudesp.ProcessoAudesp_Atestado, glfProcesso.PKID) Then
            Me.trgAtestadoDesempenho.Rows = glfProcessoAudesp.ProcessoAudesp_Atestado.count
            Me.trgAtestadoDesempenho.Refresh(0)
            habilitaBotaoPreencherItensAtestado()
        End If
    End Sub

    ''' <summary>
    ''' Moves every section in the same order as the Index cases in sbbAbas_OutrosEventos. An
    ''' exception in one section stops the remaining ones and is reported here.
    ''' </summary>
    Private Sub subMoveCampos()

        Try

            '   DADOS INICIAIS
            subMoveCampos_DadosIniciais()

            '   COMPRAS - SERVIÇOS - TI
            subMoveCampos_ComprasServicosTI()

            '   RATIFICAÇÃO
            subMoveCampos_Ratificacao()

            '   DECLARAÇÃO EXISTÊNCIA RECURSOS
            subMoveCampos_DeclaracaoExistenciaRecursos()

            '   IMPACTO ORCAMENT/FINANC - LRF
            subMoveCampos_LRF()

            '   PARECER TÉCNICO-JURÍDICO-AUDIÊNCIA
            subMoveCampos_ParecerTecnicoJuridicoAudiencia()

            '   EDITAL
            subMoveCampos_Edital()

            '   DATAS 
            subMoveCampos_Datas()

            '   Atestados de Desempenho
            subMoveCampos_AtestadosDesempenho()

            '   Índices Econômicos
            subMoveCampos_IndiceEconomico()

            '   Visita Técnica
            subMoveCampos_VisitaTecnica()

            '   Amostras
            subMoveCampos_Amostras()

            '   Impacto Tributário
            subMoveCampos_Tributos()

            '   Julgamento dos Recursos do Edital
            subMoveCampos_JulgamentoRecursos()

            '   Homologação
            subMoveCampos_Homologacao()

            '   Adjudicação
            subMoveCampos_Adjudicacao()

            '   Contratação Direta
            subMoveCampos_ContratacaoDireta()

            '   Autorização
            subMoveCampos_Autorizacao()

            '   Origem Carona
            subMoveCampos_OrigemCarona()

        Catch ex As Exception
            '   Alerta do erro
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try


    End Sub

#End Region

End Class

' Fills a clsListaRoteiro with the phase steps of each Lei 14.133 modality and of the contractual
' instrument. In PermissoesMenu mode, Raiz and Grupo add the root node (tag = prefix) and one node
' per stage (tag = prefix, "_" and the stage number); in other modes they add nothing, while the
' steps are added in every mode. Direct contracting goes through
' CriaDefinicaoFases14133_ContratacaoDireta and bidding through CriaDefinicaoFases14133_Licitacao.
' Both end with the shared appeal, closing, auxiliary-menu and printout parts. Parameters use the
' "key|value|" layout that mdiLC parses, and printout steps get a "cls|<routine>|" head before
' their own pairs.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC

''' <summary>
''' The phases of the modalities of Lei 14.133 and of the contractual instrument. A modality's steps
''' come from clsFasesProcessoService, which files each step under its Lei 14.133 stage (preparatória,
''' divulgação do edital, apresentação de propostas, julgamento, habilitação, recursal, encerramento)
''' and tags it by the law and the modality's enuTipoProcessoMenu code; the edital of each modality is
''' its entry in clsMenuProcessoLicitatorioRepository. For the permission menus each modality gets its
''' root entry and one group per stage, in the order of the stages.
''' </summary>
Partial Public Module modFasesProcesso

    ''' <summary>
    ''' Passed to every clsFasesProcessoService call and to RetornarSiglaLeiLicitacao, so all steps
    ''' and root captions built here belong to Lei 14.133.
    ''' </summary>
    Private Const LEI_14133 As enuLeiLicitacao = enuLeiLicitacao.LEI_14133

    '**************************************************************************************************************
    'Contratação direta (Lei 14.133)
    '**************************************************************************************************************
    Public Sub CriaDefinicaoFases_Dispensa_por_Limite_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' A failure in any step leaves the rest of this modality out of parRoteiro. ExibeException
        ' reports it, and the caller goes on to its next modality.
        Try
            ' The modality's enuTipoProcessoMenu code, passed to every step. Prefixo is the root
            ' tag; group tags append "_" and the stage number.
            Const Menu As Short = enuTipoProcessoMenu.Mnu_Dispensa_Limite
            Const Prefixo As String = "mnuDisLim14133"
            CriaDefinicaoFases14133_Raiz(parRoteiro, parTipoChamada, "Dispensa por Limite", Prefixo)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.FasePreparatoria, Prefixo)
            ' Two editais share the preparatória stage: the simple one opens frmSimples, the
            ' complete one frmDispensavel. Both are added in every call mode, and their tags come
            ' from clsMenuProcessoLicitatorioRepository rather than from the prefix.
            CriaDefinicaoFases14133_Edital(parRoteiro, clsMenuProcessoLicitatorioRepository.DispensaPorLimiteSimplesLei14133, "frmSimples", Nothing)
            CriaDefinicaoFases14133_Edital(parRoteiro, clsMenuProcessoLicitatorioRepository.DispensaPorLimiteCompletaLei14133, "frmDispensavel", Nothing)
            ' Arguments after the prefix: the process type (whose integer value also becomes the
            ' legal opinion's glbParametro), documents code 10 (giving "glbParametro|10|"), the
            ' extract code, and the publication parameters, which repeat the documents code before
            ' TipoTelaPublicacao.
            CriaDefinicaoFases14133_ContratacaoDireta(parRoteiro, parTipoChamada, parProcesso, Menu, Prefixo, enuTipoProcesso.DISPENSA_POR_LIMITE, 10, 310007, "glbParametro|10|TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Processo) & "|")
        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    Public Sub CriaDefinicaoFases_Justificativa_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        Try
            Const Menu As Short = enuTipoProcessoMenu.Mnu_Dispensa_Justificativa
            Const Prefixo As String = "mnuDisJus14133"
            CriaDefinicaoFases14133_Raiz(parRoteiro, parTipoChamada, "Dispensa por Justificativa", Prefixo)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.FasePreparatoria, Prefixo)
            ' Same shape as the limit dispensa, but with a single edital opening
            ' frmDispensaLicitacao.
            CriaDefinicaoFases14133_Edital(parRoteiro, clsMenuProcessoLicitatorioRepository.DispensaPorJustificativaLei14133, "frmDispensaLicitacao", Nothing)
            ' Documents code 20 here, used both in the documents step and in the publication
            ' string.
            CriaDefinicaoFases14133_ContratacaoDireta(parRoteiro, parTipoChamada, parProcesso, Menu, Prefixo, enuTipoProcesso.DISPENSA_POR_JUSTIFICATIVA, 20, 320016, "glbParametro|20|TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Processo) & "|")
        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    Public Sub CriaDefinicaoFases_Inexigibilidade_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        Try
            Const Menu As Short = enuTipoProcessoMenu.Mnu_Inexigibilidade
            Const Prefixo As String = "mnuInexig14133"
            CriaDefinicaoFases14133_Raiz(parRoteiro, parTipoChamada, "Inexigibilidade", Prefixo)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.FasePreparatoria, Prefixo)
            ' frmInexigibilidade is the only edital of this modality.
            CriaDefinicaoFases14133_Edital(parRoteiro, clsMenuProcessoLicitatorioRepository.InexigibilidadeLei14133, "frmInexigibilidade", Nothing)
            ' Documents code 30. The legal opinion's glbParametro comes from
            ' CInt(enuTipoProcesso.inexigibilidade).
            CriaDefinicaoFases14133_ContratacaoDireta(parRoteiro, parTipoChamada, parProcesso, Menu, Prefixo, enuTipoProcesso.inexigibilidade, 30, 330024, "glbParametro|30|TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Processo) & "|")
        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Chamamento público / credenciamento: an unenforceability whose suppliers and items are
    ''' credentialed in the habilitação stage, and whose reference values are kept at the end.
    ''' parCredenciamentoMG is taken as the 8.666 routine takes it; Lei 14.133's stages are the same in
    ''' every state.
    ''' </summary>
    Public Sub CriaDefinicaoFases_ChamamentoPublicoCredenciamento_lei_141333(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio, ByVal parCredenciamentoMG As Boolean)
        Try
            Const Menu As Short = enuTipoProcessoMenu.Mnu_Credenciamento
            Const Prefixo As String = "mnuChaPubCre14133"
            ' Builds its own list instead of using ContratacaoDireta: there is no extract,
            ' proposal or judgment stage, and credentialing sits in habilitação.
            CriaDefinicaoFases14133_Raiz(parRoteiro, parTipoChamada, "Chamamento Público/Credenciamento", Prefixo)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.FasePreparatoria, Prefixo)
            CriaDefinicaoFases14133_Edital(parRoteiro, clsMenuProcessoLicitatorioRepository.ChamamentoPublicoCredenciamentoLei14133, "frmChamamentoPublicoCredenciamento", Nothing)
            ' Documents code 30, as for inexigibilidade. The legal opinion, unlike in
            ' ContratacaoDireta, takes an explicit "glbParametro|3|" instead of the process type's
            ' value.
            clsFasesProcessoService.AdicionaFaseDocumentacaoObrigatoria(parRoteiro, Menu, LEI_14133, "glbParametro|30|")
            clsFasesProcessoService.AdicionaFaseParecerJuridico(parRoteiro, Menu, LEI_14133, enuTipoProcesso.inexigibilidade, "glbParametro|3|")
            clsFasesProcessoService.AdicionaFaseTermoDocumentacao(parRoteiro, Menu, LEI_14133, "glbParametro|30|")
            clsFasesProcessoService.AdicionaFaseReservaRecurso(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseDispensaReserva(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseComissaoLicitacao(parRoteiro, Menu, LEI_14133, parTipoChamada, parProcesso)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.DivulgacaoEditalLicitacao, Prefixo)
            ' Publication is mandatory only in RS (the fourth argument), with the documents code
            ' 30 before TipoTelaPublicacao.
            clsFasesProcessoService.AdicionaFasePublicacao(parRoteiro, Menu, LEI_14133, glbUF.Value = "RS", "glbParametro|30|TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Processo) & "|")

            ' Habilitação holds the supplier and item credentialing steps; this modality has no
            ' ApresentacaoProposta or Julgamento group.
            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Habilitacao, Prefixo)
            clsFasesProcessoService.AdicionaFaseCredenciamentoDescredenciamentoFornecedor(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseCredenciamentoDescredenciamentoItem(parRoteiro, Menu, LEI_14133)

            CriaDefinicaoFases14133_Recursal(parRoteiro, parTipoChamada, Menu, Prefixo)

            ' A shorter closing than CriaDefinicaoFases14133_Encerramento: no adjudication,
            ' homologation, deserted or frustrated entries, plus an extra step for keeping the
            ' reference values.
            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Encerramento, Prefixo)
            clsFasesProcessoService.AdicionaFaseAnulacaoProcesso(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseRevogacaoProcesso(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseManutencaoValorReferencia(parRoteiro, Menu, LEI_14133)

            CriaDefinicaoFases14133_MenuAuxiliar(parRoteiro, parTipoChamada, parProcesso, Menu, Prefixo)

            ' Printouts are listed here instead of through ImpressaoFinal. Each passes the same
            ' glbParametro as its step: 30 for the documents and the term, 3 for the legal
            ' opinion.
            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Impressao, Prefixo)
            clsFasesProcessoService.AdicionaFaseImpressaoEdital(parRoteiro, Menu, LEI_14133, "cls|Imprime_ChamamentoPublicoCredenciamento|")
            clsFasesProcessoService.AdicionaFaseImpressaoDocumentacaoObrigatoria(parRoteiro, Menu, LEI_14133, "cls|Imprime_DocumentosExigidos|glbParametro|30|")
            clsFasesProcessoService.AdicionaFaseImpressaoParecerJuridico(parRoteiro, Menu, LEI_14133, "cls|Imprime_ParecerJuridico|glbParametro|3|")
            clsFasesProcessoService.AdicionaFaseImpressaoTermoDocumentacao(parRoteiro, Menu, LEI_14133, "cls|Imprime_RelJuntada|glbParametro|30|")
            clsFasesProcessoService.AdicionaFaseImpressaoReservaRecurso(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseImpressaoDispensaReserva(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseImpressaoAnulacaoProcesso(parRoteiro, Menu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseImpressaoRevogacaoProcesso(parRoteiro, Menu, LEI_14133)
        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    '**************************************************************************************************************
    'Licitação (Lei 14.133)
    '**************************************************************************************************************
    Public Sub CriaDefinicaoFases_Concorrencia_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' Arguments after the caption: edital menu, edital form, edital parameters, modality,
        ' documents code 41, notice code, then parRegistroPreco and parPregao, both False here.
        CriaDefinicaoFases14133_Licitacao(parRoteiro, parTipoChamada, parProcesso, enuTipoProcessoMenu.Mnu_Concorrencia, "mnuConNor14133", "Concorrência",
                                          clsMenuProcessoLicitatorioRepository.ConcorrenciaLei14133, "frmProcessoLicitatorio", "glbParametro|1|", enuTipoModalidade.CONCORRENCIA, 41, 441030, False, False)
    End Sub

    Public Sub CriaDefinicaoFases_Concorrencia_SRP_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' Same documents and notice codes as plain concorrência. Only the edital, its glbParametro
        ' and parRegistroPreco = True differ. The flag adds the price-registry steps at the
        ' closing and reaches classification and reclassification.
        CriaDefinicaoFases14133_Licitacao(parRoteiro, parTipoChamada, parProcesso, enuTipoProcessoMenu.Mnu_Concorrencia_RP, "mnuConSRP14133", "Concorrência - Registro de Preços",
                                          clsMenuProcessoLicitatorioRepository.ConcorrenciaRegistroPrecoLei14133, "frmProcessoLicitatorio", "glbParametro|18|", enuTipoModalidade.CONCORRENCIA, 41, 441030, True, False)
    End Sub

    Public Sub CriaDefinicaoFases_Concorrencia_Concessao_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' No edital parameters, so frmConcessao is opened with Nothing.
        CriaDefinicaoFases14133_Licitacao(parRoteiro, parTipoChamada, parProcesso, enuTipoProcessoMenu.Mnu_Concessao_Concorrencia, "mnuConCon14133", "Concorrência - Concessão",
                                          clsMenuProcessoLicitatorioRepository.ConcorrenciaConcessaoLei14133, "frmConcessao", Nothing, enuTipoModalidade.CONCORRENCIA, 41, 441030, False, False)
    End Sub

    Public Sub CriaDefinicaoFases_Concurso_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' Documents code 44. Concurso and leilão take the non-pregão judgment path, as
        ' concorrência does.
        CriaDefinicaoFases14133_Licitacao(parRoteiro, parTipoChamada, parProcesso, enuTipoProcessoMenu.Mnu_Concurso, "mnuCon14133", "Concurso",
                                          clsMenuProcessoLicitatorioRepository.ConcursoLei14133, "frmConcurso", Nothing, enuTipoModalidade.CONCURSO, 44, 444049, False, False)
    End Sub

    Public Sub CriaDefinicaoFases_leilao_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        CriaDefinicaoFases14133_Licitacao(parRoteiro, parTipoChamada, parProcesso, enuTipoProcessoMenu.Mnu_Leilao, "mnuLei14133", "Leilão",
                                          clsMenuProcessoLicitatorioRepository.LeilaoLei14133, "frmEditalLeilao", Nothing, enuTipoModalidade.LEILAO, 45, 445055, False, False)
    End Sub

    Public Sub CriaDefinicaoFases_Pregao_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' parPregao True: the proposals stage gains the public session and credentialing, judgment
        ' uses the bidding steps, and judgment and qualification get "glbParametro|PREGAO|".
        CriaDefinicaoFases14133_Licitacao(parRoteiro, parTipoChamada, parProcesso, enuTipoProcessoMenu.Mnu_Pregao, "mnuPreNor14133", "Pregão",
                                          clsMenuProcessoLicitatorioRepository.PregaoLei14133, "frmProcessoLicitatorio", "glbParametro|8|", enuTipoModalidade.PREGAO, 48, 448128, False, True)
    End Sub

    Public Sub CriaDefinicaoFases_Pregao_SRP_Lei_14133(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' Both flags True: pregão steps plus the price-registry record at the closing. The
        ' registry flag does not reach classification here, because the pregão path has no
        ' ClassificacaoProposta step.
        CriaDefinicaoFases14133_Licitacao(parRoteiro, parTipoChamada, parProcesso, enuTipoProcessoMenu.Mnu_Pregao_RP, "mnuPreSRP14133", "Pregão - Registro de Preços",
                                          clsMenuProcessoLicitatorioRepository.PregaoRegistroPrecoLei14133, "frmProcessoLicitatorio", "glbParametro|89|", enuTipoModalidade.PREGAO, 48, 448128, True, True)
    End Sub

    '**************************************************************************************************************
    'Instrumento Contratual
    '**************************************************************************************************************
    ''' <summary>
    ''' The steps of a contractual instrument, by the names the timeline (frmLinhaTempo) opens them
    ''' with: the instrument and what changes it, its commitment requests, its purchase and service
    ''' orders, its suspension and cancellation.
    ''' </summary>
    Public Sub CriaDefinicaoFases_InstrumentoContratual(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio)
        ' Steps are added on every call, menu nodes only in PermissoesMenu. Tags nest by suffix:
        ' root "mnuPRL-ic" at level 1, groups "mnuPRL-ic_0N" at level 2, and steps "mnuPRL-ic_0N"
        ' plus a two-digit number.
        Try
            Const Tipo As enuTipoRoteiro = enuTipoRoteiro.IntrumentoContratual
            ' Only PR names the amendment "Termo Aditivo do Contrato". The label is the step's
            ' description, so a lookup by description in AbreFuncionalidadeRoteiro_Fase must use
            ' the state's wording.
            Dim locTermoAditivo As String = If(glbPrefeitura.UF = enuUF.PR, "Termo Aditivo do Contrato", "Termo Aditivo")

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, Tipo, "Instrumento Contratual", "mnuPRL-ic", 1)

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, Tipo, "Contrato", "mnuPRL-ic_01", 2)
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Contrato", enuFaseRoteiro.Contrato, False, "frmContrato", "mnuPRL-ic_0101")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Carta Contrato", enuFaseRoteiro.Contrato, False, "frmCartaContrato", "mnuPRL-ic_0102")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, locTermoAditivo, enuFaseRoteiro.Contrato, False, "frmTermoAditivo", "mnuPRL-ic_0103")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Termo Aditivo da Ata", enuFaseRoteiro.Contrato, False, "frmTermoAditivoAta", "mnuPRL-ic_0104")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Reajuste", enuFaseRoteiro.Contrato, False, "frmReajusteContrato", "mnuPRL-ic_0105")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Rescisão", enuFaseRoteiro.Contrato, False, "frmRescisaoContrato", "mnuPRL-ic_0106")
            ' Only TipoTelaPublicacao is passed. For a form that is not an IAmbienteIntegradoForm,
            ' mdiLC's parsing knows only glbParametro and Me.Caption, so this key would be
            ' ignored.
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Publicação", enuFaseRoteiro.Contrato, False, "frmPublicacao", "mnuPRL-ic_0107", "TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Contrato) & "|")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Assinantes do Contrato", enuFaseRoteiro.Contrato, False, "frmContratoAssinante", "mnuPRL-ic_0108")

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, Tipo, "Pedido de Empenho", "mnuPRL-ic_02", 2)
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Pedido de Empenho", enuFaseRoteiro.PedidoEmpenho, False, "frmPedidoEmpenhoNormal", "mnuPRL-ic_0201")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Complementar", enuFaseRoteiro.PedidoEmpenho, False, "frmPedidoEmpenhoComplementar", "mnuPRL-ic_0202")

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, Tipo, "Autorizações", "mnuPRL-ic_03", 2)
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Autorização de Compras", enuFaseRoteiro.Autorizacoes, False, "frmAutorizacaoCompras", "mnuPRL-ic_0301")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Ordem de Execução de Serviços", enuFaseRoteiro.Autorizacoes, False, "frmOrdemExecucaoServicos", "mnuPRL-ic_0302")

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, Tipo, "Suspensão e Cancelamento", "mnuPRL-ic_04", 2)
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Suspensão de Contratos", enuFaseRoteiro.SuspensaoCancelamento, False, "frmSuspensaoContrato", "mnuPRL-ic_0401")
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Cancelamento de Contratos", enuFaseRoteiro.SuspensaoCancelamento, False, "frmCancelamentoContrato", "mnuPRL-ic_0402")

            If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, Tipo, "Menu Auxiliar", "mnuPRL-ic_05", 2)
            ' The timeline is the only auxiliary step of the instrument.
            CriaDefinicaoFasesInclui(parRoteiro, Tipo, "Linha do Tempo", enuFaseRoteiro.MenuAuxiliar, False, "frmLinhaTempo", "mnuPRL-ic_0501")
        Catch ex As Exception
            ' Errors here are shown through supSMsgBox with the translated Err text, not through
            ' ExibeException as elsewhere. Steps after the failure are not added.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    '**************************************************************************************************************
    'Partes comuns
    '**************************************************************************************************************
    Private Sub CriaDefinicaoFases14133_Raiz(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parModalidade As String, ByVal parPrefixo As String)
        ' The root caption is the modality with RetornarSiglaLeiLicitacao's text appended
        ' directly, so any separator comes from that text. The tag is the bare prefix, at level 1.
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, parModalidade & clsFasesProcessoService.RetornarSiglaLeiLicitacao(LEI_14133), parPrefixo, 1)
    End Sub

    ''' <summary>The group of one stage: its caption is the stage's, its tag the prefix and the stage number.</summary>
    Private Sub CriaDefinicaoFases14133_Grupo(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parFase As enuFaseRoteiro, ByVal parPrefixo As String)
        ' For prefix "mnuConNor14133" and stage Julgamento, the tag is "mnuConNor14133_" followed
        ' by CInt(enuFaseRoteiro.Julgamento). This gives one tag per stage and modality, and tags
        ' stay unique across modalities.
        If parTipoChamada = enuTipoChamadaRoteiro.PermissoesMenu Then CriaDefinicaoFasesIncluiMenu(parRoteiro, enuTipoRoteiro.FaseProcesso, clsEnumValueUtils.BuscaDescricao(parFase), parPrefixo & "_" & CInt(parFase), 2)
    End Sub

    Private Sub CriaDefinicaoFases14133_Edital(ByVal parRoteiro As clsListaRoteiro, ByVal parMenu As clsMenuAutorizacao, ByVal parFormulario As String, ByVal parParametros As String)
        ' Always a FaseProcesso step of the preparatória stage, opened as an integrated screen,
        ' with caption and tag from the repository entry. parMenu must not be Nothing, since its
        ' Caption and Tag are read.
        CriaDefinicaoFasesInclui(parRoteiro, enuTipoRoteiro.FaseProcesso, parMenu.Caption, enuFaseRoteiro.FasePreparatoria, True, parFormulario, parMenu.Tag, parParametros, True, enuTipoExecucao.AmbienteIntegrado, enuImagensFiltro.OpcionalDesmarcado, 3, Nothing, Nothing, "")
    End Sub

    ''' <summary>
    ''' A direct contracting after its edital: the rest of the preparation (documents, legal opinion,
    ''' the justification's extract, reservation), its publication, the proposal, its judgment and
    ''' the supplier's qualification, appeals, the closing, the auxiliary menu and the printouts.
    ''' </summary>
    Private Sub CriaDefinicaoFases14133_ContratacaoDireta(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio, ByVal parMenu As Short, ByVal parPrefixo As String,
                                                         ByVal parTipoProcesso As enuTipoProcesso, ByVal parDocumentos As Integer, ByVal parExtrato As Integer, ByVal parPublicacao As String)
        ' Example: parDocumentos 10 gives "glbParametro|10|". It is used by the documents step,
        ' the term step and both their printouts, so each screen and its printout get the same
        ' code.
        Dim locDocumentos As String = "glbParametro|" & parDocumentos & "|"
        Dim locParecer As String = "glbParametro|" & CInt(parTipoProcesso) & "|"

        clsFasesProcessoService.AdicionaFaseDocumentacaoObrigatoria(parRoteiro, parMenu, LEI_14133, locDocumentos)
        clsFasesProcessoService.AdicionaFaseParecerJuridico(parRoteiro, parMenu, LEI_14133, parTipoProcesso, locParecer)
        ' With extract code 310007, mdiLC would set glbParametro to "310007" and the title to
        ' "Extrato da Justificativa" on a non-integrated form.
        clsFasesProcessoService.AdicionaFaseExtratoJustificativa(parRoteiro, parMenu, LEI_14133, "glbParametro|" & parExtrato & "|Me.Caption|Extrato da Justificativa|")
        clsFasesProcessoService.AdicionaFaseTermoDocumentacao(parRoteiro, parMenu, LEI_14133, locDocumentos)
        clsFasesProcessoService.AdicionaFaseReservaRecurso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseDispensaReserva(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseComissaoLicitacao(parRoteiro, parMenu, LEI_14133, parTipoChamada, parProcesso)

        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.DivulgacaoEditalLicitacao, parPrefixo)
        ' As under 8.666, the publication is mandatory in RS only.
        clsFasesProcessoService.AdicionaFasePublicacao(parRoteiro, parMenu, LEI_14133, glbUF.Value = "RS", parPublicacao)

        ' A direct contracting still has a proposal and a delivery receipt. The receipt's
        ' "glbParametro|3|" matches what ImpressaoFinal receives at the end.
        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.ApresentacaoProposta, parPrefixo)
        clsFasesProcessoService.AdicionaFasePropostaComercial(parRoteiro, parMenu, LEI_14133, "glbParametro|PROPOSTA|")
        clsFasesProcessoService.AdicionaFaseReciboEntrega(parRoteiro, parMenu, LEI_14133, "glbParametro|3|")

        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Julgamento, parPrefixo)
        ' No modality applies here: enuTipoModalidade.NENHUMA is passed with the process type and
        ' "NORMAL" judgment.
        clsFasesProcessoService.AdicionaFaseDesclassificaoFornecedor(parRoteiro, parMenu, LEI_14133, parTipoProcesso, enuTipoModalidade.NENHUMA, "glbParametro|NORMAL|")
        clsFasesProcessoService.AdicionaFaseMapaComparativoPreco(parRoteiro, parMenu, LEI_14133, "glbParametro|NORMAL|")
        ' Direct contracting has no price registry, so both flags are False.
        clsFasesProcessoService.AdicionaFaseClassificacaoProposta(parRoteiro, parMenu, LEI_14133, False, False, "glbParametro|NORMAL|")

        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Habilitacao, parPrefixo)
        clsFasesProcessoService.AdicionaFaseHabilitacaoFornecedor(parRoteiro, parMenu, LEI_14133, "glbParametro|NORMAL|")

        ' The shared tail: appeals, a closing without price-registry or pregão steps, then the
        ' auxiliary menu.
        CriaDefinicaoFases14133_Recursal(parRoteiro, parTipoChamada, parMenu, parPrefixo)
        CriaDefinicaoFases14133_Encerramento(parRoteiro, parTipoChamada, parMenu, parPrefixo, False, False)
        CriaDefinicaoFases14133_MenuAuxiliar(parRoteiro, parTipoChamada, parProcesso, parMenu, parPrefixo)

        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Impressao, parPrefixo)
        ' Each printout puts "cls|<routine>|" before the step's own parameters, e.g.
        ' "cls|Imprime_DocumentosExigidos|glbParametro|10|" for the limit dispensa.
        clsFasesProcessoService.AdicionaFaseImpressaoDocumentacaoObrigatoria(parRoteiro, parMenu, LEI_14133, "cls|Imprime_DocumentosExigidos|" & locDocumentos)
        clsFasesProcessoService.AdicionaFaseImpressaoParecerJuridico(parRoteiro, parMenu, LEI_14133, "cls|Imprime_ParecerJuridico|" & locParecer)
        clsFasesProcessoService.AdicionaFaseImpressaoExtratoJustificativa(parRoteiro, parMenu, LEI_14133, "cls|Imprime_ImprimeDocumento|glbParametro|" & parExtrato & "|")
        clsFasesProcessoService.AdicionaFaseImpressaoTermoDocumentacao(parRoteiro, parMenu, LEI_14133, "cls|Imprime_RelJuntada|" & locDocumentos)
        CriaDefinicaoFases14133_ImpressaoFinal(parRoteiro, parMenu, "glbParametro|3|")
    End Sub

    ''' <summary>
    ''' A bidding modality: its edital and preparation, the notice and its publication, the proposals
    ''' (for a pregão the public session, the credentialing and the bids), their judgment, the
    ''' qualification, appeals, the closing (with the price-registry record when parRegistroPreco),
    ''' the auxiliary menu and the printouts.
    ''' </summary>
    Private Sub CriaDefinicaoFases14133_Licitacao(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio,
                                                 ByVal parMenu As Short, ByVal parPrefixo As String, ByVal parModalidade As String,
                                                 ByVal parEdital As clsMenuAutorizacao, ByVal parFormularioEdital As String, ByVal parParametrosEdital As String,
                                                 ByVal parTipoModalidade As enuTipoModalidade, ByVal parDocumentos As Integer, ByVal parAviso As Integer,
                                                 ByVal parRegistroPreco As Boolean, ByVal parPregao As Boolean)
        ' The public bidding wrappers above have no handler of their own, so this one reports
        ' failures for all of them and stops only the current modality's list.
        Try
            Dim locDocumentos As String = "glbParametro|" & parDocumentos & "|"
            ' Judgment and qualification steps get PREGAO for a pregão and NORMAL otherwise. The
            ' proposal step below uses PROPOSTA instead of NORMAL.
            Dim locJulgamento As String = If(parPregao, "glbParametro|PREGAO|", "glbParametro|NORMAL|")

            CriaDefinicaoFases14133_Raiz(parRoteiro, parTipoChamada, parModalidade, parPrefixo)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.FasePreparatoria, parPrefixo)
            ' parParametrosEdital is Nothing for concessão, concurso and leilão, and a
            ' glbParametro pair for the others.
            CriaDefinicaoFases14133_Edital(parRoteiro, parEdital, parFormularioEdital, parParametrosEdital)
            clsFasesProcessoService.AdicionaFaseDocumentacaoObrigatoria(parRoteiro, parMenu, LEI_14133, locDocumentos)
            ' The legal analysis and its printout carry the modality's integer value as
            ' glbParametro.
            clsFasesProcessoService.AdicionaFaseLaudoAnaliseJuridica(parRoteiro, parMenu, LEI_14133, "glbParametro|" & CInt(parTipoModalidade) & "|")
            clsFasesProcessoService.AdicionaFaseParecerTecnico(parRoteiro, parMenu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseParecerJuridico(parRoteiro, parMenu, LEI_14133, enuTipoProcesso.Licitatorio)
            clsFasesProcessoService.AdicionaFaseTermoDocumentacao(parRoteiro, parMenu, LEI_14133, locDocumentos)
            clsFasesProcessoService.AdicionaFaseReservaRecurso(parRoteiro, parMenu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseDispensaReserva(parRoteiro, parMenu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseComissaoLicitacao(parRoteiro, parMenu, LEI_14133, parTipoChamada, parProcesso)
            ' Splitting items among bodies appears only in bidding, not in the direct contracting
            ' list.
            clsFasesProcessoService.AdicionaFaseRateioItensEntreOrgaos(parRoteiro, parMenu, LEI_14133)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.DivulgacaoEditalLicitacao, parPrefixo)
            ' Notice code plus a fixed caption, e.g. "glbParametro|441030|Me.Caption|Aviso de
            ' Licitação|" for concorrência.
            clsFasesProcessoService.AdicionaFaseAvisoLicitacao(parRoteiro, parMenu, LEI_14133, "glbParametro|" & parAviso & "|Me.Caption|Aviso de Licitação|")
            ' Documents code followed by TipoTelaPublicacao, e.g.
            ' "glbParametro|41|TipoTelaPublicacao|...|". A non-integrated screen would apply only
            ' the glbParametro pair.
            clsFasesProcessoService.AdicionaFasePublicacao(parRoteiro, parMenu, LEI_14133, glbUF.Value = "RS", locDocumentos & "TipoTelaPublicacao|" & CStr(enuTipoTelaPublicacao.Processo) & "|")

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.ApresentacaoProposta, parPrefixo)
            ' Only pregão gets the public session and credentialing, listed ahead of the
            ' attendance list.
            If parPregao Then
                clsFasesProcessoService.AdicionaFaseSessaoPublica(parRoteiro, parMenu, LEI_14133)
                clsFasesProcessoService.AdicionaFaseCredenciamento(parRoteiro, parMenu, LEI_14133)
            End If
            ' Fourth argument True only when glbUF is PR. The parameter ends in "||": it splits
            ' into four pieces, the second pair has an empty key, and mdiLC ignores that pair.
            clsFasesProcessoService.AdicionaFaseListaPresenca(parRoteiro, parMenu, LEI_14133, glbUF.Value = "PR", "glbParametro|NORMAL||")
            clsFasesProcessoService.AdicionaFasePropostaComercial(parRoteiro, parMenu, LEI_14133, If(parPregao, "glbParametro|PREGAO|", "glbParametro|PROPOSTA|"))
            clsFasesProcessoService.AdicionaFaseReciboEntrega(parRoteiro, parMenu, LEI_14133, "glbParametro|1|")

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Julgamento, parPrefixo)
            clsFasesProcessoService.AdicionaFaseDesclassificaoFornecedor(parRoteiro, parMenu, LEI_14133, enuTipoProcesso.Licitatorio, parTipoModalidade, locJulgamento)
            ' Pregão judgment: maps before and after the bids, the bids, negotiation, bid
            ' classification and the split of proposals by lot. ClassificacaoProposta is not added
            ' on this path.
            If parPregao Then
                clsFasesProcessoService.AdicionaFaseMapaComparativoPrecoAntesLances(parRoteiro, parMenu, LEI_14133)
                clsFasesProcessoService.AdicionaFaseHabilitacaoLancesSucessivos(parRoteiro, parMenu, LEI_14133)
                clsFasesProcessoService.AdicionaFaseLancesPregao(parRoteiro, parMenu, LEI_14133)
                clsFasesProcessoService.AdicionaFaseFaseNegociacao(parRoteiro, parMenu, LEI_14133)
                clsFasesProcessoService.AdicionaFaseClassificacaoLances(parRoteiro, parMenu, LEI_14133)
                clsFasesProcessoService.AdicionaFaseMapaComparativoPrecoDepoisLances(parRoteiro, parMenu, LEI_14133)
                clsFasesProcessoService.AdicionaFaseRateioPropostaPorLote(parRoteiro, parMenu, LEI_14133)
            Else
                clsFasesProcessoService.AdicionaFaseMapaComparativoPreco(parRoteiro, parMenu, LEI_14133, "glbParametro|NORMAL|")
                ' The only place where parRegistroPreco reaches classification.
                clsFasesProcessoService.AdicionaFaseClassificacaoProposta(parRoteiro, parMenu, LEI_14133, parRegistroPreco, False, "glbParametro|NORMAL|")
            End If
            ' The fictitious-tie step follows either judgment path.
            clsFasesProcessoService.AdicionaFaseEmpateFicto(parRoteiro, parMenu, LEI_14133)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Habilitacao, parPrefixo)
            clsFasesProcessoService.AdicionaFaseHabilitacaoFornecedor(parRoteiro, parMenu, LEI_14133, locJulgamento)
            ' Disqualification uses the same judgment parameter as qualification. Reclassification
            ' receives the registry flag on both paths.
            clsFasesProcessoService.AdicionaFaseInabilitacaoFornecedor(parRoteiro, parMenu, LEI_14133, enuTipoProcesso.Licitatorio, parTipoModalidade, locJulgamento)
            clsFasesProcessoService.AdicionaFaseReclassificacao(parRoteiro, parMenu, LEI_14133, parRegistroPreco)

            CriaDefinicaoFases14133_Recursal(parRoteiro, parTipoChamada, parMenu, parPrefixo)
            CriaDefinicaoFases14133_Encerramento(parRoteiro, parTipoChamada, parMenu, parPrefixo, parRegistroPreco, parPregao)
            CriaDefinicaoFases14133_MenuAuxiliar(parRoteiro, parTipoChamada, parProcesso, parMenu, parPrefixo)

            CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Impressao, parPrefixo)
            ' Edital printout: "cls|Imprime_ProcessoLicitatorio|glbParametro|" plus the modality's
            ' integer value.
            clsFasesProcessoService.AdicionaFaseImpressaoEdital(parRoteiro, parMenu, LEI_14133, "cls|Imprime_ProcessoLicitatorio|glbParametro|" & CInt(parTipoModalidade) & "|")
            clsFasesProcessoService.AdicionaFaseImpressaoDocumentacaoObrigatoria(parRoteiro, parMenu, LEI_14133, "cls|Imprime_DocumentosExigidos|" & locDocumentos)
            clsFasesProcessoService.AdicionaFaseImpressaoLaudoAnaliseJuridica(parRoteiro, parMenu, LEI_14133, "cls|Imprime_LaudoAnalise|glbParametro|" & CInt(parTipoModalidade) & "|")
            clsFasesProcessoService.AdicionaFaseImpressaoAvisoLicitacao(parRoteiro, parMenu, LEI_14133, "cls|Imprime_ImprimeDocumento|glbParametro|" & parAviso & "|")
            clsFasesProcessoService.AdicionaFaseImpressaoParecerTecnico(parRoteiro, parMenu, LEI_14133, "cls|Imprime_ParecerTecnico|")
            clsFasesProcessoService.AdicionaFaseImpressaoParecerJuridico(parRoteiro, parMenu, LEI_14133, "cls|Imprime_ParecerModalidade|")
            clsFasesProcessoService.AdicionaFaseImpressaoTermoDocumentacao(parRoteiro, parMenu, LEI_14133, "cls|Imprime_RelJuntada|" & locDocumentos)
            clsFasesProcessoService.AdicionaFaseImpressaoListaPresenca(parRoteiro, parMenu, LEI_14133)
            ' The receipt printout uses "glbParametro|1|", the same as the receipt step above.
            CriaDefinicaoFases14133_ImpressaoFinal(parRoteiro, parMenu, "glbParametro|1|")
        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    Private Sub CriaDefinicaoFases14133_Recursal(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parMenu As Short, ByVal parPrefixo As String)
        ' The administrative appeal is always added; suspension only when
        ' clsFasesProcessoService.EstadoPossuiSuspensaoProcesso is True.
        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Recursal, parPrefixo)
        clsFasesProcessoService.AdicionaFaseRecursoAdministrativo(parRoteiro, parMenu, LEI_14133)
        If clsFasesProcessoService.EstadoPossuiSuspensaoProcesso Then clsFasesProcessoService.AdicionaFaseSuspensaoProcesso(parRoteiro, parMenu, LEI_14133)
    End Sub

    Private Sub CriaDefinicaoFases14133_Encerramento(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parMenu As Short, ByVal parPrefixo As String, ByVal parRegistroPreco As Boolean, ByVal parPregao As Boolean)
        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.Encerramento, parPrefixo)
        ' The challenge of the edital depends on the state and comes first in the closing.
        If clsFasesProcessoService.EstadoPossuiImpugnacaoEdital Then clsFasesProcessoService.AdicionaFaseImpugnacaoEdital(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseAnulacaoProcesso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseRevogacaoProcesso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseLicitacaoDeserta(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseLicitacaoFrustrada(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseAdjudicacao(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseHomologacao(parRoteiro, parMenu, LEI_14133)
        If clsFasesProcessoService.EstadoPossuiPublicacaoHomologacao Then clsFasesProcessoService.AdicionaFasePublicacaoHomologacao(parRoteiro, parMenu, LEI_14133)
        ' The price-registry record, its complement, maintenance and disqualification are added
        ' only for SRP modalities.
        If parRegistroPreco Then
            clsFasesProcessoService.AdicionaFaseAtaRegistroPreco(parRoteiro, parMenu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseComplementoAtaRegistroPreco(parRoteiro, parMenu, LEI_14133)
            clsFasesProcessoService.AdicionaFaseManutencaoRegistroPreco(parRoteiro, parMenu, LEI_14133, False)
            clsFasesProcessoService.AdicionaFaseDesclassificacaoRegistroPreco(parRoteiro, parMenu, LEI_14133)
        End If
        ' The general record printout is in the closing for every modality; the pregão history
        ' follows only when parPregao is True.
        clsFasesProcessoService.AdicionaFaseImpressaoAtaGeral(parRoteiro, parMenu, LEI_14133)
        If parPregao Then clsFasesProcessoService.AdicionaFaseHistoricoPregao(parRoteiro, parMenu, LEI_14133)
    End Sub

    Private Sub CriaDefinicaoFases14133_MenuAuxiliar(ByVal parRoteiro As clsListaRoteiro, ByVal parTipoChamada As enuTipoChamadaRoteiro, ByVal parProcesso As clsProcessoLicitatorio, ByVal parMenu As Short, ByVal parPrefixo As String)
        ' A PermissoesMenu call has no process, so the attachments' parameters carry zeros.
        Dim locAnoProcesso As Short = 0
        Dim locNrProcesso As Integer = 0
        ' A process passed in any other mode supplies its year and number, e.g. number 15 gives
        ' "nrProcesso|15|". A Nothing process also falls back to zeros.
        If parTipoChamada <> enuTipoChamadaRoteiro.PermissoesMenu AndAlso parProcesso IsNot Nothing Then
            locAnoProcesso = parProcesso.DtAnoProcesso
            locNrProcesso = parProcesso.NrProcesso
        End If

        CriaDefinicaoFases14133_Grupo(parRoteiro, parTipoChamada, enuFaseRoteiro.MenuAuxiliar, parPrefixo)
        clsFasesProcessoService.AdicionaFaseComposicaoProcesso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseHistoricoLicitacao(parRoteiro, parMenu, LEI_14133)
        ' The EstadoPossui... properties gate the state-specific steps; steps without such a check
        ' are added in every state.
        If clsFasesProcessoService.EstadoPossuiRepresentanteLegal Then clsFasesProcessoService.AdicionaFaseRepresentanteLegal(parRoteiro, parMenu, LEI_14133)
        If clsFasesProcessoService.EstadoPossuiDescarteNumeracao Then clsFasesProcessoService.AdicionaFaseDescarteNumeracao(parRoteiro, parMenu, LEI_14133)
        ' In PermissoesMenu mode this gives "glbParametro|0|nrProcesso|0|dtAnoProcesso|0|".
        clsFasesProcessoService.AdicionaFaseAnexo(parRoteiro, parMenu, LEI_14133, "glbParametro|0|nrProcesso|" & CStr(locNrProcesso) & "|dtAnoProcesso|" & CStr(locAnoProcesso) & "|")
        ' The event parameters are "Modulo|1||||"; CInt(1) is just the literal 1.
        If clsFasesProcessoService.EstadoPossuiEvento Then clsFasesProcessoService.AdicionaFaseEvento(parRoteiro, parMenu, LEI_14133, "Modulo|" & CInt(1) & "||||")
        ' The expense-balance lookup is added only when glbinIntegradoCP is not NaoIntegrado.
        If glbinIntegradoCP <> enuIntegrado.NaoIntegrado Then clsFasesProcessoService.AdicionaFaseConsultaSaldoDespesa(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseCopiaProcesso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseExclusaoFases(parRoteiro, parMenu, LEI_14133)
        If clsFasesProcessoService.EstadoPossuiCancelamentoVencedorLicitacao Then clsFasesProcessoService.AdicionaFaseCancelamentoVencedorLicitacao(parRoteiro, parMenu, LEI_14133)
        ' All six per-state maintenance steps are added here without an EstadoPossui check.
        clsFasesProcessoService.AdicionaFaseManutencaoProcessoSC(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseManutencaoProcessoRS(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseManutencaoProcessoSP(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseManutencaoProcessoPR(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseManutencaoProcessoMG(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseManutencaoProcessoDemaisEstados(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseLinhaTempo(parRoteiro, parMenu, LEI_14133)
        If clsFasesProcessoService.EstadoPossuiResponsavelLicitacao Then clsFasesProcessoService.AdicionaFaseResponsavelLicitacao(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseInclusaoOrgao(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseDotacaoOrcamentariaContaExtraOrcamentaria(parRoteiro, parMenu, LEI_14133)
    End Sub

    ''' <summary>The printouts every modality shares, after its own: reservation, delivery receipt, the record and the closing.</summary>
    Private Sub CriaDefinicaoFases14133_ImpressaoFinal(ByVal parRoteiro As clsListaRoteiro, ByVal parMenu As Short, ByVal parReciboEntrega As String)
        ' Called last by both ContratacaoDireta and Licitacao. Only the receipt parameter differs
        ' between them: "glbParametro|3|" and "glbParametro|1|".
        clsFasesProcessoService.AdicionaFaseImpressaoReservaRecurso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoDispensaReserva(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoReciboEntrega(parRoteiro, parMenu, LEI_14133, "cls|Imprime_ReciboEntrega|" & parReciboEntrega)
        clsFasesProcessoService.AdicionaFaseImpressaoAta(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoAnulacaoProcesso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoRevogacaoProcesso(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoLicitacaoDeserta(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoLicitacaoFrustrada(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoAdjudicacao(parRoteiro, parMenu, LEI_14133)
        clsFasesProcessoService.AdicionaFaseImpressaoHomologacao(parRoteiro, parMenu, LEI_14133)
    End Sub

End Module
